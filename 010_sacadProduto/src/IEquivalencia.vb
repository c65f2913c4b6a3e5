''' <summary>
''' Declares, for use inside the assembly only, the queries and writes on basEquivalencia records.
''' Every query takes the p_intEmpresa integer first. Each member with Estoque in its name returns a
''' basEquivalenciaEstoque list, while fnConsultaQtdAgrup and fnConsultaCount return a single
''' Integer. Dispose is a plain member rather than IDisposable, so a Using block cannot wrap a
''' variable of this type and callers must call Dispose themselves.
''' </summary>
Friend Interface IEquivalencia

    ''' <summary>
    ''' The compiler picks among the fnConsulta01 overloads by argument count and types alone, so
    ''' parameter names such as p_strCodequiv or p_strDscitem play no part.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer) As List(Of basEquivalencia)
    Function fnConsulta02(p_intEmpresa As Integer, p_strCodequiv As String) As List(Of basEquivalencia)
    ''' <summary>
    ''' A String third argument selects this p_strCodequivInicial/p_strCodequivFinal overload. An
    ''' Integer one selects the p_intTipo overload, as in fnConsulta01(1, "A", 2).
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodequivInicial As String, p_strCodequivFinal As String) As List(Of basEquivalencia)
    Function fnConsulta03(p_intEmpresa As Integer, p_strCoditem As String) As List(Of basEquivalencia)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodequiv As String, p_intTipo As Integer) As List(Of basEquivalencia)
    ''' <summary>
    ''' This is the only fnConsulta01 taking an Integer and a String, so it receives every such
    ''' two-argument call. A lone p_strCodequiv has to go through fnConsulta02 or fnConsultaCodEquiv
    ''' instead.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strDscitem As String) As List(Of basEquivalencia)

    ''' <summary>
    ''' Takes the same four values, in the same order, as sbExcluir.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodequiv As String, p_intTipo As Integer, p_strCoditem As String) As List(Of basEquivalencia)

    Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basEquivalencia)
    Function fnConsultaFiltrosLike(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basEquivalencia)

    Function fnConsultaLimitador(p_intEMPRESA As Integer, p_Limitador As String) As List(Of basEquivalencia)
    Function fnConsultaLimitador(p_intEMPRESA As Integer, p_Limitador As String, p_estoque As String) As List(Of basEquivalencia)

    Function fnConsultaDscItem(p_intEmpresa As Integer, p_strDscitem As String) As List(Of basEquivalencia)
    Function fnConsultaDscItem(p_intEmpresa As Integer, p_strDscitem As String, p_estoque As String) As List(Of basEquivalencia)

    Function fnConsultaCodEquiv(p_intEmpresa As Integer, p_strCodequiv As String) As List(Of basEquivalencia)
    Function fnConsultaCodEquiv(p_intEmpresa As Integer, p_strCodequiv As String, p_estoque As String) As List(Of basEquivalencia)

    Function fnConsultaCodItem(p_intEmpresa As Integer, p_strCoditem As String) As List(Of basEquivalencia)
    Function fnConsultaCodItem(p_intEmpresa As Integer, p_strCoditem As String, p_estoque As String) As List(Of basEquivalencia)

    Function fnConsultaItensAgrupamento(p_intEmpresa As Integer, p_strCodAgrupamento As String) As List(Of basEquivalencia)

    Function fnConsultaQtdAgrup(ByVal p_intEmpresa As Integer, ByVal p_strCodAgrupamento As String, ByVal p_codItem As String) As Integer

    ''' <summary>
    ''' fnConsultaLimitadorEstoque has three overloads: (Integer, Integer), (Integer, String,
    ''' String) and (Integer, String, Integer). The type of the third argument decides between the
    ''' last two.
    ''' </summary>
    Function fnConsultaLimitadorEstoque(p_intEMPRESA As Integer, p_intLimite As Integer) As List(Of basEquivalenciaEstoque)
    Function fnConsultaLimitadorEstoqueFiltro(p_intEMPRESA As Integer, p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoque)
    Function fnConsultaLimitadorEstoque(p_intEMPRESA As Integer, p_Limitador As String, p_estoque As String) As List(Of basEquivalenciaEstoque)
    Function fnConsultaCount(p_intEmpresa As Integer) As Integer

    Function fnConsultaLimitadorEstoque(p_intEMPRESA As Integer, p_strCoditemInicial As String, p_intLimite As Integer) As List(Of basEquivalenciaEstoque)

    Function fnConsultaFiltrosEstoque(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoque)
    Function fnConsultaFiltrosLikeEstoque(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoque)

    Sub sbAlterar(p_Equivalencia As basEquivalencia, Optional p_strUsuarioLiberacao As String = "")
    Sub sbInserir(p_Equivalencia As basEquivalencia, Optional p_strUsuarioLiberacao As String = "")
    ''' <summary>
    ''' The optional p_strUsuarioLiberacao also appears on sbAlterar and sbInserir, and callers may
    ''' leave it out.
    ''' </summary>
    Sub sbExcluir(p_intEmpresa As Integer, p_strCodequiv As String, p_intTipo As Integer, p_strCoditem As String, Optional p_strUsuarioLiberacao As String = "")
    Sub Dispose()

    ReadOnly Property Conexao As BancoDados.Dados

    ' Plugin
    Function fnConsultaEstoqueFilial(p_intEMPRESA As Integer, p_strCoditem As String) As List(Of basEquivalenciaEstoque)

    '=====================
    ' EqAutorizado
    '=====================

    Function fnConsultaLimitadorEstoqueItemProducao(p_intEMPRESA As Integer, p_intTipoItemProducao As Integer) As List(Of basEquivalenciaEstoque)

End Interface
