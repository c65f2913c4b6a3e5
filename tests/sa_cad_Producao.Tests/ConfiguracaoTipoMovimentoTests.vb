' Two production screen tests, each driven by a WinForms timer whose ticks run inside the modal
' screen's message loop. The first inserts movement type 620, presses the right arrow in the exit
' type box, picks 620 in the list that opens and checks that the box keeps it. The second sets the
' production settings in Config, types an unknown client in the typing screen, leaves the box and
' asks for a lot. It then checks that the one expected message appeared and that no lot row exists
' for that client. Both set company 1 in Config first.
Imports System.Windows.Forms
Imports BancoDados
Imports sa_cad_Producao

Partial Public Class negProducaoLoteTests

    ''' <summary>Configuração da produção: seta para a direita no tipo de movimento de saída abre a lista dos tipos de saída;
    ''' o tipo escolhido nela fica na caixa depois que a lista fecha.</summary>
    <Fact>
    Public Sub Configuracao_guarda_o_tipo_de_movimento_escolhido_na_lista()
        Configuracao.Config.Empresa = 1
        Dim objDados As New Dados
        ' Inserts movement type 620 so the list has a known entry to find and choose.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM) Values (1, 620, '2', '1', '2', '00', '1', '2', '0', '1', '2')", False)
        objDados.sbFechaBanco()
        Dim strEscolhido As String = Nothing
        Dim lstListas As New List(Of String)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     ' Takes the most recently opened visible form, which is the
                                     ' list while it is open over the configuration.
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     ' Tag marks a form as handled, so a form is acted on by one
                                     ' tick only.
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     frmTela.Tag = "visto"
                                     Select Case frmTela.GetType.Name
                                         Case "frmConfiguracao"
                                             Dim txtTMSaida As Control = frmTela.Controls.Find("txtTMSaida", True)(0)
                                             ' Runs after the tick returns; if the key opens the
                                             ' modal list, this call waits inside it while later
                                             ' ticks handle the list.
                                             frmTela.BeginInvoke(New Action(Sub()
                                                                                txtTMSaida.Focus()
                                                                                ' OnKeyDown is protected; reflection raises KeyDown
                                                                                ' with the right arrow as a key press would.
                                                                                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtTMSaida, {New KeyEventArgs(Keys.Right)})
                                                                                ' Read after the key handling returns, so it holds
                                                                                ' what the list left in the box.
                                                                                strEscolhido = txtTMSaida.Text
                                                                                frmTela.Close()
                                                                            End Sub))
                                         Case "frmPesquisaTipoMovimento"
                                             Dim grdLista As DataGridView = frmTela.Controls.OfType(Of DataGridView).First
                                             lstListas.AddRange(grdLista.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                                             ' Makes the row of 620 current so the accept button
                                             ' returns that type.
                                             grdLista.CurrentCell = grdLista.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "620").Cells(0)
                                             ' Deferred so the accept runs after this tick has
                                             ' returned.
                                             frmTela.BeginInvoke(New Action(AddressOf frmTela.AcceptButton.PerformClick))
                                         Case Else
                                             ' Any other form that appears is closed so the run
                                             ' cannot hang.
                                             frmTela.Close()
                                     End Select
                                 End Sub
        tmrTela.Start()
        Try
            ' Blocks until the configuration screen is closed by the deferred action above.
            negProducaoLote.sbChamarTelaConfiguracao(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try

        Assert.Contains("620", lstListas)
        Assert.Equal("620", strEscolhido)
    End Sub

    ''' <summary>Digitação: a client code that does not exist is cleared when the box is left, so no lot is created for it
    ''' once the product and quantity are typed.</summary>
    <Fact>
    Public Sub Digitacao_nao_cria_lote_para_cliente_inexistente()
        Configuracao.Config.Empresa = 1
        ' The production settings the typing screen uses are set in Config before it opens.
        Configuracao.Config.GLO_ConfiguracaoProducao.Idestoque = "1" : Configuracao.Config.GLO_ConfiguracaoProducao.Idvendedor = "0"
        Configuracao.Config.GLO_ConfiguracaoProducao.Fornecedor = "502" : Configuracao.Config.GLO_ConfiguracaoProducao.Cliente = "501"
        Configuracao.Config.GLO_ConfiguracaoProducao.Cfopentrada = "1949" : Configuracao.Config.GLO_ConfiguracaoProducao.Cfopsaida = "5949"
        Configuracao.Config.GLO_ConfiguracaoProducao.Tpmoventrada = "1" : Configuracao.Config.GLO_ConfiguracaoProducao.Tpmovsaida = "2"
        Dim objCampoTexto As Reflection.FieldInfo = Nothing
        Dim lstMensagens As New List(Of String)
        Dim blnDigitado As Boolean = False
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     ' Mono's message box keeps its text in the field msgbox_text; it is answered with OK.
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' Only message boxes have this field; other forms fall
                                         ' through to the typing-screen handling.
                                         objCampoTexto = frmTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                         If objCampoTexto Is Nothing Then Continue For
                                         lstMensagens.Add(CStr(objCampoTexto.GetValue(frmTela)))
                                         ' The box is answered with its first button.
                                         frmTela.Controls.OfType(Of Button).First.PerformClick()
                                         Return
                                     Next
                                     Dim frmDigitacao As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "frmDigitacao")
                                     If frmDigitacao Is Nothing Then Return
                                     ' The next tick that finds the screen with no box open closes
                                     ' it, after the typing has been done.
                                     If blnDigitado Then frmDigitacao.Close() : Return
                                     ' Set before BeginInvoke so a later tick cannot queue the
                                     ' typing a second time.
                                     blnDigitado = True
                                     frmDigitacao.BeginInvoke(New Action(Sub()
                                                                             Dim txtCliente As Control = frmDigitacao.Controls.Find("txtCliente", True)(0)
                                                                             txtCliente.Text = "98765"
                                                                             ' Raises LostFocus directly, where the unknown code
                                                                             ' is expected to be rejected and cleared, giving the
                                                                             ' one message.
                                                                             GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtCliente, {EventArgs.Empty})
                                                                             frmDigitacao.Controls.Find("txtProduto", True)(0).Text = "PC01"
                                                                             frmDigitacao.Controls.Find("txtQtd", True)(0).Text = "1"
                                                                             ' The lot is requested after leaving the client box;
                                                                             ' the count below shows that no lot was saved for
                                                                             ' 98765.
                                                                             CType(frmDigitacao.Controls.Find("btnCriarLote", True)(0), sa_glo_Componentes.Botao).PerformClick()
                                                                         End Sub))
                                 End Sub
        tmrTela.Start()
        Try
            negProducaoLote.sbChamarTelaDigitacao(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try

        Assert.Equal({"Cliente não encontrado, favor informar um cliente válido."}, lstMensagens.ToArray)
        ' Counted in the database, not on the screen, so a lot saved by any path would show up.
        Assert.Equal(0, CInt(fnValor("Select Count(*) From SATBCAD_PRODUCAO_LOTE Where CODCLIENTE = 98765")))
    End Sub

End Class
