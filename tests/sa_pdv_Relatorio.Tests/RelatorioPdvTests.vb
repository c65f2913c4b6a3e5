' Seeds one database for the whole class, then drives the report forms of sa_pdv_Relatorio through
' their menu entries and checks what they show on screen and what they print. The shared
' constructor points the configuration at the SQL Server provider, a per-run data folder and the
' pt-BR culture, runs the schema update, and inserts four receipts with their items and six cash
' rows for company 1. fnNaTela runs a menu call while a timer hands each newly opened form to the
' test's handler. fnTextoImpresso polls the PDF folder and converts new files to text for the
' assertions. All tests share the seeded data, so rows one test adds stay visible to the tests run
' after it.
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports sa_pdv_Relatorio

''' <summary>
''' The point-of-sale reports of 020 on the SQL Server stand-in (a database of its own, created from database/ and
''' brought up to date by 015 as at the start, which creates the SATBPDV_* tables and the view savw_pdv_CaixaNFCE).
''' Printouts go to the CUPS PDF printer (.ci/printers.sh); the menu call needs the DLLs laid out (.ci/layout).
''' </summary>
Public Class RelatorioPdvTests

    ''' <summary>
    ''' fnTextoImpresso reads this folder and picks files by their last write time.
    ''' </summary>
    Private Const PASTA_PDF As String = "/var/spool/cups-pdf/ANONYMOUS"
    ''' <summary>
    ''' Today as yyyyMMdd, the form that the DATA columns and the query filters take. It is fixed
    ''' once when the class loads, so a run that crosses midnight keeps the earlier day.
    ''' </summary>
    Private Shared ReadOnly strHoje As String = Date.Today.ToString("yyyyMMdd")

    ''' <summary>
    ''' Runs once, before any test uses the class. The order matters: the data folder, provider and
    ''' database must be set before the update runs, and the inserts need the tables that the update
    ''' creates.
    ''' </summary>
    Shared Sub New()
        ' A new GUID folder under the temp path gives each run a data folder of its own.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_pdv_Relatorio.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' DefaultThreadCurrentCulture covers threads created later. The current thread already
        ' exists, so it is set too. pt-BR makes amounts format with a comma, as in 200,00, which
        ' the assertions expect.
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Config.Empresa = 1
        Config.Usuario = "ADMIN"
        ' The schema update comes before the inserts below, which write into the SATBPDV_* tables
        ' it brings up.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, NFEMISS) Values (1, '50', '65')", False)
        ' Seller 5 is the one that receipts 1, 3 and 4 name, and the seller filter in the
        ' detailed-cash test asks for it.
        objDados.sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME, DEPTO) Values (1, 5, 'VENDEDOR CINCO', '')", False)
        ' Receipts: (id, PDV, NFC-e, status, cash id, seller, total, discount); status 3 authorised, 4 cancelled, 9 returned.
        For Each objNota In {New Object() {1, 1, "101", 3, 10, 5, 144.75, 0}, New Object() {2, 2, "102", 3, 10, 0, 55.25, 4.75},
                             New Object() {3, 1, "103", 4, 12, 5, 999, 0}, New Object() {4, 1, "104", 9, 13, 5, 20, 0}}
            ' SEQDOC equals the receipt id, matching the TBDOC row inserted next with SEQ = id.
            ' VALORPRODUTOS is total plus discount, so receipt 2 has 55,25 + 4,75 = 60,00 of
            ' products, the figure behind the 204,75 by-date total.
            objDados.sbExecutaComando("Insert Into SATBPDV_NFCE (EMPRESA, ID, NUMEROPDV, NUMNFCE, TURNO, DATA, HORA, DATAINICIO, HORAINICIO, STATUS, ID_CAIXA, VENDEDOR, TIPOMOVIMENTO, " &
                                      "VALORPRODUTOS, VALORTOTAL, VALORDESCONTO, VALORACRESCIMO, SEQDOC, SERIENFCE, CHAVENFCE, CLIENTE, CARTAOFIDELIDADE, CARTAODESCONTO, OPERADOR, STATUSVERTIS, STATUSCALCES) " &
                                      "Values (1, @ID, @PDV, @NFCE, 1, @DATA, '101500', @DATA, '101500', @STATUS, @CAIXA, @VEND, 50, @TOTAL + @DESC, @TOTAL, @DESC, 0, @ID, '1', '', 0, '', '', 'ADMIN', '', '')",
                                      New Dictionary(Of String, Object) From {{"@ID", objNota(0)}, {"@PDV", objNota(1)}, {"@NFCE", objNota(2)}, {"@DATA", strHoje}, {"@STATUS", objNota(3)},
                                                                              {"@CAIXA", objNota(4)}, {"@VEND", objNota(5)}, {"@TOTAL", objNota(6)}, {"@DESC", objNota(7)}})
            ' One TBDOC row per receipt. The note test later fills in SEQ 2 and expects a new
            ' document tied to it.
            objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, NUMPED) Values (1, @ID, 0)", New Dictionary(Of String, Object) From {{"@ID", objNota(0)}})
            ' Each receipt gets two items of 1,00.
            For intItem = 1 To 2
                objDados.sbExecutaComando("Insert Into SATBPDV_NFCE_ITEM (EMPRESA, ID_NFCE, NUMEROPDV, SEQUENCIA, STATUS, CFOP, CODEQUIV, CODMAT, DESCRICAO, UNIDADE, QTDUNIDADE, QUANTIDADE, " &
                                          "VALORUNITARIO, VALORTOTAL, VALORACRESCIMOS, VALORDESCONTO, VALORFINAL, TIPOPRECO) Values (1, @ID, @PDV, @SEQ, '', '5102', 'P1', 'P1', 'PRODUTO', 'UN', 1, 1, 1, 1, 0, 0, 1, 0)",
                                          New Dictionary(Of String, Object) From {{"@ID", objNota(0)}, {"@PDV", objNota(1)}, {"@SEQ", intItem}})
            Next
        Next
        ' Their payments (each terminal numbers its cash movements: PDV 1 and 2 both have a 10): (cash id, PDV, type, description, value, instalments, NSU, operation, transaction code).
        For Each objPagamento In {New Object() {10, 1, "1", "DINHEIRO", 155.25, 0, "", "D", 1}, New Object() {10, 1, "3", "TROCO", 10.5, 0, "", "C", 3},
                                  New Object() {10, 2, "4", "CARTAO CREDITO", 55.25, 2, "123456", "D", 4}, New Object() {12, 1, "1", "DINHEIRO", 999, 0, "", "D", 1},
                                  New Object() {13, 1, "1", "DINHEIRO", 20, 0, "", "D", 1}, New Object() {14, 1, "1", "SANGRIA", 30.4, 0, "", "C", 900}}
            ' A payment links to a receipt through cash id and PDV together. Receipts 1 and 2 both
            ' use cash id 10, so only the PDV separates their payments. Cash id 14 has no receipt:
            ' its SANGRIA row with code 900 is the withdrawal that leaves 200,00 - 30,40 = 169,60
            ' to carry over.
            objDados.sbExecutaComando("Insert Into SATBPDV_CAIXA (EMPRESA, ID, NUMEROPDV, SEQUENCIAL, TURNO, DATA, HORA, TIPOTRANSACAO, DESCRICAO, VALORTRANSACAO, QTDPARCELAS, NSU, NUMEROCHEQUE, OPERACAO, CODIGOTRANSACAO, " &
                                      "CODIGOADM, CODIGOPLANO, EMPRESADEVOLUCAO, NUMEROPDVDEVOLUCAO, NUMERODEVOLUCAO, REDECARTAO, TIPOTRANSACAOCARTAO, TIPOFINANCIAMENTO, BANCO, AGENCIA, CONTA, DATACHEQUE, ORDEMDEFRETE, OPERADOR, STATUSCALCES, STATUSVERTIS) " &
                                      "Values (1, @ID, @PDV, @CODIGO, 1, @DATA, '101500', @TIPO, @DESCRICAO, @VALOR, @PARCELAS, @NSU, '', @OPERACAO, @CODIGO, '', 0, 0, 0, 0, '', '', '', '', '', '', '', '', 'ADMIN', '', '')",
                                      New Dictionary(Of String, Object) From {{"@ID", objPagamento(0)}, {"@PDV", objPagamento(1)}, {"@DATA", strHoje}, {"@TIPO", objPagamento(2)},
                                                                              {"@DESCRICAO", objPagamento(3)}, {"@VALOR", objPagamento(4)}, {"@PARCELAS", objPagamento(5)},
                                                                              {"@NSU", objPagamento(6)}, {"@OPERACAO", objPagamento(7)}, {"@CODIGO", objPagamento(8)}})
        Next
        ' Committed and closed before any test runs, so each test starts from these rows and opens
        ' its own Dados.
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    ''' <summary>
    ''' Runs p_acao while a timer hands each form that opens meanwhile to p_sbTela (once per form), and accepts the
    ''' print dialog the reports show; returns the type names of the forms seen.
    ''' </summary>
    Private Shared Function fnNaTela(p_acao As Action, p_sbTela As Action(Of Form), Optional p_sbMensagem As Action(Of Form) = Nothing) As List(Of String)
        ' lstTelas collects the type names to return. lstVistas keeps the form objects, so each
        ' open form is handed over once even though every tick sees it again.
        Dim lstTelas As New List(Of String)
        Dim lstVistas As New List(Of Form)
        ' A Windows Forms timer ticks on this thread through its message loop. That lets it act
        ' while p_acao is inside a form that runs its own loop.
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     ' ToList takes a snapshot, because handlers open and close
                                     ' forms, which would change OpenForms during the loop.
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If lstVistas.Contains(frmTela) Then Continue For
                                         lstVistas.Add(frmTela)
                                         lstTelas.Add(frmTela.GetType.FullName)
                                         ' The message handler runs before the accept button is
                                         ' clicked, so the box's text is read while the box is
                                         ' still open.
                                         If p_sbMensagem IsNot Nothing AndAlso frmTela.GetType.Name = "MessageBoxForm" Then p_sbMensagem(frmTela)
                                         ' Forms from outside sa_pdv_Relatorio that have an accept
                                         ' button are accepted at once. Report forms always go to
                                         ' p_sbTela, even when they have an accept button.
                                         If frmTela.AcceptButton IsNot Nothing AndAlso Not frmTela.GetType.FullName.StartsWith("sa_pdv_Relatorio") Then
                                             CType(frmTela.AcceptButton, Button).PerformClick()
                                         Else
                                             Dim frmAberta As Form = frmTela
                                             ' Posted, so that the tick ends and the timer goes on while the form shows what it opens.
                                             frmTela.BeginInvoke(Sub() p_sbTela(frmAberta))
                                         End If
                                     Next
                                 End Sub
        ' The timer starts before p_acao, because p_acao does not return until the forms it opens
        ' are closed.
        tmrTela.Start()
        Try
            p_acao()
        Finally
            ' Stopped and disposed in Finally, so a failing p_acao leaves no timer firing into the
            ' next test.
            tmrTela.Stop()
            tmrTela.Dispose()
        End Try
        Return lstTelas
    End Function

    ''' <summary>The text of the first PDF printed since p_dtmInicio that holds p_strMarca.</summary>
    Private Shared Function fnTextoImpresso(p_dtmInicio As Date, p_strMarca As String) As String
        ' Up to 120 tries, 500 ms apart, about a minute for the PDF to appear. If none does, the
        ' function returns an empty string, and the caller's match then fails.
        For i = 1 To 120
            ' Only files written since p_dtmInicio count. Each is converted in turn until one
            ' holds the mark, so another report printed in the same test is passed over.
            Dim strTexto As String = Directory.GetFiles(PASTA_PDF, "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= p_dtmInicio).
                Select(Function(f) fnTextoDoPdf(f)).FirstOrDefault(Function(t) t.Contains(p_strMarca))
            If strTexto IsNot Nothing Then Return strTexto
            Thread.Sleep(500)
        Next
        Return ""
    End Function

    Private Shared Function fnTextoDoPdf(p_strPdf As String) As String
        ' The text goes to a fresh temp file, which is read back once pdftotext has exited.
        Dim strTexto As String = Path.GetTempFileName()
        ' -layout keeps the horizontal spacing of the columns, which the space-separated patterns
        ' of the column test depend on.
        Process.Start("pdftotext", "-layout """ & p_strPdf & """ """ & strTexto & """").WaitForExit()
        Return File.ReadAllText(strTexto)
    End Function

    ''' <summary>
    ''' Opens the detailed cash report from its menu, counts the grid rows after the default search
    ''' over today, then prints with a page per description.
    ''' </summary>
    <Fact>
    Public Sub Menu_caixa_detalhado_pesquisa_e_imprime_as_transacoes()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        ' Starts at -1, so if the handler never runs, the count assertion fails instead of passing
        ' by chance.
        Dim intLinhas As Integer = -1
        ' One second early, so a PDF stamped within the same second still passes the write-time
        ' filter.
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        Dim lstTelas As List(Of String) = fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_CAIXADETALHADO"),
                                                   Sub(frmTela)
                                                       If frmTela.GetType.FullName <> "sa_pdv_Relatorio.frmCaixaDetalhadoNFCE" Then Exit Sub
                                                       CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                                                       ' Counted right after the search and before
                                                       ' printing, so the count is of the screen's rows
                                                       ' alone.
                                                       intLinhas = CType(frmTela.Controls.Find("grdCaixa", True).First, DataGridView).Rows.Count
                                                       ' The page-break option makes each description close
                                                       ' with its own VALOR TOTAL, which the last assertion
                                                       ' counts.
                                                       CType(frmTela.Controls.Find("chkQuebraPagina", True).First, CheckBox).Checked = True
                                                       CType(frmTela.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                                                       frmTela.Close()
                                                   End Sub)

        Assert.Contains("sa_pdv_Relatorio.frmCaixaDetalhadoNFCE", lstTelas)
        ' The authorised receipts' three payments; the cancelled and the returned receipt stay out.
        Assert.Equal(3, intLinhas)
        ' Sales 155,25 + 55,25 less the change (type 3) 10,50.
        Dim strTexto As String = fnTextoImpresso(dtmInicio, "CAIXA DETALHADO NFCE")
        ' The card's description and its NSU reach the printout.
        Assert.Contains("CARTAO CREDITO", strTexto)
        Assert.Contains("123456", strTexto)
        Assert.Matches("VALOR TROCO\s+10,50", strTexto)
        Assert.Matches("VALOR LÍQUIDO\s+200,00", strTexto)
        ' With a page per description, each description closes with its own total.
        Assert.Equal({"55,25", "155,25", "10,50"}, Text.RegularExpressions.Regex.Matches(strTexto, "VALOR TOTAL\s+(\S+)").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value).ToArray)
    End Sub

    <Fact>
    Public Sub Caixa_detalhado_filtra_devolucoes_vendedor_pdv_e_valor()
        ' Called directly, with no forms, to check the query's filters one at a time.
        Dim objNegocio As New negCaixaDetalhadoNFCE(1, "ADMIN")
        ' Fixes company 1, today's dates, an empty type list and the argument 3, and varies the
        ' PDV range, the value range, returns and the seller. Each row becomes
        ' receipt:description.
        Dim fnNotas = Function(p_strPdvInicial As String, p_strPdvFinal As String, p_strValorInicial As String, p_strValorFinal As String, p_blnDevolucoes As Boolean, p_intVendedor As Integer) _
                          objNegocio.fnConsultaCaixaDetalhadoNFCE(1, p_strPdvInicial, p_strPdvFinal, "", "", strHoje, strHoje, p_strValorInicial, p_strValorFinal,
                                                                  New List(Of Integer), 3, p_blnDevolucoes, p_intVendedor).Select(Function(c) c.Numeronfce & ":" & c.Descricaotransacao).ToArray

        ' With returns included, returned receipt 104 comes in, while cancelled receipt 103 stays
        ' out.
        Assert.Equal({"101:DINHEIRO", "101:TROCO", "102:CARTAO CREDITO", "104:DINHEIRO"}, fnNotas("", "", "", "", True, 0).OrderBy(Function(n) n).ToArray)
        ' Seller 5 without returns leaves only receipt 101: 103 is cancelled and 104 is returned.
        Assert.Equal({"101:DINHEIRO", "101:TROCO"}, fnNotas("", "", "", "", False, 5).OrderBy(Function(n) n).ToArray)
        ' PDV 2 to 2 keeps only receipt 102, the one on terminal 2.
        Assert.Equal({"102:CARTAO CREDITO"}, fnNotas("2", "2", "", "", False, 0))
        ' A range needs both ends: with one, it is left out.
        Assert.Equal({"102:CARTAO CREDITO"}, fnNotas("", "", "50", "100", False, 0))
        ' Only an initial PDV is given, so no PDV filter applies: the three rows of 101 and 102,
        ' as with no range at all.
        Assert.Equal(3, fnNotas("2", "", "", "", False, 0).Length)
        ' A day with no rows gives an empty result rather than an error.
        Assert.Empty(objNegocio.fnConsultaCaixaDetalhadoNFCE(1, "", "", "", "", "20000101", "20000101", "", "", New List(Of Integer), 3, True, 0))
    End Sub

    ''' <summary>A first page filled with detail rows: the totals go to a page of their own rather than below its frame.</summary>
    <Fact>
    Public Sub Caixa_detalhado_de_pagina_cheia_imprime_os_totais()
        ' Uses PDV 3, cash id 20 and a 2020 date, so the rows added to the shared data stay out of
        ' the today-based totals of the other tests.
        Dim objDados As New Dados
        ' A receipt of 02/01/2020 paid in 52 parts of 1,00.
        objDados.sbExecutaComando("Insert Into SATBPDV_NFCE (EMPRESA, ID, NUMEROPDV, NUMNFCE, TURNO, DATA, HORA, DATAINICIO, HORAINICIO, STATUS, ID_CAIXA, VENDEDOR, TIPOMOVIMENTO, " &
                                  "VALORPRODUTOS, VALORTOTAL, VALORDESCONTO, VALORACRESCIMO, SEQDOC, SERIENFCE, CHAVENFCE, CLIENTE, CARTAOFIDELIDADE, CARTAODESCONTO, OPERADOR, STATUSVERTIS, STATUSCALCES) " &
                                  "Values (1, 5, 3, '105', 1, '20200102', '101500', '20200102', '101500', 3, 20, 0, 50, 52, 52, 0, 0, 5, '1', '', 0, '', '', 'ADMIN', '', '')", False)
        ' 52 cash rows of 1,00 fill the first page, so the totals must go onto a page of their
        ' own.
        For intSequencial = 1 To 52
            objDados.sbExecutaComando("Insert Into SATBPDV_CAIXA (EMPRESA, ID, NUMEROPDV, SEQUENCIAL, TURNO, DATA, HORA, TIPOTRANSACAO, DESCRICAO, VALORTRANSACAO, QTDPARCELAS, NSU, NUMEROCHEQUE, OPERACAO, CODIGOTRANSACAO, " &
                                      "CODIGOADM, CODIGOPLANO, EMPRESADEVOLUCAO, NUMEROPDVDEVOLUCAO, NUMERODEVOLUCAO, REDECARTAO, TIPOTRANSACAOCARTAO, TIPOFINANCIAMENTO, BANCO, AGENCIA, CONTA, DATACHEQUE, ORDEMDEFRETE, OPERADOR, STATUSCALCES, STATUSVERTIS) " &
                                      "Values (1, 20, 3, @SEQ, 1, '20200102', '101500', '1', 'DINHEIRO', 1, 0, '', '', 'D', 1, '', 0, 0, 0, 0, '', '', '', '', '', '', '', '', 'ADMIN', '', '')",
                                      New Dictionary(Of String, Object) From {{"@SEQ", intSequencial}})
        Next
        objDados.sbFazCommit()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_CAIXADETALHADO"),
                 Sub(frmTela)
                     If frmTela.GetType.FullName <> "sa_pdv_Relatorio.frmCaixaDetalhadoNFCE" Then Exit Sub
                     ' Both pickers are set to the receipt's day, so the search finds these 52
                     ' rows and none of today's.
                     CType(frmTela.Controls.Find("dtpDataInicial", True).First, DateTimePicker).Value = New Date(2020, 1, 2)
                     CType(frmTela.Controls.Find("dtpDataFinal", True).First, DateTimePicker).Value = New Date(2020, 1, 2)
                     CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                     CType(frmTela.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                     frmTela.Close()
                 End Sub)

        ' 52 × 1,00 = 52,00. Finding the net line shows that the totals page was printed.
        Assert.Matches("VALOR LÍQUIDO\s+52,00", fnTextoImpresso(dtmInicio, "CAIXA DETALHADO NFCE"))
    End Sub

    <Fact>
    Public Sub Menu_movimentacao_de_caixa_totaliza_e_imprime_o_fechamento()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim lstFormas As New List(Of String)
        Dim strLiquido As String = ""
        Dim strATransportar As String = ""
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        ' The filter form comes first, limited to company 1, and its search opens the movement
        ' form that the second case handles.
        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_MOVIMENTACAOCAIXA"),
                 Sub(frmTela)
                     Select Case frmTela.GetType.FullName
                         Case "sa_pdv_Relatorio.frmFiltroCaixas"
                             frmTela.Controls.Find("txtEmpresaInicial", True).First.Text = "1"
                             CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                         Case "sa_pdv_Relatorio.frmMovimentacaoCaixas"
                             CType(frmTela.Controls.Find("btnPesquisarMovimentos", True).First, Button).PerformClick()
                             ' DataBoundItem is read late bound, taking each row's description and
                             ' value as the grid holds them.
                             For Each objLinha As DataGridViewRow In CType(frmTela.Controls.Find("grdMovimentacaoCaixas", True).First, DataGridView).Rows
                                 lstFormas.Add(objLinha.DataBoundItem.Descicao & " " & objLinha.DataBoundItem.Valor)
                             Next
                             ' The two totals are read as the text boxes show them, before
                             ' printing.
                             strLiquido = frmTela.Controls.Find("txtTotalValorLiquido", True).First.Text
                             strATransportar = frmTela.Controls.Find("txtTotalValorATransportar", True).First.Text
                             CType(frmTela.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                             frmTela.Close()
                     End Select
                 End Sub)

        ' Cash is what came in as cash less the change; the withdrawal (sangria) leaves the amount to carry over.
        Assert.Equal({"CARTAO CREDITO 55,25", "Dinheiro 144,75"}, lstFormas.ToArray)
        ' Worked: cash 155,25 - 10,50 = 144,75, and 144,75 + 55,25 on the card = 200,00 net.
        Assert.Equal("200,00", strLiquido)
        ' 200,00 - 30,40 of withdrawal = 169,60 to carry over.
        Assert.Equal("169,60", strATransportar)
        Dim strTexto As String = fnTextoImpresso(dtmInicio, "RELATÓRIO DE CAIXAS")
        ' The printout must also hold the withdrawal 30,40, the cancelled receipt's 999,00,
        ' receipt 2's discount 4,75 and the boxes drawn as text.
        For Each strEsperado In {"CARTAO CREDITO", "144,75", "200,00", "169,60", "30,40", "999,00", "4,75", "|___|___|___| . |___|___|___| , |___|___|"}
            Assert.Contains(strEsperado, strTexto)
        Next
        ' The gross sales are what was paid less the change given back.
        Assert.Matches("Venda Bruta +200,00", strTexto)
    End Sub

    ''' <summary>A cash movement's copy keeps its transaction type and the totals the report prints.</summary>
    <Fact>
    Public Sub Movimentacao_de_caixa_copia_guarda_os_totais()
        ' Each field gets a distinct value, so a field copied into the wrong one would show.
        Dim objCopia As basMovimentacaoCaixa = New basMovimentacaoCaixa With {.Descicao = "Dinheiro", .Valor = "144,75", .TipoTransacao = 1, .TotalLiquido = 200.1, .TotalATransportar = 169.6}.Clone
        ' CStr under pt-BR writes the doubles with a comma, as in 200,1.
        Assert.Equal({"Dinheiro", "144,75", "1", "200,1", "169,6"}, {objCopia.Descicao, objCopia.Valor, CStr(objCopia.TipoTransacao), CStr(objCopia.TotalLiquido), CStr(objCopia.TotalATransportar)})
    End Sub

    ''' <summary>The cash report as text: every line has the header's ten fields, and each of the other totals its description and value.</summary>
    <Fact>
    Public Sub Relatorio_de_caixa_em_texto_escreve_os_outros_totalizadores()
        ' The report and data types are created by name through reflection and used late bound.
        Dim objAssembly As Reflection.Assembly = GetType(negRelatorioRelatorioDeCaixa).Assembly
        Dim objRelatorio As Object = Activator.CreateInstance(objAssembly.GetType("sa_pdv_Relatorio.basRelatorioDeCaixa"))
        For Each strForma In {"Dinheiro", "CARTAO CREDITO"}
            Dim objDado As Object = Activator.CreateInstance(objAssembly.GetType("sa_pdv_Relatorio.basDadosRelatorioDeCaixa"))
            objDado.formaDePagamento = strForma
            objRelatorio.Dados.Add(objDado)
        Next
        ' Dados(1) is the second entry, CARTAO CREDITO, so the totals hang on the last payment
        ' form.
        objRelatorio.Dados(1).outrosTotalizadores.Add(New basMovimentacaoCaixa With {.Descicao = "Sangrias", .Valor = "30,40"})
        objRelatorio.Dados(1).outrosTotalizadores.Add(New basMovimentacaoCaixa With {.Descicao = "Venda Bruta", .Valor = "200,00"})
        Dim strArquivo As String = Path.GetTempFileName()
        ' Invokes the non-public sbGerarTXT with the report, the output path and ';' as separator.
        GetType(negRelatorioRelatorioDeCaixa).GetMethod("sbGerarTXT", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New negRelatorioRelatorioDeCaixa, {objRelatorio, strArquivo, ";"c})

        Dim strLinhas As String() = File.ReadAllLines(strArquivo)
        ' Ten fields means nine separators on every line, the totals lines included.
        Assert.All(strLinhas, Sub(l) Assert.Equal(10, l.Split(";"c).Length))
        ' The first three lines are skipped, leaving the two totals. TrimStart drops the empty
        ' leading fields that pad each total to ten.
        Assert.Equal({"Sangrias;30,40", "Venda Bruta;200,00"}, strLinhas.Skip(3).Select(Function(l) l.TrimStart(";"c)).ToArray)
    End Sub

    <Fact>
    Public Sub Menu_faturamento_pesquisa_e_imprime_os_relatorios()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim lstNotas As New List(Of String)
        Dim strLiquido As String = ""
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_FATURAMENTONFCE"),
                 Sub(frmTela)
                     Select Case frmTela.GetType.FullName
                         Case "sa_pdv_Relatorio.frmFiltros"
                             CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                         Case "sa_pdv_Relatorio.frmFaturamento"
                             CType(frmTela.Controls.Find("btnPesquisarMovimentos", True).First, Button).PerformClick()
                             For Each objLinha As DataGridViewRow In CType(frmTela.Controls.Find("grdFaturamento", True).First, DataGridView).Rows
                                 ' Cells 2 and 3 are read through their formatted values, as the
                                 ' grid shows them.
                                 lstNotas.Add(CStr(objLinha.Cells(2).FormattedValue) & " " & CStr(objLinha.Cells(3).FormattedValue))
                             Next
                             ' Read from the screen before printing, to compare with the printed
                             ' total below.
                             strLiquido = frmTela.Controls.Find("lblTotalLiquido", True).First.Text
                             CType(frmTela.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                             ' The title bar's menu: Imprimir > Relatório Faturamento por Data.
                             CType(CType(frmTela.Controls.Find("Titulo1", True).First, sa_glo_Componentes.Titulo).Menu.Items(0), ToolStripMenuItem).DropDownItems.
                                 Cast(Of ToolStripItem).First(Function(i) i.Text.EndsWith("por Data")).PerformClick()
                             frmTela.Close()
                     End Select
                 End Sub)

        ' The filter's default: active receipts (authorised), NFC-e.
        Assert.Equal({"101 OK", "102 OK"}, lstNotas.ToArray)
        ' 144,75 + 55,25 = 200,00 from the two authorised receipts.
        Assert.Equal("200,00", strLiquido)
        Dim strFaturamento As String = fnTextoImpresso(dtmInicio, "RELATÓRIO FATURAMENTO NFCE")
        Assert.Contains("Total líquido: 200,00", strFaturamento)
        ' The texts placed from a few millimetres off the left edge stand whole inside the page (the PDF's text beyond it is not read).
        Assert.Matches("Filtros:\s+Intervalo de Datas", strFaturamento)
        ' Worked: gross 204,75 is receipt 1's 144,75 plus receipt 2's 60,00 of products, less the
        ' 4,75 discount, giving the 200,00 net.
        Assert.Matches("Total Venda bruta: 204,75\s+Total desconto: 4,75", strFaturamento)
        ' By date: the products' value before discount, 144,75 + 60,00.
        Assert.Matches("TOTAL ARRECADADO\s+204,75", fnTextoImpresso(dtmInicio, "FATURAMENTO POR DATA"))
    End Sub

    <Fact>
    Public Sub Menu_faturamento_gera_a_nota_da_nfce_selecionada()
        Dim objDados As New Dados
        ' The receipt 102's sale document, of client 7 (not the walk-in client), with its item.
        objDados.sbExecutaComando("Update TBDOC Set CODFC = 7, TIPOFC = '1', TPMOV = 50, NOMEFC = 'CLIENTE SETE', OBS = '' Where EMPRESA = 1 And SEQ = 2", False)
        ' The item matches receipt 102's total of 55,25.
        objDados.sbExecutaComando("Insert Into TBDOCIT (EMPRESA, SEQ, ITEM, CODMAT, CODMAT2, DSCMAT, QTDMAT, VALUNIT, VALTOTAL, TPMOV) Values (1, 2, 1, 'P1', 'P1', 'PRODUTO', 1, 55.25, 55.25, 50)", False)
        ' Committed before the menu opens, so the form's note generation reads the client and the
        ' item.
        objDados.sbFazCommit()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim lstMensagens As New List(Of String)

        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_FATURAMENTONFCE"),
                 Sub(frmTela)
                     Select Case frmTela.GetType.FullName
                         Case "sa_pdv_Relatorio.frmFiltros"
                             CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                         Case "sa_pdv_Relatorio.frmFaturamento"
                             CType(frmTela.Controls.Find("btnPesquisarMovimentos", True).First, Button).PerformClick()
                             ' The user clicks the receipt 102 and then Nota.
                             frmTela.GetType.GetMethod("sbCapturar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmTela, {1})
                             CType(frmTela.Controls.Find("btnNota", True).First, Button).PerformClick()
                             frmTela.Close()
                     End Select
                 End Sub,
                 Sub(frmMensagem) lstMensagens.Add(CStr(frmMensagem.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(frmMensagem))))

        ' The note's document: the receipt's item, no taxes (the ICMS was collected through the NFC-e), tied to the receipt's document.
        Dim dtrNota As DataRow = objDados.fnExecutaComando("Select SEQ, CODFC, VALICMS From TBDOC Where EMPRESA = 1 And SEQRELACIONADO = 2").Tables(0).Rows(0)
        ' The new document takes the client from the receipt's document.
        Assert.Equal(7, CInt(dtrNota("CODFC")))
        Assert.Equal(0.0, CDbl(dtrNota("VALICMS")))
        Assert.Equal("102", objDados.fnExecutaComando("Select CODSITTRIB From TBDOCIT Where EMPRESA = 1 And SEQ = " & dtrNota("SEQ").ToString).Tables(0).Rows(0)(0).ToString.Trim)
        ' The text comes from the message box handler, and holds the new document's SEQ.
        Assert.Contains("Documento " & dtrNota("SEQ").ToString & " gerado com sucesso.", lstMensagens)
    End Sub

    ''' <summary>A search that finds no receipt leaves none selected: Nota then builds no document from the receipt of the search before.</summary>
    <Fact>
    Public Sub Menu_faturamento_pesquisa_vazia_nao_gera_nota_da_anterior()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim lstMensagens As New List(Of String)
        ' Counts the appearances of the filter form, so that only one of the searches is changed.
        Dim intPesquisas As Integer = 0

        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_FATURAMENTONFCE"),
                 Sub(frmTela)
                     Select Case frmTela.GetType.FullName
                         Case "sa_pdv_Relatorio.frmFiltros"
                             ' The second search asks for a receipt number that no receipt has.
                             intPesquisas += 1
                             ' Only the second appearance asks for receipt 999.
                             If intPesquisas = 2 Then frmTela.Controls.Find("txtNumeroNota", True).First.Text = "999"
                             CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                         Case "sa_pdv_Relatorio.frmFaturamento"
                             CType(frmTela.Controls.Find("btnPesquisarMovimentos", True).First, Button).PerformClick()
                             CType(frmTela.Controls.Find("btnPesquisarMovimentos", True).First, Button).PerformClick()
                             ' Nota runs after the searches. Under the assertions below, it must
                             ' build no document tied to receipt 1's document.
                             CType(frmTela.Controls.Find("btnNota", True).First, Button).PerformClick()
                             frmTela.Close()
                     End Select
                 End Sub,
                 Sub(frmMensagem) lstMensagens.Add(CStr(frmMensagem.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(frmMensagem))))

        Assert.Contains("Nenhum Produto selecionado.", lstMensagens)
        ' Zero documents tied to SEQ 1 shows that Nota reused no earlier selection.
        Assert.Equal(0, CInt(New Dados().fnExecutaComando("Select Count(*) From TBDOC Where EMPRESA = 1 And SEQRELACIONADO = 1").Tables(0).Rows(0)(0)))
    End Sub

End Class
