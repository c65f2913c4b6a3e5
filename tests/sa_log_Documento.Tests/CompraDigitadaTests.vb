' Drives the note-entry screen and the entry-return screen end to end, with a WinForms timer
' playing the user. Every 300 ms it takes the topmost visible form and acts on it by type name: it
' types into boxes, sends keys or clicks buttons. intPasso counts the ticks spent on each main
' screen, so each tick takes the next step, and it is reset before the return screen opens.
' intCompra carries the purchase's SEQ from the first screen's checks into the second. Forms
' already answered are marked through Tag, so later ticks skip them until they close.
Imports BancoDados
Imports Configuracao
Imports sa_log_Documento

Partial Public Class DocumentoTests

    ''' <summary>Compra digitada na tela de digitação de notas (fornecedor, tipo de movimento de entrada, CFOP e o produto
    ''' capturado na pesquisa) e faturada; depois devolvida pela devolução de entrada (MNUDOC_DEVOLUCAOENT). A compra fica do
    ''' fornecedor (TIPOFC 0), com o seu tipo de movimento nos itens e lançada hoje, no relatório de compras do 013; a
    ''' devolução, com o CFOP de devolução de compra e o tipo de saída que a lista oferece, é gravada ligada a ela, e o
    ''' estoque que a compra pôs volta a sair.</summary>
    <Fact>
    Public Sub Compra_digitada_na_entrada_de_notas_e_devolvida()
        ' The supplier and the customer share one tax number. Both movement types (630 for the
        ' purchase, 640 with DEVOLUCAO 'SIM') and both CFOPs must exist before the screens look
        ' them up. Item 000050 starts with 10 in stock, so the purchase (11) and the return (back
        ' to 10) can each be checked.
        Dim objDados As New Dados
        For Each strComando As String In {"Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CGCCPF, UF) Values (1, 31, 'DISTRIBUIDORA DA COMPRA', '98765432100', 'SP')",
                                          "Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, UF, CGCCPF) Values (1, 11, 'F', 'DISTRIBUIDORA DA COMPRA', 'SP', '98765432100')",
                                          "Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, DEVOLUCAO) Values (1, 630, '1', '0', '1', 'NAO')",
                                          "Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, DEVOLUCAO) Values (1, 640, '2', '1', '1', 'SIM')",
                                          "Insert Into TBNOP (EMPRESA, CODIGO, DESCRICAO) Values (1, '1102', 'COMPRA PARA COMERCIALIZACAO')",
                                          "Insert Into TBNOP (EMPRESA, CODIGO, DESCRICAO) Values (1, '5202', 'DEVOLUCAO DE COMPRA')",
                                          "Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PRCITEM, QTDITATU) Values (1, '000050', 'ARRUELA', 'UN', '01', '0', 2, 10)",
                                          "Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, VALOR, DISPON, CODREF) Values (1, '000050', '000050', 'ARRUELA', 'UN', '01', 1, 1, 2, 0, '')"}
            objDados.sbExecutaComando(strComando, False)
        Next
        ' These are shared static settings. They are set before any screen opens.
        Config.Empresa = 1 : Config.Usuario = "TESTE"

        ' O usuário digita a caixa e sai dela.
        Dim sbDigita = Sub(frmTela As Form, strNome As String, strTexto As String)
                           ' Find searches nested containers too, and (0) throws if the name is
                           ' missing. The new text is pushed through each data binding so the
                           ' bound source holds it. OnValidated is then raised by reflection,
                           ' because setting Text alone does not raise the validation events that
                           ' leaving the box would.
                           Dim ctlCaixa As Control = frmTela.Controls.Find(strNome, True)(0)
                           ctlCaixa.Text = strTexto
                           For Each objLigacao As Binding In ctlCaixa.DataBindings
                               objLigacao.WriteValue()
                           Next
                           GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctlCaixa, {EventArgs.Empty})
                       End Sub
        ' intCompra stays 0 until the purchase has been read back, and the return screen reads it
        ' only at its first tick. intPerguntas counts the CFOP prompts, and lstMensagens collects
        ' the text of every message box.
        Dim intCompra As Integer = 0
        Dim intPasso As Integer = 0
        Dim intPerguntas As Integer = 0
        Dim lstMensagens As New List(Of String)
        ' A WinForms timer ticks on the UI thread. Its handler therefore runs inside the modal
        ' loop of whichever screen is open and can touch that screen's controls directly.
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     ' The last visible form in OpenForms is taken to be the one
                                     ' on top. A non-empty Tag means the form was answered on an
                                     ' earlier tick.
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     Dim fnBotao = Function(strNome As String) CType(frmTela.Controls.Find(strNome, True)(0), Button)
                                     Select Case frmTela.GetType.Name
                                         Case "frmImportacao"
                                             ' Tick 1 fills the supplier, the movement type and
                                             ' the CFOP, then opens the product search. Tick 2
                                             ' clicks btnIncluir, tick 3 clicks btnFaturar, and
                                             ' any later tick closes the screen. Ticks count only
                                             ' while this form is on top, so the dialogs in
                                             ' between do not advance the step.
                                             intPasso += 1
                                             If intPasso = 1 Then
                                                 sbDigita(frmTela, "txtFornecedor", "31")
                                                 sbDigita(frmTela, "txtTipoMov", "630")
                                                 sbDigita(frmTela, "txtCFOP", "1102")
                                                 ' Seta para a direita no código do item: a pesquisa de produtos.
                                                 Dim txtItem As Control = frmTela.Controls.Find("txtItemCodigo", True)(0)
                                                 ' The key press is queued with BeginInvoke. The
                                                 ' search screen it opens then runs its modal loop
                                                 ' after this tick handler has returned, not nested
                                                 ' inside it.
                                                 frmTela.BeginInvoke(New Action(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtItem, {New KeyEventArgs(Keys.Right)})))
                                             ElseIf intPasso <= 3 Then
                                                 frmTela.BeginInvoke(New Action(AddressOf fnBotao(If(intPasso = 2, "btnIncluir", "btnFaturar")).PerformClick))
                                             Else
                                                 frmTela.BeginInvoke(New Action(AddressOf frmTela.Close))
                                             End If
                                         Case "frmDevolucao"
                                             ' Tick 1 puts the purchase's SEQ in txtSEQ and
                                             ' searches. Tick 2 selects every item found, tick 3
                                             ' opens the list of return movement types, and tick 4
                                             ' confirms. Any later tick closes the screen.
                                             intPasso += 1
                                             If intPasso = 1 Then
                                                 sbDigita(frmTela, "txtSEQ", CStr(intCompra))
                                                 frmTela.BeginInvoke(New Action(AddressOf fnBotao("btnPesquisar").PerformClick))
                                             ElseIf intPasso = 2 Then
                                                 frmTela.BeginInvoke(New Action(AddressOf fnBotao("btnSelecionarTodosItens").PerformClick))
                                             ElseIf intPasso = 3 Then
                                                 ' Seta para a direita: a lista dos tipos de movimento de devolução.
                                                 Dim txtTpMov As Control = frmTela.Controls.Find("txtTpMovDevolucao", True)(0)
                                                 frmTela.BeginInvoke(New Action(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtTpMov, {New KeyEventArgs(Keys.Right)})))
                                             ElseIf intPasso = 4 Then
                                                 frmTela.BeginInvoke(New Action(AddressOf fnBotao("btnConfirmar").PerformClick))
                                             Else
                                                 frmTela.BeginInvoke(New Action(AddressOf frmTela.Close))
                                             End If
                                         ' The list is accepted through its AcceptButton, so
                                         ' whatever entry it offers is taken.
                                         Case "frmCapturaLista"
                                             frmTela.Tag = "visto"
                                             frmTela.BeginInvoke(New Action(AddressOf frmTela.AcceptButton.PerformClick))
                                         Case "frmConsulta", "frmCredito"
                                             ' A pesquisa de produtos (o produto na primeira linha) e as parcelas (à vista).
                                             frmTela.Tag = "visto"
                                             ' frmCredito is answered with the first button among
                                             ' its direct controls; frmConsulta is answered with
                                             ' btnCapturar.
                                             frmTela.BeginInvoke(New Action(AddressOf If(frmTela.GetType.Name = "frmCredito", frmTela.Controls.OfType(Of Button).First, fnBotao("btnCapturar")).PerformClick))
                                         Case Else
                                             frmTela.Tag = "visto"
                                             ' Any other form is either a prompt with a text box
                                             ' or a message box. It is marked first, so it is
                                             ' handled only once.
                                             If frmTela.Controls.OfType(Of TextBox).Any Then
                                                 ' O CFOP da devolução (sbMsgPrompt).
                                                 ' Só a primeira pergunta: um CFOP recusado volta a ser pedido, e a segunda sai vazia.
                                                 intPerguntas += 1
                                                 ' Setting DialogResult closes the modal prompt with
                                                 ' OK. Return here so the message-box path below does
                                                 ' not also run on this form.
                                                 frmTela.Controls.OfType(Of TextBox).First.Text = If(intPerguntas = 1, "5202", "")
                                                 frmTela.DialogResult = DialogResult.OK
                                                 Return
                                             End If
                                             ' Caixas de mensagem: repete o CFOP para os outros itens e não põe observação.
                                             Dim strTexto As String = String.Join(" ", frmTela.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                                                     Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(frmTela))))
                                             lstMensagens.Add(strTexto)
                                             Dim lstBotoes As List(Of Button) = frmTela.Controls.OfType(Of Button).ToList
                                             ' A text containing "repetir" gets Yes and anything
                                             ' else gets No. A box with neither button gets its
                                             ' first button, and a box with no buttons is closed.
                                             Dim btnResposta As Button = lstBotoes.FirstOrDefault(Function(b) b.Text = If(strTexto.Contains("repetir"), "Yes", "No"))
                                             If btnResposta Is Nothing Then btnResposta = lstBotoes.FirstOrDefault
                                             If btnResposta Is Nothing Then frmTela.Close() Else btnResposta.PerformClick()
                                     End Select
                                 End Sub
        ' The timer must run before the screen opens, since sbAbreTelaDigitacaoImportacao returns
        ' only after the timer has closed the screen.
        tmrTela.Start()
        Try
            negDocumento.sbAbreTelaDigitacaoImportacao(1, "TESTE")
            ' The purchase is found by movement type 630 alone. It must therefore be the only such
            ' document of company 1 in the database the class shares.
            Dim objCompra As DataRow = New Dados().fnExecutaComando("Select SEQ, TIPOFC, CODFC From TBDOC Where EMPRESA = 1 And TPMOV = 630").Tables(0).Rows(0)
            intCompra = CInt(objCompra("SEQ"))
            ' TIPOFC 0 with code 31 means the document belongs to the supplier. The value is
            ' trimmed in case it comes back padded.
            Assert.Equal("0|31", CStr(objCompra("TIPOFC")).Trim & "|" & CInt(objCompra("CODFC")))
            ' The first item row must carry the material picked in the search and the header's
            ' movement type, 630.
            Assert.Equal("000050|630", String.Join("|", New Dados().fnExecutaComando("Select CODMAT2, TPMOV From TBDOCIT Where EMPRESA = 1 And SEQ = " & intCompra).Tables(0).Rows(0).ItemArray.Select(Function(v) CStr(v).Trim)))
            Dim strHoje As String = Format(Now, "yyyyMMdd")
            ' The two dates read back from the purchase must both be today's date.
            Assert.Equal(strHoje & "|" & strHoje, CStr(fnValor("Select DTATDOC From TBDOC Where EMPRESA = 1 And SEQ = " & intCompra)).Trim & "|" & CStr(fnValor("Select DTESDOC From TBDOC Where EMPRESA = 1 And SEQ = " & intCompra)).Trim)
            ' The purchase report for today, filtered on type 630, must list exactly one entry,
            ' supplier 31. Single fails on zero entries or on several.
            Assert.Equal(31, New sa_ger_Relatorios.negRelatorioPorCompra().fnConsulta01("10", 1, strHoje, strHoje, "630").Single.Codigo)
            ' The purchase raised the stock from 10 to 11.
            Assert.Equal(11.0, CDbl(fnValor("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM = '000050'")))
            ' The return screen restarts at step 1 on the same counter.
            intPasso = 0
            negDocumento.sbAbreTelaDevolucao(1, "TESTE", True)
        Finally
            ' Stopping in Finally keeps a failed screen from leaving the timer clicking into the
            ' forms of later tests.
            tmrTela.Stop()
        End Try

        Assert.Contains(lstMensagens, Function(m) m.Contains("Devolução realizada com sucesso"))
        ' The return is found through SEQRELACIONADO, which points at the purchase.
        Dim objDevolucao As DataRow = New Dados().fnExecutaComando("Select TPMOV, TIPOFC, CODFC From TBDOC Where EMPRESA = 1 And SEQRELACIONADO = " & intCompra).Tables(0).Rows(0)
        ' It is saved under type 640 for TIPOFC 1, code 11: the customer that shares the
        ' supplier's tax number.
        Assert.Equal("640|1|11", CInt(objDevolucao("TPMOV")) & "|" & CStr(objDevolucao("TIPOFC")).Trim & "|" & CInt(objDevolucao("CODFC")))
        ' The return took back out what the purchase put in, so the stock is 10 again.
        Assert.Equal(10.0, CDbl(fnValor("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM = '000050'")))
    End Sub

End Class
