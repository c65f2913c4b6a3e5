' Declares the operations on basProduto records for use inside the assembly. Most queries take the
' p_intEmpresa integer first and return basProduto lists, but fnNavegar returns one basProduto and
' fnInserir returns a String. Writes take an optional p_strUsuarioLiberacao, and Dispose is a
' plain member the caller must call.
Imports sa_est_Estoque
Imports sa_fin_PlanoPagamento
Imports sa_cad_Empresa
Imports sa_glo_FuncoesGlobais
Imports Impressao

Friend Interface IProduto
    ''' <summary>
    ''' All three parameters are ByRef, so an implementation may reassign the caller's variables.
    ''' The dates are passed as Strings.
    ''' </summary>
    Function fnConsultarRelatorioProdutosSemMovimento(ByRef p_Empresa As Integer, ByRef p_DataIni As String, ByRef p_DataFin As String) As List(Of basProduto)
    Function fnConsultaCustoFornecedor(p_intEmpresa As Integer, p_strCodigoMat As String, p_blnUltimoFornecedor As Boolean) As Integer

    ''' <summary>
    ''' Takes only p_strCodigoProduto, with no p_intEmpresa, and returns basEstoqueFilial rows.
    ''' </summary>
    Function fnConsultaEstoqueFilial(p_strCodigoProduto As String) As List(Of basEstoqueFilial)
    Function fnConsultaIPIProduto(ByVal p_intEmpresa As Integer, ByVal p_strCodigoProduto As String) As Double

    Function fnConsultaCount(p_intEmpresa As Integer) As Integer

    Function fnConsultaLimite(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basProduto)
    ''' <summary>
    ''' A String second argument selects this overload over the (Integer, Integer) one.
    ''' </summary>
    Function fnConsultaLimite(p_intEmpresa As Integer, p_strCoditemInicial As String, p_intLimite As Integer) As List(Of basProduto)

    Function fnProximoCodigo(p_intEmpresa As Integer) As String

    Function fnConsulta01(p_intEmpresa As Integer) As List(Of basProduto)
    ''' <summary>
    ''' The three fnConsulta01 overloads differ by how many String arguments follow p_intEmpresa:
    ''' none, one or two.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strCoditemInicial As String, p_strCoditemFinal As String) As List(Of basProduto)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String) As List(Of basProduto)
    Function fnConsulta02(p_intEmpresa As Integer, p_strCodequiv As String) As List(Of basProduto)
    Function fnConsulta03(p_intEmpresa As Integer, p_strDscitem As String) As List(Of basProduto)
    Function fnConsulta04(p_intEmpresa As Integer, p_strGrpitem As String) As List(Of basProduto)

    Function fnConsultaEquivalencia(p_intEmpresa As Integer, p_strEquivalencia As String) As List(Of basProduto)

    Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basProduto)
    Function fnConsultaFiltrosLike(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basProduto)

    ''' <summary>
    ''' Here the empresa value arrives as a String, and the result is a String too. The other
    ''' members take p_intEmpresa as an Integer.
    ''' </summary>
    Function fnConsultaPercIcms(ByVal percIsen As String, ByVal empresa As String) As String

    Function fnBuscaFaixaFlex(ByVal p_intEmpresa As Integer) As List(Of String)

    ''' <summary>
    ''' These three checks return Boolean. fnVerificaEquivalencia also takes a p_intTipo.
    ''' </summary>
    Function fnVerificaMovimentacao(p_intEmpresa As Integer, p_strCoditem As String) As Boolean
    Function fnVerificaMovimentacaoEquivalencia(p_intEmpresa As Integer, p_strCodEquiv As String) As Boolean
    Function fnVerificaEquivalencia(p_intEmpresa As Integer, p_strCodEquiv As String, p_intTipo As Integer) As Boolean

    ''' <summary>
    ''' Returns a single basProduto, given p_strCoditemAtual and a direction of type
    ''' enm_gloDirecaoNavegacao.
    ''' </summary>
    Function fnNavegar(p_intEmpresa As Integer, p_strCoditemAtual As String, p_enmDirecao As enm_gloDirecaoNavegacao) As basProduto

    Sub sbExcluir(p_intEmpresa As Integer, p_strCoditem As String, Optional p_strUsuarioLiberacao As String = "")
    Sub sbAlterar(p_Produto As basProduto, Optional p_strUsuarioLiberacao As String = "")
    Sub sbAlterarFlagGrp(ByVal p_intEmpresa As Integer, ByVal p_strCodigoGrupo As String, ByVal p_strFlaggrp As String, ByVal p_intSttr As Integer, ByVal p_strDataAtu As String, ByVal p_strHoraAtu As String)

    ''' <summary>
    ''' The only write here that returns a value.
    ''' </summary>
    Function fnInserir(p_Produto As basProduto, Optional p_strUsuarioLiberacao As String = "") As String

    Sub Dispose()

    ReadOnly Property Conexao As BancoDados.Dados

    '=====================
    ' Plugin
    '=====================

    Function fnProdutoExisteNaLocalidade(p_objEquivalencia As basEquivalencia, p_intIdLote As Integer) As Boolean

    ''' <summary>
    ''' These members take a basEquivalencia in place of p_intEmpresa and a code.
    ''' </summary>
    Function fnProdutoSerializa(p_objEquivalencia As basEquivalencia, p_intIdlocalidade As Integer) As Boolean

    Function fnSerieExistenaLocalidade(p_objEquivalencia As basEquivalencia, p_intIdlocalidade As Integer, p_strSerie As String) As Boolean

    Sub sbGerarTbDocLt(p_strSerie As String, p_basEquivalencia As basEquivalencia, p_intIDLocalidade As Integer, p_intItem As Integer, p_intNumPed As Integer)
    ''' <summary>
    ''' Date and time are both passed as Strings.
    ''' </summary>
    Function fnConsultaData(p_intEMPRESA As Integer, p_strData As String, p_strHora As String) As List(Of basProduto)

End Interface
