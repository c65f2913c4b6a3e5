' Implements the TBDOC document repository on SQL Server through a Dados connection. Each lookup
' builds a WHERE clause and a name-to-value parameter dictionary, then passes both to
' fnConsultaDocumentos, which runs the SELECT and turns the server's "no row" error into an empty
' list. The writes map the strColunas array to basDocumento properties through
' fnParametrosDocumento. Every write commits on the shared connection when it succeeds, and rolls
' back and rethrows on any failure. Dispose closes the connection and ignores any error raised
' while closing it.
Imports BancoDados

''' <summary>
''' The members of IDocumento that the other pieces of repDocumento_SqlServer leave out: the construction, the TBDOC
''' lookups by their filters, the writes and the status updates. Every value goes to the server as a parameter, and
''' every lookup returns its rows through fnMontaRetorno (an empty list when there is none).
''' </summary>
Partial Class repDocumento_SqlServer

#Region "Construtores"
    ''' <summary>
    ''' Opens a Dados connection with its own default settings. Any error raised while creating it
    ''' is passed on to the caller.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the connection to the named server, database and account as SQL Server, under the
    ''' given connection id.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closing is best effort. An error from sbFechaBanco is swallowed so that Dispose itself never
    ''' throws.
    ''' </summary>
    Public Sub Dispose() Implements IDocumento.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub
#End Region

#Region "Colunas de TBDOC"
    ''' <summary>The columns fnMontaRetorno reads; each is also the name of the basDocumento property that holds it.</summary>
    Private Shared ReadOnly strColunas() As String = {"EMPRESA", "SEQ", "TPMOV", "SEQMOV", "NUMNF", "SERIENF", "TIPOFC", "CODFC", "NUMPED",
        "ENDERECO", "BAIRRO", "CIDADE", "UF", "PAIS", "CEP", "CXAPOSTAL", "CODTRANSP", "DEPTO", "VENDEDOR", "NATOPER", "RESFRETE",
        "VALFRETE", "VALSEGURO", "VALACRES", "VALDESC", "IR", "BASEICMS", "VALICMS", "BASEICMSSUB", "VALICMSSUB", "VALIPI",
        "VALTOTPROD", "VALTOTNOTA", "TOTITENS", "TOTDUP", "DTATDOC", "HRATDOC", "DTEMDOC", "DTESDOC", "STATUS", "NOMEFC", "NUMPEDFC",
        "OBS", "LOCALICMS", "CODREP", "VALISS", "CODTIPODUP", "STATUSIMP", "NOMENOP", "LANATU", "TIPOCRE", "DTCANC", "CODBCO",
        "CODAGE", "CODCTA", "STATU", "STIMP", "STFORMIMP", "STTR", "AUTORIZALD", "MOTCANCELA", "GERACOMISS", "NUMEMPENHO",
        "VALDESPACESS", "IMPIMPOSTO", "IMPPIS", "IMPCOFINS", "BASEIPI", "VALDESCZONA", "VALSUBSIDIO", "TIPOCONV", "VALDESCCONV",
        "TIPOSERVICO", "SEQCONV", "CODCIDADE", "SIMPLES", "SEQRELACIONADO", "SEQNFEREFERENCIADA", "NUMPDV", "NUMCUPOM",
        "STATUSCALCES", "STATUSVERTIS", "MENSAGEMVERTIS", "CODIGOVERTIS", "VALORICMSTOTAL"}

    Private Function fnParametrosDocumento(p_Documento As basDocumento) As Dictionary(Of String, Object)
        Dim dicRetorno As New Dictionary(Of String, Object)
        For Each strColuna As String In strColunas
            ' The pattern matches only STATUSCALCES and STATUSVERTIS, since STATUS must be
            ' followed by C or V. A Nothing or empty value there becomes DBNull.
            dicRetorno.Add("@" & strColuna, CallByName(p_Documento, strColuna, CallType.Get))
            ' The transmission statuses stay NULL until a trigger marks them (their CHECK takes no empty text).
            If strColuna Like "STATUS[CV]*" AndAlso CStr(dicRetorno("@" & strColuna)) = "" Then dicRetorno("@" & strColuna) = DBNull.Value
        Next
        Return dicRetorno
    End Function

    ''' <summary>Runs a SELECT over TBDOC T1 with the given WHERE (and ORDER BY); no row gives an empty list.</summary>
    Private Function fnConsultaDocumentos(p_strFiltro As String, p_dicParametros As Dictionary(Of String, Object), Optional p_intTop As Integer = 0) As List(Of basDocumento)
        Try
            ' With a top of 10 the text becomes "Select TOP 10 T1.* From TBDOC T1 Where …". With 0
            ' or a negative value no TOP is added. The filter text sits last, so callers append
            ' their Order By to it.
            Comando = "Select " & IIf(p_intTop > 0, "TOP " & p_intTop & " ", "") & "T1.* From TBDOC T1 Where " & p_strFiltro
            Return fnMontaRetorno(objDados.fnExecutaComando(Comando, p_dicParametros))
        Catch exBanco As ExcecaoBancoDados
            ' Only the "no row" code is turned into an empty list. Every other database error goes
            ' back to the caller.
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return New List(Of basDocumento)
            Throw exBanco
        End Try
    End Function

    Private Shared Function fnParametros(ParamArray p_objValores() As Object) As Dictionary(Of String, Object)
        Dim dicRetorno As New Dictionary(Of String, Object)
        For intIndice As Integer = 0 To p_objValores.Length - 1 Step 2
            dicRetorno.Add(p_objValores(intIndice), p_objValores(intIndice + 1))
        Next
        Return dicRetorno
    End Function

    ''' <summary>"T1.col Between @INI And @FIM" on the date the type names, as fnConsulta12 picks it (no date: no bound).</summary>
    Private Shared Function fnFiltroData(p_enmTipoData As enmTipoDataDocumento) As String
        ' For example, Emissao gives "T1.DTEMDOC Between @INI And @FIM", which includes both ends.
        ' Callers still supply @INI and @FIM even when the clause does not use them.
        Select Case p_enmTipoData
            Case enmTipoDataDocumento.EntradaSaida
                Return "T1.DTESDOC Between @INI And @FIM"
            Case enmTipoDataDocumento.Atualizacao
                Return "T1.DTATDOC Between @INI And @FIM"
            Case enmTipoDataDocumento.Emissao
                Return "T1.DTEMDOC Between @INI And @FIM"
        End Select
        ' Any other value of the type leaves the period unbounded. The constant-true clause keeps
        ' the surrounding "And" joins valid.
        Return "1 = 1"
    End Function

    ''' <summary>"STATUS In (@S0, @S1, ...)" with one parameter a status (Not In when asked).</summary>
    Private Shared Function fnFiltroStatus(p_strStatus As List(Of String), p_dicParametros As Dictionary(Of String, Object), Optional p_blnNotIn As Boolean = False) As String
        ' A missing or empty list gives no filter, even when Not In is asked for. So an empty
        ' exclusion list returns every status.
        If p_strStatus Is Nothing OrElse p_strStatus.Count = 0 Then Return "1 = 1"
        Dim lstNomes As New List(Of String)
        For intIndice As Integer = 0 To p_strStatus.Count - 1
            lstNomes.Add("@S" & intIndice)
            ' The parameters go into the caller's dictionary. For example, {"A","C"} adds @S0 =
            ' "A" and @S1 = "C" and returns "T1.STATUS In (@S0, @S1)". Calling it twice with the
            ' same dictionary would repeat @S0 and fail.
            p_dicParametros.Add("@S" & intIndice, p_strStatus(intIndice))
        Next
        Return "T1.STATUS " & IIf(p_blnNotIn, "Not In", "In") & " (" & String.Join(", ", lstNomes) & ")"
    End Function
#End Region

#Region "Consultas"
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        ' Looks up the document by its key of company and sequence, so at most the one matching
        ' row comes back.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.SEQ = @SEQ", fnParametros("@EMPRESA", p_intEmpresa, "@SEQ", p_intSeq))
    End Function

    Public Function fnConsulta08(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basDocumento) Implements IDocumento.fnConsulta08
        ' Runs the same key lookup as fnConsulta01 by company and sequence.
        Return fnConsulta01(p_intEmpresa, p_intSeq)
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String, p_enmTipoData As enmTipoDataDocumento, p_strStatus As List(Of String)) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        Dim dicParametros As Dictionary(Of String, Object) = fnParametros("@EMPRESA", p_intEmpresa, "@INI", p_strDataInicial, "@FIM", p_strDataFinal)
        ' The date parameters are added before fnFiltroStatus so that they all share one
        ' dictionary. The rows come back in SEQ order.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And " & fnFiltroData(p_enmTipoData) & " And " & fnFiltroStatus(p_strStatus, dicParametros) & " Order By T1.SEQ", dicParametros)
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_strStatusVertis As String, p_strStatus As List(Of String), Optional p_blnNotIn As Boolean = False) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        Dim dicParametros As Dictionary(Of String, Object) = fnParametros("@EMPRESA", p_intEmpresa, "@STATUSVERTIS", p_strStatusVertis)
        ' The Vertis status must match exactly. The status list is then included or excluded
        ' according to p_blnNotIn, as fnFiltroStatus builds it.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.STATUSVERTIS = @STATUSVERTIS And " & fnFiltroStatus(p_strStatus, dicParametros, p_blnNotIn) & " Order By T1.SEQ", dicParametros)
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_strTipofc As String, p_intCodfc As Integer, p_intNumped As Integer, p_strStatus As String) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        ' Every argument is a required equality, so a zero or empty value searches for that exact
        ' value rather than being ignored.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TPMOV = @TPMOV And T1.TIPOFC = @TIPOFC And T1.CODFC = @CODFC And T1.NUMPED = @NUMPED And T1.STATUS = @STATUS",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TPMOV", p_intTpmov, "@TIPOFC", p_strTipofc, "@CODFC", p_intCodfc, "@NUMPED", p_intNumped, "@STATUS", p_strStatus))
    End Function

    Public Function fnConsultaNotaFiscal(p_intEmpresa As Integer, p_intTipoFC As Integer, p_intCodfc As Integer, p_strNumNf As String, p_strSerieNf As String) As List(Of basDocumento) Implements IDocumento.fnConsultaNotaFiscal
        ' The customer or supplier type is sent as text, the integer turned by ToString, to
        ' compare with TIPOFC.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TIPOFC = @TIPOFC And T1.CODFC = @CODFC And T1.NUMNF = @NUMNF And T1.SERIENF = @SERIENF",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TIPOFC", p_intTipoFC.ToString, "@CODFC", p_intCodfc, "@NUMNF", p_strNumNf, "@SERIENF", p_strSerieNf))
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_strNumnf As String, p_intNumped As Integer) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        ' Matches the invoice number and the order number within the movement type. There is no
        ' order, so the rows come in whatever order the server returns them.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TPMOV = @TPMOV And T1.NUMNF = @NUMNF And T1.NUMPED = @NUMPED",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TPMOV", p_intTpmov, "@NUMNF", p_strNumnf, "@NUMPED", p_intNumped))
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer, p_strDtemdoc As String, p_strStatus As String) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        ' The emission date is compared as an exact value passed as text, not as a range.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.SEQ = @SEQ And T1.DTEMDOC = @DTEMDOC And T1.STATUS = @STATUS",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@SEQ", p_intSeq, "@DTEMDOC", p_strDtemdoc, "@STATUS", p_strStatus))
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_intNatoper As Integer, p_strDtatdoc As String, p_strStatus As String) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        ' Like the lookup above, but keyed by operation nature and update date.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TPMOV = @TPMOV And T1.NATOPER = @NATOPER And T1.DTATDOC = @DTATDOC And T1.STATUS = @STATUS",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TPMOV", p_intTpmov, "@NATOPER", p_intNatoper, "@DTATDOC", p_strDtatdoc, "@STATUS", p_strStatus))
    End Function

    Public Function fnConsulta02(p_intEmpresa As Integer, p_intTpmov As Integer, p_intCodfc As Integer, p_strDtesdoc As String, p_strStatus As String) As List(Of basDocumento) Implements IDocumento.fnConsulta02
        ' Keyed by customer or supplier code and entry/exit date, within the movement type and
        ' status.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TPMOV = @TPMOV And T1.CODFC = @CODFC And T1.DTESDOC = @DTESDOC And T1.STATUS = @STATUS",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TPMOV", p_intTpmov, "@CODFC", p_intCodfc, "@DTESDOC", p_strDtesdoc, "@STATUS", p_strStatus))
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_intNumped As Integer) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        ' Returns every document of the order within the movement type, whatever its status.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TPMOV = @TPMOV And T1.NUMPED = @NUMPED",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TPMOV", p_intTpmov, "@NUMPED", p_intNumped))
    End Function

    Public Function fnConsulta03(p_intEmpresa As Integer, p_intTpmov As Integer, p_intNatoper As Integer, p_strDtemdoc As String, p_strStatus As String) As List(Of basDocumento) Implements IDocumento.fnConsulta03
        ' The same filter as the nature lookup above, but on the emission date instead of the
        ' update date.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TPMOV = @TPMOV And T1.NATOPER = @NATOPER And T1.DTEMDOC = @DTEMDOC And T1.STATUS = @STATUS",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TPMOV", p_intTpmov, "@NATOPER", p_intNatoper, "@DTEMDOC", p_strDtemdoc, "@STATUS", p_strStatus))
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_intVendedor As Integer, p_intNatoper As Integer, p_strDtcanc As String) As List(Of basDocumento) Implements IDocumento.fnConsulta01
        ' Selects by cancellation date rather than by status.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.TPMOV = @TPMOV And T1.VENDEDOR = @VENDEDOR And T1.NATOPER = @NATOPER And T1.DTCANC = @DTCANC",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@TPMOV", p_intTpmov, "@VENDEDOR", p_intVendedor, "@NATOPER", p_intNatoper, "@DTCANC", p_strDtcanc))
    End Function

    ''' <summary>The documents of the company that came from a point of sale (NUMPDV set), emitted in the period.</summary>
    Public Function fnConsultaPedidoNFCE(p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String) As List(Of basDocumento) Implements IDocumento.fnConsultaPedidoNFCE
        ' IsNull treats a NULL point-of-sale number as 0, so those rows are left out as well.
        Return fnConsultaDocumentos("T1.EMPRESA = @EMPRESA And T1.DTEMDOC Between @INI And @FIM And IsNull(T1.NUMPDV, 0) <> 0 Order By T1.SEQ",
                                    fnParametros("@EMPRESA", p_intEmpresa, "@INI", p_strDataInicial, "@FIM", p_strDataFinal))
    End Function

    ''' <summary>Each filter given (not 0, not empty) narrows the lookup; the dates bound DTEMDOC.</summary>
    Public Function fnConsulta04(p_intEmpresa As Integer, p_intTipoFC As Integer, p_intCodFC As Integer, p_strNumNF As String, p_intSeq As Integer, p_intNumPed As Integer, p_strDataIni As String, p_strDataFim As String) As List(Of basDocumento) Implements IDocumento.fnConsulta04
        ' Company and type are always required. The type goes as text, as in fnConsultaNotaFiscal.
        Dim dicParametros As Dictionary(Of String, Object) = fnParametros("@EMPRESA", p_intEmpresa, "@TIPOFC", p_intTipoFC.ToString)
        Dim strFiltro As String = "T1.EMPRESA = @EMPRESA And T1.TIPOFC = @TIPOFC"
        ' Each optional condition adds its own clause and its parameter together, so the text and
        ' the dictionary stay in step. For example, a CodFC of 0 with a NumNF of "123" adds only
        ' "And T1.NUMNF = @NUMNF".
        If p_intCodFC <> 0 Then strFiltro &= " And T1.CODFC = @CODFC" : dicParametros.Add("@CODFC", p_intCodFC)
        If p_strNumNF <> "" Then strFiltro &= " And T1.NUMNF = @NUMNF" : dicParametros.Add("@NUMNF", p_strNumNF)
        If p_intSeq <> 0 Then strFiltro &= " And T1.SEQ = @SEQ" : dicParametros.Add("@SEQ", p_intSeq)
        If p_intNumPed <> 0 Then strFiltro &= " And T1.NUMPED = @NUMPED" : dicParametros.Add("@NUMPED", p_intNumPed)
        ' Either date may be given alone, giving an open-ended bound that includes the date
        ' itself.
        If p_strDataIni <> "" Then strFiltro &= " And T1.DTEMDOC >= @INI" : dicParametros.Add("@INI", p_strDataIni)
        If p_strDataFim <> "" Then strFiltro &= " And T1.DTEMDOC <= @FIM" : dicParametros.Add("@FIM", p_strDataFim)
        Return fnConsultaDocumentos(strFiltro & " Order By T1.SEQ", dicParametros)
    End Function

    ''' <summary>The company's MDF-e documents (TIPODOC 58 of the movement type), the newest first, narrowed by the filter's dates.</summary>
    Public Function fnConsultaMDFE(objFiltro As basFiltrosNota, top As Integer, Empresa As Integer) As List(Of basDocumento) Implements IDocumento.fnConsultaMDFE
        Dim dicParametros As Dictionary(Of String, Object) = fnParametros("@EMPRESA", Empresa)
        ' A document qualifies when its movement type is a TBPNF code of the same company marked
        ' as document type 58.
        Dim strFiltro As String = "T1.EMPRESA = @EMPRESA And T1.TPMOV In (Select T2.CODIGO From TBPNF T2 Where T2.EMPRESA = T1.EMPRESA And T2.TIPODOC = '58')"
        ' A Nothing filter or empty dates leave the emission period unbounded.
        If objFiltro IsNot Nothing AndAlso objFiltro.DataInicial <> "" Then strFiltro &= " And T1.DTEMDOC >= @INI" : dicParametros.Add("@INI", objFiltro.DataInicial)
        If objFiltro IsNot Nothing AndAlso objFiltro.DataFinal <> "" Then strFiltro &= " And T1.DTEMDOC <= @FIM" : dicParametros.Add("@FIM", objFiltro.DataFinal)
        ' Sorting by descending SEQ puts the newest first, so a positive top keeps only that many
        ' of the latest documents.
        Return fnConsultaDocumentos(strFiltro & " Order By T1.SEQ Desc", dicParametros, top)
    End Function

    ''' <summary>The duplicatas of the document (TBDUP.ACCDOC) with their bank and boleto number, for the goods receipt.</summary>
    Public Function fnConsultaComprovanteDeMercadoria(p_intEmpresa As Integer, p_Seq As Integer) As List(Of basComprovanteMercadoriaItens) Implements IDocumento.fnConsultaComprovanteDeMercadoria
        Try
            ' Max in each subquery gives one value for each duplicata even if several bank or
            ' boleto rows match. It gives NULL when none match. The inner join leaves out
            ' documents that have no duplicatas.
            Comando = "Select T1.EMPRESA, T1.SEQ, T2.DTEMISS, T2.DTVENCTO, T2.NUMDUP, T1.NUMNF, T2.VALDUP," &
                      " (Select Max(T3.NOMBCO) From TBBAN T3 Where T3.EMPRESA = T2.EMPRESA And T3.CODBCO = T2.CODBCO And T3.CODAGE = T2.CODAGE) As NOMBCO," &
                      " (Select Max(T4.NOSSONUM) From SATBFIN_BOLETO T4 Where T4.EMPRESA = T2.EMPRESA And T4.NUMDUP = T2.NUMDUP And T4.DTEMISS = T2.DTEMISS) As NOSSONUM" &
                      " From TBDOC T1 Inner Join TBDUP T2 On T2.EMPRESA = T1.EMPRESA And T2.ACCDOC = T1.SEQ" &
                      " Where T1.EMPRESA = @EMPRESA And T1.SEQ = @SEQ Order By T2.NUMDUP"
            Return fnMontaRetornoComprovanteMercadoria(objDados.fnExecutaComando(Comando, fnParametros("@EMPRESA", p_intEmpresa, "@SEQ", p_Seq)))
        Catch exBanco As ExcecaoBancoDados
            ' As with fnConsultaDocumentos, only the "no row" code becomes an empty list.
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return New List(Of basComprovanteMercadoriaItens)
            Throw exBanco
        End Try
    End Function
#End Region

#Region "Gravações"
    Public Sub sbInserir(p_Documento As basDocumento) Implements IDocumento.sbInserir
        Try
            ' The column list and the "@" list come from the same array, so the positions match:
            ' "(EMPRESA, SEQ, …) Values (@EMPRESA, @SEQ, …)".
            Comando = "Insert Into TBDOC (" & String.Join(", ", strColunas) & ") Values (@" & String.Join(", @", strColunas) & ")"
            ' The insert is committed only after it runs without error. Any failure, including in
            ' building the parameters, rolls back and rethrows.
            objDados.sbExecutaComando(Comando, fnParametrosDocumento(p_Documento))
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>Updates every column of the document; a document not in TBDOC raises the "no row" error (23).</summary>
    Public Sub sbAlterar(p_Documento As basDocumento) Implements IDocumento.sbAlterar
        Try
            ' The check runs before the Update is built, so an absent document ends in the
            ' rollback without any update being sent.
            objDados.fnExecutaComando("Select SEQ From TBDOC Where EMPRESA = @EMPRESA And SEQ = @SEQ", fnParametros("@EMPRESA", p_Documento.Empresa, "@SEQ", p_Documento.Seq))
            ' Skip(2) drops EMPRESA and SEQ from the SET list, so the key is never rewritten.
            ' Their parameters, still built by fnParametrosDocumento, feed the WHERE clause.
            Comando = "Update TBDOC Set " & String.Join(", ", strColunas.Skip(2).Select(Function(strColuna) strColuna & " = @" & strColuna)) &
                      " Where EMPRESA = @EMPRESA And SEQ = @SEQ"
            objDados.sbExecutaComando(Comando, fnParametrosDocumento(p_Documento))
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

    Public Sub sbAtualizarStatus(p_intEmpresa As Integer, p_intSeqDoc As Integer, p_strStatus As String) Implements IDocumento.sbAtualizarStatus
        Try
            ' Changes only STATUS of the one document named by company and sequence, then commits.
            objDados.sbExecutaComando("Update TBDOC Set STATUS = @STATUS Where EMPRESA = @EMPRESA And SEQ = @SEQ",
                                      fnParametros("@STATUS", p_strStatus, "@EMPRESA", p_intEmpresa, "@SEQ", p_intSeqDoc))
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>The status of the document's invoice rows (TBDOCNF) and of its invoice status row (TBSNF, by NUMDOC); a document
    ''' without such rows is left as it is.</summary>
    Public Sub sbAtualizarStatusAcesorios(p_intEmpresa As Integer, p_intSeqDoc As Integer, p_intStatusTBDOCNF As Integer, p_strStatusTBSNF As String) Implements IDocumento.sbAtualizarStatusAcesorios
        Try
            Try
                ' The filtered Catch swallows only the "no row" code. Any other error reaches the
                ' outer handler and rolls back both updates.
                objDados.sbExecutaComando("Update TBDOCNF Set STATUS = @STATUS Where EMPRESA = @EMPRESA And SEQ = @SEQ",
                                          fnParametros("@STATUS", p_intStatusTBDOCNF, "@EMPRESA", p_intEmpresa, "@SEQ", p_intSeqDoc))
            Catch exBanco As ExcecaoBancoDados When exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            End Try
            Try
                ' Here the document's sequence is matched against NUMDOC, not SEQ, and the status
                ' goes as text.
                objDados.sbExecutaComando("Update TBSNF Set STATUS = @STATUS Where EMPRESA = @EMPRESA And NUMDOC = @SEQ",
                                          fnParametros("@STATUS", p_strStatusTBSNF, "@EMPRESA", p_intEmpresa, "@SEQ", p_intSeqDoc))
            Catch exBanco As ExcecaoBancoDados When exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            End Try
            ' One commit covers both updates, so both are kept together or, on error, rolled back
            ' together.
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub
#End Region

End Class
