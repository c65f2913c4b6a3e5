Option Strict On
Option Explicit On

''' <summary>
''' Contract for groups, with the same rules as INivel: Nothing when no rows match, and -1 for
''' no limit. fnConsulta01(Integer, String) filters by description here, whereas ITbGrp's
''' fnConsulta01(Integer, String) filters by code. The same call shape therefore runs a
''' different search in the two interfaces. fnConsultaTipo covers the company-and-type search
''' that ITbGrp puts under fnConsulta01. Dispose is a plain member, not IDisposable.Dispose, so
''' it must be called explicitly rather than through Using.
''' </summary>
Friend Interface IGrupo

#Region "Métodos de consulta"


    ''' <summary>
    ''' Consulta de todos os níveis e grupos cadastrados. Se não houver, retorna nulo
    ''' </summary>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    ''' <remarks>Não tem limite de registros</remarks>
    Function fnConsultaTodos() As List(Of basGrupo)

    ''' <summary>
    ''' Consulta de todos os níveis e grupos cadastrados. Se não houver, retorna nulo
    ''' </summary>
    ''' <param name="p_intLimite">Quantidade de registros que devem ser retornados. Se -1, todos</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta de todos os níveis e grupos da empresa. Se não houver, retorna nulo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    ''' <remarks>Não tem limite de registros</remarks>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta de todos os níveis e grupos da empresa. Se não houver, retorna nulo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <param name="p_intLimite">Quantidade de registros que devem ser retornados. Se -1, todos</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, _
                               ByVal p_intLimite As Integer) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta pela chave de um objeto. Como a consulta é pela chave primária, ela retorna apenas um objeto
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa do objeto a ser procurado</param>
    ''' <param name="p_intTipo">Tipo do objeto a ser procurado</param>
    ''' <param name="p_strCodigo">Código do objeto a ser procurado</param>
    ''' <returns>Lista com um objeto para cadastro encontrado, ou nulo</returns>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer, _
                          ByVal p_strCodigo As String) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta dos grupos de um tipo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa do objeto a ser procurado</param>
    ''' <param name="p_intTipo">Tipo do objeto a ser procurado</param>
    ''' <returns>Lista de objetos encontrados, ou nulo</returns>
    Function fnConsultaTipo(ByVal p_intEmpresa As Integer, _
                            ByVal p_intTipo As Integer) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta pela descrição do grupo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa do objeto a ser procurado</param>
    ''' <param name="p_strDscgrp">Descrição do grupo</param>
    ''' <returns>Lista de objetos encontrados, ou nulo</returns>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_strDscgrp As String) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta que retorna os dados de acordo com um filtro parcial
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa do objeto</param>
    ''' <param name="p_intTipo">Tipo do objeto</param>
    ''' <param name="p_strCodigo">Código do grupo</param>
    ''' <param name="p_strTpnivel">Tipo de nível em que o grupo está</param>
    ''' <returns>Lista com um objeto para cadastro encontrado, ou nulo</returns>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer, _
                          ByVal p_strCodigo As String, _
                          ByVal p_strTpnivel As String) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta pela descrição do grupo e pelo tipo de nível
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa do objeto a ser procurado</param>
    ''' <param name="p_intTipo">Tipo do objeto a ser procurado</param>
    ''' <param name="p_strDscgrp">Descrição do grupo</param>
    ''' <param name="p_strTpnivel">Tipo do nível em que o grupo está</param>
    ''' <returns>Lista de objetos encontrados, ou nulo</returns>
    Function fnConsulta02(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer, _
                          ByVal p_strDscgrp As String, _
                          ByVal p_strTpnivel As String) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta pelo StatusCalces
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa do objeto a ser procurado</param>
    ''' <param name="p_strStatuscalces">StatusCalces a ser pesquisados</param>
    ''' <returns>Lista de objetos encontrados, ou nulo</returns>
    Function fnConsulta02(ByVal p_intEmpresa As Integer, _
                          ByVal p_strStatuscalces As String) As List(Of basGrupo)

    ''' <summary>
    ''' Consulta que retorna os dados de acordo com um filtro parcial
    ''' </summary>
    ''' <param name="p_intEmpresa">ID da empresa</param>
    ''' <param name="p_strStatusvertis">Statusvertis</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    Function fnConsulta03(ByVal p_intEmpresa As Integer, _
                          ByVal p_strStatusvertis As String) As List(Of basGrupo)

#End Region


#Region "Métodos de persistência"

    ''' <summary>
    ''' Altera um objeto existente
    ''' </summary>
    ''' <param name="p_Grupo">Objeto com o registro a ser alterado</param>
    ''' <remarks>Altera por chave primária</remarks>
    Sub sbAlterar(ByVal p_Grupo As basGrupo)

    ''' <summary>
    ''' Grava um novo objeto na tabela
    ''' </summary>
    ''' <param name="p_Grupo">Objeto a ser inserido na tabela</param>
    Sub sbInserir(ByVal p_Grupo As basGrupo)

    ''' <summary>
    ''' Exclui um objeto existente
    ''' </summary>
    ''' <param name="p_objGrupo">Objeto com o registro a ser excluído</param>
    ''' <remarks>Exclui por chave primária</remarks>
    Sub sbExcluir(ByVal p_objGrupo As basGrupo)

    ''' <summary>
    ''' Altera um registro existente
    ''' </summary>
    ''' <param name="p_Grupo">Objeto com o registro a ser alterado</param>
    ''' <remarks>Altera por chave primária</remarks>
    Sub sbAlterarGrupo(ByVal p_Grupo As basGrupo)

    ''' <summary>
    ''' Both level bounds are passed as strings, the same type that Nivel has in basTbGrp.
    ''' </summary>
    Function fnConsultaPorNivel(ByVal p_intEmpresa As Integer, _
                                 ByVal p_Tipo As Integer, _
                                 ByVal p_strNivelInicial As String, _
                                 ByVal p_strNivelFinal As String) As List(Of basGrupo)

    ''' <summary>
    ''' There is no tipo parameter, so the group is identified by company and code alone. The
    ''' caller supplies the update date and time as strings.
    ''' </summary>
    Sub sbAlterarSttr(ByVal p_intEmpresa As Integer, _
                      ByVal p_intSttr As Integer, _
                      ByVal p_strCodigoGrupo As String, _
                      ByVal p_strDataAtu As String, _
                      ByVal p_strHoraAtu As String)

    ''' <summary>
    ''' Without a tipo, more than one row can match. RepTbGrp_SqlServer identifies a group by
    ''' company, type and code, so the result is a list.
    ''' </summary>
    Function fnConsultaCodigoGrupo(ByVal p_intEmpresa As Integer, _
                                   ByVal p_strCodigo As String) As List(Of basGrupo)


#End Region


#Region "IDisposable"

    ''' <summary>
    ''' Dispose dos objetos
    ''' </summary>
    Sub Dispose()

#End Region

End Interface
