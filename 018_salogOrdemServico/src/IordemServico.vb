' Declares the assembly-internal contract for basordemServico data. It covers lookups by id, three
' fnConsultaOS overloads that return basOrdemServicoCompleta lists, inserts and updates of
' basordemServico, transaction control through sbFazBegin, sbFazCommit and sbFazRollBack, and
' sbGerarRomaneioPorItem. Ids appear as both String and Integer parameters, so callers convert at
' the boundary.
Imports sa_log_Documento.sa_log_Documento

Friend Interface IordemServico

    ''' <summary>
    ''' Takes the id as a String, unlike the Integer ids used by fnBuscaItensDoPedido and the
    ''' fnFinalizadoComPendencia pair.
    ''' </summary>
    Function fnConsultarUsuarioOrdemServico(ByVal p_idOrdem As String) As String

    Function fnBuscaItensDoPedido(ByVal p_intEmpresa As Integer,
                                  ByVal p_intIdOrdemServico As Integer) As List(Of basItensOS)

    Function fnConsultaOS(ByVal p_strFiltro As String, ByVal p_strPesquisa As String) As List(Of basOrdemServicoCompleta)
    ''' <summary>
    ''' Returns the next id as a String rather than an Integer.
    ''' </summary>
    Function fnPegaProximoID() As String

    Sub sbAlterar(ByVal p_ordemServico As basordemServico)

    Sub sbInserir(ByVal p_ordemServico As basordemServico)

    Function fnConsultarUltimaAlteracao(ByVal p_idOrdem As String) As String

    ''' <summary>
    ''' The three transaction subs take no arguments, so the transaction they act on is not passed
    ''' in and must be tracked by the implementation.
    ''' </summary>
    Sub sbFazBegin()

    Sub sbFazCommit()

    Sub sbFazRollBack()

    Function fnFinalizadoComPendencia(ByVal p_intIdordemservico As Integer) As List(Of basordemServico)
    Function fnChecaFinalizadoComPendencia(ByVal p_intIdordemservico As Integer) As List(Of basordemServico)

    ''' <summary>
    ''' Parameters written without ByVal are still ByVal by VB default. The date bounds are Strings,
    ''' so the type system does not check their format.
    ''' </summary>
    Function fnConsultaOS(p_strCodOS As String,
                          p_strSerie As String,
                          p_strUsuario As String,
                          p_strCodCliente As String,
                          p_strCodProduto As String,
                          p_strStatus As String,
                          p_strCategoria As String,
                          p_strRetorno As String,
                          ByVal p_dataInicial As String,
                          ByVal p_dataFinal As String,
                          ByVal p_strCodTec As String,
                          ByVal p_strOSorigem As String,
                          ByVal p_strCCusto As String) As List(Of basOrdemServicoCompleta)

    Function fnConsultaOS(p_strCodOS As String,
                          p_strSerie As String,
                          p_strUsuario As String,
                          p_strCodCliente As String,
                          p_strCodProduto As String,
                          p_strStatus As String,
                          p_strCategoria As String,
                          p_strRetorno As String,
                          ByVal p_strCodTec As String) As List(Of basOrdemServicoCompleta)

    Sub sbGerarRomaneioPorItem(ByVal p_intEmpresa As Integer,
                               ByVal p_intNumPed As Integer,
                               ByVal p_strOrigemPed As String,
                               ByVal p_intCodCliente As Integer,
                               ByVal p_strCodItem As String,
                               ByVal p_intItem As Integer,
                               ByVal p_intIdLocalidade As Integer,
                               ByVal p_intQuantidade As Integer)

End Interface
