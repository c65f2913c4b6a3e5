Option Strict On
Option Explicit On

''' <summary>
''' Contract implemented by the TBGRP repositories. The fnConsulta01 overloads differ only by
''' parameter types, so the argument type chooses the filter. fnConsulta01(empresa, 5) filters
''' by type, and fnConsulta01(empresa, "5") filters by code. In RepTbGrp_SqlServer every query
''' returns Nothing when the database reports an empty result, and an empty array only when a
''' result comes back with zero rows. sbAlterar and sbInserir commit their own change, so they
''' cannot be grouped into a larger transaction from here.
''' </summary>
Friend Interface ITbGrp

    ''' <summary>
    ''' Retorna os grupos cadastrados para a empresa
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Function fnConsulta01(ByVal p_intEmpresa As Integer) As basTbGrp()

    ''' <summary>
    ''' Retorna os grupos da empresa de um tipo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer) As basTbGrp()

    ''' <summary>
    ''' Retorna os grupos da empresa com o código informado
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_strCodigo As String) As basTbGrp()

    ''' <summary>
    ''' Retorna os grupos da empresa com o tipo e o código informados
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer, _
                          ByVal p_strCodigo As String) As basTbGrp()

    ''' <summary>
    ''' Retorna os grupos da empresa com o tipo, o código e o tipo de nível informados
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer, _
                          ByVal p_strCodigo As String, _
                          ByVal p_strTpnivel As String) As basTbGrp()

    ''' <summary>
    ''' Retorna os grupos da empresa com o tipo, a descrição e o tipo de nível informados
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Function fnConsulta02(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer, _
                          ByVal p_strDscgrp As String, _
                          ByVal p_strTpnivel As String) As basTbGrp()

    ''' <summary>
    ''' Altera um grupo existente
    ''' </summary>
    ''' <param name="p_TbGrp">Objeto contendo as alterações para o grupo</param>
    ''' <remarks>Se der qualquer falha, retorna excessão</remarks>
    Sub sbAlterar(ByVal p_TbGrp As basTbGrp)

    ''' <summary>
    ''' Insere um novo grupo
    ''' </summary>
    ''' <param name="p_TbGrp">Objeto contendo as informações para o grupo</param>
    ''' <remarks>Se der qualquer falha, retorna excessão</remarks>
    Sub sbInserir(ByVal p_TbGrp As basTbGrp)

End Interface
