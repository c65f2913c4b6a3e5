Imports Configuracao

''' <summary>
''' Reads the tax situations of a company (SATBFIS_SITUACAO with SATBFIS_SITUACAO_UF, SATBFIS_GRUPOPARTICIPANTES and
''' SATBFIS_CFOP_SITUACAO) and the products and NCMs they are bound to (SATBFIS_MATERIAL_SITUACAO).
''' </summary>
Public Class negSituacao

    Private objDados As BancoDados.Dados
    Private intEmpresa As Integer
    Private objSituacoes As List(Of basSituacaoExtendido)
    Private objNegocioTributacao As negTributacao

    ''' <summary>
    ''' A business object for the company, with every situation of the company loaded.
    ''' </summary>
    Public Shared Function fnCriarInstancia(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) As negSituacao
        If Not Config.LockAtivo Then Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
        Return New negSituacao(p_intEmpresa)
    End Function

    Private Sub New(ByVal p_intEmpresa As Integer)
        intEmpresa = p_intEmpresa
        objDados = New BancoDados.Dados
        objNegocioTributacao = New negTributacao
        objSituacoes = fnConsulta("", New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}})
    End Sub

    ''' <summary>Every situation of the company.</summary>
    Public ReadOnly Property Situacoes As List(Of basSituacaoExtendido)
        Get
            Return objSituacoes
        End Get
    End Property

    Public ReadOnly Property NegocioTributacao As negTributacao
        Get
            Return objNegocioTributacao
        End Get
    End Property

    ''' <summary>
    ''' The situations bound to the NCM (of the operation, or of every operation when p_strOperacao is empty).
    ''' </summary>
    Public Function fnConsultaNCMExtendido(ByVal p_intEmpresa As Integer, ByVal p_strOperacao As String, ByVal p_strNCM As String) As List(Of basSituacaoExtendido)
        Return fnConsulta(" And S.ID_SITUACAO In (Select M.ID_SITUACAO From SATBFIS_MATERIAL_SITUACAO M Where M.EMPRESA = @EMPRESA And M.NCM = @CHAVE)" & fnFiltroOperacao(p_strOperacao),
                          New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@CHAVE", If(p_strNCM, "").Trim}, {"@OPERACAO", p_strOperacao}})
    End Function

    ''' <summary>
    ''' The situations bound to the product code (of the operation, or of every operation when p_strOperacao is empty).
    ''' </summary>
    Public Function fnConsultaProdutoExtendido(ByVal p_intEmpresa As Integer, ByVal p_strOperacao As String, ByVal p_strCodProduto As String) As List(Of basSituacaoExtendido)
        Return fnConsulta(" And S.ID_SITUACAO In (Select M.ID_SITUACAO From SATBFIS_MATERIAL_SITUACAO M Where M.EMPRESA = @EMPRESA And M.CODPRODUTO = @CHAVE)" & fnFiltroOperacao(p_strOperacao),
                          New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@CHAVE", If(p_strCodProduto, "").Trim}, {"@OPERACAO", p_strOperacao}})
    End Function

    ''' <summary>
    ''' The product's situation for the CFOP: of the situations of the operation bound to the product whose CFOPs hold
    ''' the CFOP (or that name none), the one of highest score; else the operation's default situation.
    ''' </summary>
    Public Function fnConsultaSituacaoProduto(ByVal p_intEmpresa As Integer, ByVal p_strOperacao As String, ByVal p_strCodProduto As String, ByVal p_strCfop As String) As basSituacaoExtendido
        Dim strCfop As String = New String(If(p_strCfop, "").Where(Function(c) Char.IsDigit(c)).ToArray)
        Dim objSituacao As basSituacaoExtendido = (From Situacao In fnConsultaProdutoExtendido(p_intEmpresa, p_strOperacao, p_strCodProduto)
                                                   Where Situacao.Cfops = "" OrElse Situacao.Cfops.Replace(".", "").Split(","c).Contains(strCfop)
                                                   Order By Situacao.Pontuacao Descending).FirstOrDefault
        Return If(objSituacao, fnConsultaPadraoExtendido(p_strOperacao))
    End Function

    ''' <summary>
    ''' The default situation of the operation (PADRAO = 'SIM'); a company without one gets an empty situation of
    ''' that operation.
    ''' </summary>
    Public Function fnConsultaPadraoExtendido(ByVal p_strOperacao As String) As basSituacaoExtendido
        Dim objPadrao As basSituacaoExtendido = objSituacoes.FirstOrDefault(Function(Situacao) Situacao.Padrao.ToUpper = "SIM" AndAlso Situacao.Operacao.ToUpper = p_strOperacao.ToUpper)
        If objPadrao Is Nothing Then objPadrao = New basSituacaoExtendido With {.Empresa = intEmpresa, .Operacao = p_strOperacao}
        Return objPadrao
    End Function

    Private Shared Function fnFiltroOperacao(ByVal p_strOperacao As String) As String
        If String.IsNullOrEmpty(p_strOperacao) Then Return ""
        Return " And S.OPERACAO = @OPERACAO"
    End Function

    Private Function fnConsulta(ByVal p_strFiltro As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As List(Of basSituacaoExtendido)
        Dim objRetorno As New List(Of basSituacaoExtendido)
        Dim dtsDados As DataSet
        Try
            dtsDados = objDados.fnExecutaComando("Select S.* From SATBFIS_SITUACAO S WITH(NOLOCK) Where S.EMPRESA = @EMPRESA" & p_strFiltro & " Order By S.ID_SITUACAO", p_dicParametros)
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            Return objRetorno
        End Try
        For Each objLinha As DataRow In dtsDados.Tables(0).Rows
            Dim objSituacao As New basSituacaoExtendido With {
                .Empresa = CInt(objLinha("EMPRESA")),
                .Id_situacao = CInt(objLinha("ID_SITUACAO")),
                .Id_tributacao = CInt(negTributacao.fnDecimal(objLinha("ID_TRIBUTACAO"))),
                .Descricao = objLinha("DESCRICAO").ToString.Trim,
                .Operacao = objLinha("OPERACAO").ToString.Trim,
                .Origemproduto = CInt(negTributacao.fnDecimal(objLinha("ORIGEMPRODUTO"))),
                .Simplesnacional = objLinha("SIMPLESNACIONAL").ToString.Trim,
                .Zonafrancamanaus = objLinha("ZONAFRANCAMANAUS").ToString.Trim,
                .Clientefinal = objLinha("CLIENTEFINAL").ToString.Trim,
                .Orgaopublico = objLinha("ORGAOPUBLICO").ToString.Trim,
                .Pessoajuridica = objLinha("PESSOAJURIDICA").ToString.Trim,
                .Pontuacao = CInt(negTributacao.fnDecimal(objLinha("PONTUACAO"))),
                .Padrao = objLinha("PADRAO").ToString.Trim}
            objSituacao.Ufs = fnLista("Select UF From SATBFIS_SITUACAO_UF Where EMPRESA = @EMPRESA And ID_SITUACAO = @ID Order By UF", objSituacao)
            objSituacao.Participantes = fnLista("Select CODIGO From SATBFIS_GRUPOPARTICIPANTES Where EMPRESA = @EMPRESA And ID_SITUACAO = @ID Order By CODIGO", objSituacao)
            objSituacao.Cfops = fnLista("Select CFOP From SATBFIS_CFOP_SITUACAO Where EMPRESA = @EMPRESA And ID_SITUACAO = @ID Order By CFOP", objSituacao)
            objRetorno.Add(objSituacao)
        Next
        Return objRetorno
    End Function

    ''' <summary>The first column of the rows of the situation, joined by commas.</summary>
    Private Function fnLista(ByVal p_strComando As String, ByVal p_objSituacao As basSituacaoExtendido) As String
        Try
            Return String.Join(",", (From objLinha As DataRow In objDados.fnExecutaComando(p_strComando,
                        New Dictionary(Of String, Object) From {{"@EMPRESA", p_objSituacao.Empresa}, {"@ID", p_objSituacao.Id_situacao}}).Tables(0).Rows
                                     Select objLinha(0).ToString.Trim))
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            Return ""
        End Try
    End Function

End Class
