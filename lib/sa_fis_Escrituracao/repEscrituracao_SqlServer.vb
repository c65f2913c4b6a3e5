''' <summary>
''' SQL Server repository of the bookkeeping: the company (TBPAR), the user (TBSEG), the notes of the period
''' (TBDOC with its items TBDOCIT and products TBMAT, chosen as 015's VWFiscalNota chooses them through the
''' movement type TBPNF) and their participants (TBFOR, TBCLI, TBTRA by TBDOC.TIPOFC 0, 1, 2).
''' </summary>
Friend Class repEscrituracao_SqlServer

    ''' <summary>
    ''' The connection opens in New and closes only in Dispose, which negEscrituracao calls in a
    ''' Finally after its queries.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' The SQL for the next fnConsulta call. Each query method sets it just before calling.
    ''' fnConsultaParticipante overwrites it while fnConsultaNotas loops, but that loop already
    ''' holds its rows in a filled DataTable.
    ''' </summary>
    Private Comando As String

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Errors closing the connection are dropped, so a call from a Finally does not raise over an
    ''' exception already under way.
    ''' </summary>
    Public Sub Dispose()
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The rows of a query; none when it finds nothing.</summary>
    Private Function fnConsulta(ByVal p_dicParametros As Dictionary(Of String, Object)) As DataRowCollection
        Try
            Return objDados.fnExecutaComando(Comando, p_dicParametros).Tables(0).Rows
        Catch ex As BancoDados.ExcecaoBancoDados
            ' BancoDados reports a query that finds nothing as RegistroNaoEncontrado. It becomes
            ' an empty row set, so callers loop zero times. Any other database error is rethrown
            ' as a plain Exception carrying its numeric code and message.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
            Return New DataTable().Rows
        End Try
    End Function

    ''' <summary>The company's record; Nothing when it has none.</summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As basParticipante
        Try
            ' CGC is aliased to CGCCPF so that fnParticipante reads the company's document under
            ' the same name as in the supplier, client and carrier registers.
            Comando = "Select RAZSOCIAL, CGC As CGCCPF, INSCESTAD, ENDERECO, BAIRRO, CIDADE, UF, CEP, DDD1, TELEFONE1 From TBPAR Where EMPRESA = @EMPRESA"
            For Each drwRegistro As DataRow In fnConsulta(New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}})
                Dim objEmpresa As basParticipante = fnParticipante(drwRegistro)
                objEmpresa.Telefone = (drwRegistro("DDD1").ToString.Trim & drwRegistro("TELEFONE1").ToString.Trim)
                ' Only the first row is used. With no row the method returns Nothing, and the
                ' caller records that as a blocking critic.
                Return objEmpresa
            Next
            Return Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>The user's name; the code itself when the user is not registered.</summary>
    Public Function fnConsultaNomeUsuario(ByVal p_strUsuario As String) As String
        Try
            ' A user code can exist in several companies. Rows come in company order, and the
            ' first non-blank name wins.
            Comando = "Select NOMUSR From TBSEG Where CODUSR = @CODUSR Order By EMPRESA"
            For Each drwRegistro As DataRow In fnConsulta(New Dictionary(Of String, Object) From {{"@CODUSR", p_strUsuario}})
                If drwRegistro("NOMUSR").ToString.Trim <> "" Then Return drwRegistro("NOMUSR").ToString.Trim
            Next
            Return p_strUsuario
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The notes entered or issued in the period (yyyyMMdd; the entry/exit date, or the issue date when it
    ''' has none), in sequence order. The note's participant is Nothing when it is not registered.
    ''' </summary>
    Public Function fnConsultaNotas(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String) As List(Of basNotaFiscal)
        Dim lstRetorno As New List(Of basNotaFiscal)
        Try
            ' Plain columns: a computed one would take its type from the first row on the SQL Server stand-in.
            Comando = "Select D.SEQ, D.NUMNF, D.SERIENF, D.STATUS, D.TIPOFC, D.CODFC, D.UF, D.RESFRETE, D.NATOPER As NATOPERDOC, D.DTEMDOC, D.DTESDOC,"
            Comando &= " P.NFEMISS, P.FLGES, P.TIPOEMISSAO, I.CODMAT, I.NATOPER, I.PERCICMS, I.SITTRIB, I.QTDMAT, I.VALTOTAL, I.BASEICMS, I.VALICMS,"
            Comando &= " I.BASEICMSS, I.VALICMSS, I.VALIPI, I.VALDESC, I.VALDESCCONV, I.VALDESCZONA, I.VALFRETE, I.VALSEGURO, I.VALDESPACESS, I.VALACRESC,"
            Comando &= " I.DSCMAT, I.UNDMAT, M.DSCITEM, M.UNDITEM, M.CLASFISCAL"
            Comando &= " From TBDOC D Inner Join TBDOCIT I On (I.EMPRESA = D.EMPRESA And I.SEQ = D.SEQ)"
            Comando &= " Inner Join TBPNF P On (P.EMPRESA = D.EMPRESA And P.CODIGO = D.TPMOV)"
            Comando &= " Left Join TBMAT M On (M.EMPRESA = I.EMPRESA And M.CODITEM = I.CODMAT)"
            ' IsNull makes a null NUMNF count as 0. So notes with no number are left out, as are
            ' notes with SEQ not positive or a STATUS in the excluded list.
            Comando &= " Where D.EMPRESA = @EMPRESA And D.SEQ > 0 And D.STATUS Not In ('0', '3', '6', '9') And IsNull(D.NUMNF, 0) <> 0"
            ' The movement type must give a model (NFEMISS neither blank nor 0) and a TIPODOC of 1
            ' or 5.
            Comando &= " And IsNull(P.NFEMISS, '') Not In ('', '0') And P.TIPODOC In ('1', '5')"
            ' Dates are yyyyMMdd text, so string comparison orders them as dates. The range
            ' includes both ends, and a blank entry/exit date falls back to the issue date.
            Comando &= " And (Case When IsNull(D.DTESDOC, '') = '' Then D.DTEMDOC Else D.DTESDOC End) Between @DATAINICIAL And @DATAFINAL"
            ' This order keeps a note's rows together. The loop starts a new note whenever SEQ
            ' changes, so without it one note would split into several.
            Comando &= " Order By D.SEQ, I.ITEM"

            ' Participants are cached by TIPOFC|CODFC, so each is queried once per call. A Nothing
            ' result is cached too, so an unregistered participant is not queried again.
            Dim dicParticipantes As New Dictionary(Of String, basParticipante)
            Dim objNota As basNotaFiscal = Nothing
            For Each drwRegistro As DataRow In fnConsulta(New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@DATAINICIAL", p_strDataInicial}, {"@DATAFINAL", p_strDataFinal}})
                If objNota Is Nothing OrElse objNota.Seq <> CLng(drwRegistro("SEQ")) Then
                    objNota = New basNotaFiscal
                    objNota.Seq = CLng(drwRegistro("SEQ"))
                    Dim strTipoFC As String = drwRegistro("TIPOFC").ToString.Trim
                    ' FLGES 1 makes an entry and any other value an exit. A carrier (TIPOFC 2)
                    ' adds " TRA", so FLGES 1 with TIPOFC 2 gives "ENTRADA TRA".
                    objNota.TipoNota = IIf(drwRegistro("FLGES").ToString.Trim = "1", "ENTRADA", "SAIDA") & IIf(strTipoFC = "2", " TRA", "")
                    ' Only STATUS 2 marks the note cancelled. Every other status that passed the
                    ' filter is OK.
                    objNota.StatusDaNota = IIf(drwRegistro("STATUS").ToString.Trim = "2", "CANCELADA", "OK")
                    Dim strChave As String = strTipoFC & "|" & drwRegistro("CODFC").ToString.Trim
                    If Not dicParticipantes.ContainsKey(strChave) Then dicParticipantes(strChave) = fnConsultaParticipante(p_intEmpresa, strTipoFC, drwRegistro("CODFC"))
                    objNota.Participante = dicParticipantes(strChave)
                    objNota.UF = drwRegistro("UF").ToString.Trim
                    ' The entry/exit date, or the issue date when it is blank, must be exactly
                    ' yyyyMMdd. Otherwise ParseExact throws and the whole load fails.
                    objNota.DataEntSai = Date.ParseExact(IIf(drwRegistro("DTESDOC").ToString.Trim = "", drwRegistro("DTEMDOC"), drwRegistro("DTESDOC")).ToString.Trim, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                    objNota.ModeloNf = drwRegistro("NFEMISS").ToString.Trim
                    objNota.SerieNf = drwRegistro("SERIENF").ToString.Trim
                    objNota.Numnf = drwRegistro("NUMNF").ToString.Trim
                    ' As VWFiscalNota: an explicit P or T is kept; otherwise an exit is the company's own issue.
                    Select Case drwRegistro("TIPOEMISSAO").ToString.Trim
                        Case "P", "T" : objNota.TipoEmissao = drwRegistro("TIPOEMISSAO").ToString.Trim
                        Case Else : objNota.TipoEmissao = IIf(drwRegistro("FLGES").ToString.Trim = "1", "T", "P")
                    End Select
                    ' RESFRETE 0 gives CIF. Any other value, blank included, gives FOB.
                    objNota.TipoFrete = IIf(drwRegistro("RESFRETE").ToString.Trim = "0", "CIF", "FOB")
                    lstRetorno.Add(objNota)
                End If
                ' This runs for every row, including the one that opened the note, so each row
                ' adds exactly one item.
                sbSomaItem(objNota, drwRegistro)
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return lstRetorno
    End Function

    ''' <summary>Adds an item to the note, to its totals and to the totals of its CFOP and rate.</summary>
    Private Sub sbSomaItem(ByVal p_objNota As basNotaFiscal, ByVal p_drwRegistro As DataRow)
        ' A null column counts as 0.
        Dim fnValor As Func(Of String, Double) = Function(c) If(IsDBNull(p_drwRegistro(c)), 0, CDbl(p_drwRegistro(c)))
        Dim objItem As New basItemNota
        ' Uses the item's NATOPER, or the document's when that is 0, turned into text. An item
        ' with 0 on a document with 5102 gets "5102".
        objItem.CFOP = IIf(fnValor("NATOPER") <> 0, fnValor("NATOPER"), fnValor("NATOPERDOC")).ToString
        objItem.CST = p_drwRegistro("SITTRIB").ToString.Trim
        objItem.Quantidade = fnValor("QTDMAT")
        objItem.ValorTotal = fnValor("VALTOTAL")
        objItem.ValorDesconto = fnValor("VALDESC") + fnValor("VALDESCCONV") + fnValor("VALDESCZONA")
        objItem.ValorBaseICMS = fnValor("BASEICMS")
        objItem.ValorBaseICMSS = fnValor("BASEICMSS")
        objItem.ValorIPI = fnValor("VALIPI")
        objItem.AliquotaICMS = fnValor("PERCICMS")
        objItem.Produto.Codigo = p_drwRegistro("CODMAT").ToString.Trim
        ' Description and unit come from TBMAT when its column is not null, and from the item's
        ' own columns otherwise, as when the left join found no material.
        objItem.Produto.Descricao = IIf(IsDBNull(p_drwRegistro("DSCITEM")), p_drwRegistro("DSCMAT"), p_drwRegistro("DSCITEM")).ToString.Trim
        objItem.Produto.Unidade = IIf(IsDBNull(p_drwRegistro("UNDITEM")), p_drwRegistro("UNDMAT"), p_drwRegistro("UNDITEM")).ToString.Trim
        ' CLASFISCAL is null when no TBMAT row matched. NCM then becomes "", and negEscrituracao
        ' records a "sem NCM" critic.
        objItem.Produto.NCM = p_drwRegistro("CLASFISCAL").ToString.Trim
        objItem.Produto.AliquotaICMS = objItem.AliquotaICMS
        p_objNota.Itens.Add(objItem)

        ' Groups are keyed by CFOP and rate together. Items with CFOP 5102 at rates 18 and 12 make
        ' two groups.
        Dim objCFOP As basAnaliticoCFOP = p_objNota.AnaliticoCFOP.Find(Function(c) c.CFOP = objItem.CFOP And c.AliquotaICMS = objItem.AliquotaICMS)
        If objCFOP Is Nothing Then
            objCFOP = New basAnaliticoCFOP With {.CFOP = objItem.CFOP, .AliquotaICMS = objItem.AliquotaICMS}
            p_objNota.AnaliticoCFOP.Add(objCFOP)
        End If
        ' As VWFiscalNota: the accounting value adds IPI, freight, insurance and expenses and takes the
        ' discounts off; what the ICMS base leaves out is exempt, or "other" for the tax substitution CFOPs.
        Dim dblContabil As Double = objItem.ValorTotal + objItem.ValorIPI + fnValor("VALFRETE") + fnValor("VALSEGURO") + fnValor("VALDESPACESS") + fnValor("VALACRESC") - objItem.ValorDesconto
        ' Worked example: ValorTotal 100, IPI 10, freight 5 and discounts 3 give an accounting
        ' value of 112. A base of 80 leaves 20 outside it, counted as exempt, or as other for CFOP
        ' 5405. A base above the total leaves 0.
        Dim dblForaDaBase As Double = Math.Max(objItem.ValorTotal - objItem.ValorBaseICMS, 0)
        ' Only these four CFOPs count as tax substitution. Any other CFOP puts the amount outside
        ' the base under exempt.
        Dim blnSubstituicao As Boolean = {"5403", "5405", "6403", "6404"}.Contains(objItem.CFOP)
        objCFOP.ValorContabil += dblContabil
        objCFOP.ValorBaseICMS += objItem.ValorBaseICMS
        objCFOP.ValorICMS += fnValor("VALICMS")
        objCFOP.ValorIsentosICMS += IIf(blnSubstituicao, 0, dblForaDaBase)
        objCFOP.ValorOutrosICMS += IIf(blnSubstituicao, dblForaDaBase, 0)
        objCFOP.ValorBaseICMSS += objItem.ValorBaseICMSS
        objCFOP.ValorICMSS += fnValor("VALICMSS")

        ' The note's totals add the same amounts as its CFOP groups, so each equals the sum over
        ' AnaliticoCFOP.
        p_objNota.ValorTotalNota += dblContabil
        p_objNota.ValorBaseICMS += objItem.ValorBaseICMS
        p_objNota.ValorICMS += fnValor("VALICMS")
        p_objNota.ValorIsentosICMS += IIf(blnSubstituicao, 0, dblForaDaBase)
        p_objNota.ValorOutrosICMS += IIf(blnSubstituicao, dblForaDaBase, 0)
        p_objNota.ValorICMSS += fnValor("VALICMSS")
    End Sub

    ''' <summary>The note's supplier (TIPOFC 0), client (1) or carrier (2); Nothing when not registered.</summary>
    Private Function fnConsultaParticipante(ByVal p_intEmpresa As Integer, ByVal p_strTipoFC As String, ByVal p_objCodigo As Object) As basParticipante
        Try
            ' Any TIPOFC other than 0, 1 or 2 returns Nothing, which negEscrituracao treats as an
            ' unregistered participant and so as a blocking critic.
            Select Case p_strTipoFC
                Case "0" : Comando = "Select RAZSOCIAL, CGCCPF, INSCESTAD, ENDERECO, BAIRRO, CIDADE, UF, CEP From TBFOR Where EMPRESA = @EMPRESA And CODFORN = @CODIGO"
                Case "1" : Comando = "Select RAZSOCIAL, CGCCPF, INSCESTAD, ENDERECO, BAIRRO, CIDADE, UF, CEP From TBCLI Where EMPRESA = @EMPRESA And CODCLIENTE = @CODIGO"
                ' The carrier query brings only CGCCPF. A carrier therefore gets a blank name and
                ' address, and ISENTO as its state registration.
                Case "2" : Comando = "Select CGCCPF From TBTRA Where EMPRESA = @EMPRESA And CODTRANSP = @CODIGO"
                Case Else : Return Nothing
            End Select
            ' Only the first matching row is used. No row returns Nothing.
            For Each drwRegistro As DataRow In fnConsulta(New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@CODIGO", p_objCodigo}})
                Return fnParticipante(drwRegistro)
            Next
            Return Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>A participant from a register row: the CNPJ/CPF in digits only, "ISENTO" when it has no
    ''' state registration.</summary>
    Private Function fnParticipante(ByVal p_drwRegistro As DataRow) As basParticipante
        Dim objParticipante As New basParticipante
        ' A column the query did not select reads as "", so the same builder serves rows from
        ' TBPAR, TBFOR, TBCLI and TBTRA.
        Dim fnCampo As Func(Of String, String) = Function(c) If(p_drwRegistro.Table.Columns.Contains(c), p_drwRegistro(c).ToString.Trim, "")
        ' Example: "123.456-7" becomes "1234567".
        objParticipante.CNPJ = New String(fnCampo("CGCCPF").Where(Function(c) Char.IsDigit(c)).ToArray)
        objParticipante.InscEstadual = IIf(fnCampo("INSCESTAD") = "", "ISENTO", fnCampo("INSCESTAD"))
        objParticipante.RazaoSocial = fnCampo("RAZSOCIAL")
        objParticipante.Endereco.Endereco = fnCampo("ENDERECO")
        objParticipante.Endereco.Bairro = fnCampo("BAIRRO")
        objParticipante.Endereco.Municipio = fnCampo("CIDADE")
        objParticipante.Endereco.UF = fnCampo("UF")
        objParticipante.Endereco.CEP = fnCampo("CEP")
        Return objParticipante
    End Function

End Class
