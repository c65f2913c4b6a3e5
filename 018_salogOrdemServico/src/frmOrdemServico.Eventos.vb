' Handles the events of the service-order form and the routines they call. Toolbar buttons, the
' title-bar menu and Ctrl-key shortcuts all lead to the same helper routines, and the
' blnExecutando flag keeps include and alter from running twice at once. sbCarregarTela fills the
' combo lists and switches the form between creation and editing according to strModo; in editing
' it loads the order named by strIdOrdem through objNegocio. Lookup fields open a search on the
' Right arrow key and are checked again when they lose focus. sbGerarDoc asks objNegocio to
' generate documents and copies the resulting numbers back into objOrdemServico before reloading
' the screen.
Imports sa_glo_Componentes
Imports sa_glo_Componentes.Botao
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes.MostraMsg
Imports sa_log_AtendimentoCliente.frmAtendimentoCliente
Imports sa_seg_Seguranca.Seguranca
Imports Configuracao

Partial Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the context menu just under the title bar, 5 pixels in from the form's left edge and 2
    ''' pixels below the title height, so it follows the form wherever it has been moved.
    ''' </summary>
    Private Sub Titulo_MenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Titulo.MenuClick
        Try
            mnuPrincipal.Show(Me.Left + 5, Me.Top + Titulo.Height + 2)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnIncluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncluir.Click
        Try
            If Not blnExecutando Then
                blnExecutando = True
                fnIncluirOS()
                blnExecutando = False
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
            blnExecutando = False
        End Try
    End Sub

    ''' <summary>
    ''' Payment is checked for the current order before the history screen opens. If
    ''' sbVerificaPagamento raises an exception, the history screen is not shown and only the error
    ''' message appears.
    ''' </summary>
    Private Sub btnHistorico_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHistorico.Click
        Try
            objNegocio.sbVerificaPagamento(objOrdemServico.Idordemservico)
            sbChamaTelaHistorico()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' sbCarregarTela wraps any failure as "Erro ao carregar tela." with the real exception inside,
    ''' and that wrapped error is reported here.
    ''' </summary>
    Private Sub frmOrdemServico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnInformacao_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInformacao.Click
        Try
            sbChamaTelaInformacao(strModo)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The "SIM"/"NAO" value of alterarOS is checked against the selected status before any save.
    ''' With "SIM", the status FINALIZADA COM PENDENCIA is refused. With "NAO", FINALIZADA is
    ''' refused. Every other combination goes on to the guarded save.
    ''' </summary>
    Private Sub btnAlterar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAlterar.Click
        Try
            'Verificar se pode alterar OS
            If alterarOS = "SIM" And cmbStatus.SelectedItem = "FINALIZADA COM PENDENCIA" Then
                MostraMsg.sbMsgOk("Status OS: FINALIZADA COM PENDENCIA, todos os itens estão sendo utilizados, será preciso desmarcar pelo menos um item", "Ordem de Serviço", ImagemMsg.Alerta, Botao.BotaoOk)
            Else

                'Verificar se pode alterar OS
                If alterarOS = "NAO" And cmbStatus.SelectedItem = "FINALIZADA" Then
                    MostraMsg.sbMsgOk("Status OS: FINALIZADA, todos os itens precisam ser marcados como utilizados", "Ordem de Serviço", ImagemMsg.Alerta, Botao.BotaoOk)
                Else
                    If Not blnExecutando Then
                        blnExecutando = True
                        sbAlterarOS()
                        blnExecutando = False
                        ' The client code is locked only after sbAlterarOS returns without an
                        ' exception; if it throws, the field keeps its state.
                        txtCodigoCliente.Enabled = False
                    End If
                End If
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
            blnExecutando = False
        End Try
    End Sub

    Private Sub frmOrdemServico_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape with no modifier keys leads to sbSair, which may ask for confirmation instead
            ' of closing at once.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then sbSair()

            ' Each shortcut first checks that its button is enabled, so a key cannot run an action
            ' the current mode has turned off. Ctrl+A goes through the click handler so it gets
            ' the same status checks and re-entry guard as the button.
            If e.KeyCode = Keys.A And e.Control = True And btnAlterar.Enabled = True Then btnAlterar_Click(btnAlterar, EventArgs.Empty)

            If e.KeyCode = Keys.I And e.Control = True And btnIncluir.Enabled = True Then fnIncluirOS()

            If e.KeyCode = Keys.M And e.Control = True And btnInformacao.Enabled = True Then sbChamaTelaInformacao(strModo)

            If e.KeyCode = Keys.H And e.Control = True And btnHistorico.Enabled = True Then btnHistorico_Click(btnHistorico, EventArgs.Empty)

            If e.KeyCode = Keys.E And e.Control = True And btnImpressao.Enabled = True Then sbImprimirEntrada()

            If e.KeyCode = Keys.S And e.Control = True And btnImpressaoSaida.Enabled = True Then sbImprimirSaida()

            If e.KeyCode = Keys.L And e.Control = True And btnLimpar.Enabled = True Then sbLimpar()

            If e.KeyCode = Keys.T And e.Control = True And btnItens.Enabled = True Then sbChamaTelaItens(cmbStatus.SelectedItem)

            ' Enter moves focus to the next control as if Tab were pressed. Handled is set to True
            ' so the Enter key itself is not processed further.
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                SendKeys.Send("{TAB}")
                e.Handled = True
            End If

            ' The security screen opens on Ctrl+K for any status except FINALIZADA.
            If e.KeyCode = Keys.K And e.Control = True And cmbStatus.SelectedItem.ToString() <> "FINALIZADA" Then sbChamaTelaSeguranca()

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Right arrow opens the client lookup. The attendant and technician fields below use the
    ''' same key for their own lookups.
    ''' </summary>
    Private Sub txtCodigoCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodigoCliente.KeyDown
        Try
            If e.KeyCode = Keys.Right Then sbCarregarCliente()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtAtendente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAtendente.KeyDown
        Try
            If e.KeyCode = Keys.Right Then sbCarregaAtendente()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub TxtVendedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVendedor.KeyDown
        Try
            If e.KeyCode = Keys.Right Then sbCarregaVendedor()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' One shared handler selects all the text when any of these boxes gets focus, so typing
    ''' replaces the old value.
    ''' </summary>
    Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodigoCliente.GotFocus, txtNSerie.GotFocus, txtCodigo.GotFocus, txtDescricao.GotFocus, txtExtra.GotFocus, txtRetorno.GotFocus, txtVendedor.GotFocus, txtAtendente.GotFocus
        Try
            Globais.sbSelecionaTudo(sender)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Any exception while checking the client is shown as "Cliente Não Encontrado" rather than
    ''' through the general error dialog, so every failure in sbConsultaCliente looks like a missing
    ''' client.
    ''' </summary>
    Private Sub txtCodigoCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodigoCliente.LostFocus
        Try
            sbConsultaCliente()
        Catch ex As Exception
            MostraMsg.sbMsgOk("Cliente Não Encontrado", "Ordem de Serviço", ImagemMsg.Alerta, BotaoOk)
        End Try
    End Sub

    ''' <summary>
    ''' As with the client field, any failure in sbConsultaAtendente is reported as an attendant not
    ''' found.
    ''' </summary>
    Private Sub txtAtendente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAtendente.LostFocus
        Try
            sbConsultaAtendente()
        Catch ex As Exception
            MostraMsg.sbMsgOk("Atendente Não Encontrado", "Ordem de Serviço", ImagemMsg.Alerta, BotaoOk)
        End Try
    End Sub

    ''' <summary>
    ''' The txtVendedor field is reported to the user as a technician ("Técnico") when the lookup
    ''' fails.
    ''' </summary>
    Private Sub txtVendedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVendedor.LostFocus
        Try
            sbConsultaVendedor()
        Catch ex As Exception
            MostraMsg.sbMsgOk("Técnico Não Encontrado", "Ordem de Serviço", ImagemMsg.Alerta, BotaoOk)
        End Try
    End Sub

    Private Sub cmbRetorno_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRetorno.SelectedIndexChanged
        Try
            ' Index 0 is "NAO" and index 1 is "SIM", in the order sbCarregarTela adds them. "NAO"
            ' hides the return-order label and field, and "SIM" shows the field and enables it.
            ' Exceptions here are swallowed without a message.
            If cmbRetorno.SelectedIndex = 0 Then
                lbOS.Visible = False
                txtRetorno.Visible = False
            Else
                lbOS.Visible = True
                txtRetorno.Visible = True
                txtRetorno.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtRetorno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRetorno.KeyDown
        Try
            ' The value returned by the consultation screen in negordemServico is written straight
            ' into the return-order field.
            If e.KeyCode = Keys.Right Then txtRetorno.Text = negordemServico.fnChamarTelaConsulta(Config.Empresa, Config.Usuario, True)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnItens_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnItens.Click
        Try
            ' The items screen opens only once a client code has been entered, and it receives the
            ' current status text.
            If txtCodigoCliente.Text <> "" Then
                sbChamaTelaItens(cmbStatus.SelectedItem.ToString())
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnGeraDoc_Click(sender As Object, e As EventArgs) Handles btnGeraDoc.Click
        Try
            sbGerarDoc()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnConsultaPag_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Copies the two document sequences and the two order numbers that objNegocio produced back
    ''' into the form's order, then stamps it with the selected status. The success message and
    ''' reload come only if at least one sequence is non-zero. For example, SeqDocComercio 0 with
    ''' SeqDocServico 15 counts as success, while both 0 shows nothing.
    ''' </summary>
    Public Sub sbGerarDoc()
        Try
            If objNegocio.fnGerarPedido(objOrdemServico) Then
                objOrdemServico.SeqDocComercio = objNegocio.objOrdemServico.SeqDocComercio
                objOrdemServico.SeqDocServico = objNegocio.objOrdemServico.SeqDocServico
                objOrdemServico.NumPedComercio = objNegocio.objOrdemServico.NumPedComercio
                objOrdemServico.NumPedServico = objNegocio.objOrdemServico.NumPedServico
                objOrdemServico.Status = cmbStatus.SelectedItem.ToString()
                If objOrdemServico.SeqDocComercio <> 0 OrElse objOrdemServico.SeqDocServico <> 0 Then
                    sbMsgOk("Documento gerado com sucesso.", "Ordem de Serviço", ImagemMsg.Informacao, BotaoOk)
                    sbCarregarTela()
                    ' These two buttons are disabled after sbCarregarTela because the reload in
                    ' editing mode turns btnItens back on. This keeps documents and items from
                    ' being generated or changed again.
                    btnGeraDoc.Enabled = False
                    btnItens.Enabled = False
                End If
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub sbCarregarTela()
        Try
            '
            'Configurações da tela
            '
            Titulo.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)
            ' Slot 1 of the title shows the executable's file version from the line above, slot 2
            ' shows the operator, and the company comes from Config.
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.Empresa

            ' The lists are cleared before being refilled, so calling this routine again (as
            ' sbGerarDoc does) does not duplicate entries.
            cmbCategoria.Items.Clear()
            cmbLacre.Items.Clear()
            cmbRetorno.Items.Clear()
            cmbStatus.Items.Clear()
            cmbSerie.Items.Clear()
            ' With OficinaSelecionada "SIM" the category list has four workshop categories;
            ' otherwise it has seven. Both start on the first entry.
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                cmbCategoria.Items.Add("PREDITIVA")
                cmbCategoria.Items.Add("CORRETIVA")
                cmbCategoria.Items.Add("PREVENTIVA")
                cmbCategoria.Items.Add("SOCORRO MECÂNICO")
                cmbCategoria.SelectedIndex = 0
            Else
                cmbCategoria.Items.Add("AVULSO")
                cmbCategoria.Items.Add("CONTRATO")
                cmbCategoria.Items.Add("FORA DA GARANTIA")
                cmbCategoria.Items.Add("GARANTIA")
                cmbCategoria.Items.Add("GARANTIA DO FABRICANTE")
                cmbCategoria.Items.Add("LOCACAO")
                cmbCategoria.Items.Add("PARCERIA")
                cmbCategoria.SelectedIndex = 0
            End If

            ' The order matters: sbPreencheOsRetorno selects index 1 to mean "SIM". Selecting
            ' index 0 right after the Clear raises SelectedIndexChanged, which hides the
            ' return-order field.
            cmbRetorno.Items.Add("NAO")
            cmbRetorno.Items.Add("SIM")
            cmbRetorno.SelectedIndex = 0

            cmbLacre.Items.Add("REGULAR")
            cmbLacre.Items.Add("IRREGULAR")
            cmbLacre.Items.Add("SEM LACRE")

            cmbSerie.Items.Add("REGULAR")
            cmbSerie.Items.Add("IRREGULAR")
            cmbSerie.Items.Add("SEM SERIE")
            ' In workshop mode the seal and serial combos start on index 2, "SEM LACRE" and "SEM
            ' SERIE"; otherwise they start on "REGULAR".
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                cmbLacre.SelectedIndex = 2
                cmbSerie.SelectedIndex = 2
            Else
                cmbLacre.SelectedIndex = 0
                cmbSerie.SelectedIndex = 0
            End If

            dtpDataCriacao.Value = Now
            '
            'Configurações para tela de cadastramento
            'Configurações para tela de alterar
            '
            If strModo = "CADASTRAR" Then
                ' In creation mode, PENDENTE is the only status offered. Printing, items, alter
                ' and history are off, and include is on. In mnuPrincipal, item 0 is on and items
                ' 1, 3 and 4 are off, the reverse of editing mode; item 2 is left unchanged.
                cmbStatus.Items.Add("PENDENTE")
                cmbStatus.SelectedIndex = 0
                cmbStatus.Enabled = True
                txtCodigoCliente.Enabled = True
                txtPrevisao.Enabled = True
                txtPrevisao.Text = objOrdemServico.PrevisaoEntrega
                btnImpressaoSaida.Enabled = False
                mnuImprimeSaida.Enabled = False
                btnImpressao.Enabled = False
                mnuImprimeEntrada.Enabled = False
                btnItens.Enabled = False
                menuItem.Enabled = False
                btnIncluir.Enabled = True
                menuIncluir.Enabled = True
                btnAlterar.Enabled = False
                menuAlterar.Enabled = False
                mnuPrincipal.Items(0).Enabled = True
                mnuPrincipal.Items(1).Enabled = False
                mnuPrincipal.Items(3).Enabled = False
                mnuPrincipal.Items(4).Enabled = False
                btnHistorico.Enabled = False
                dtpDataCriacao.Enabled = True
                cmbCategoria.Enabled = True
                cmbRetorno.Enabled = True
                ' The cost-center field can be edited only when Config.IN_ElroroIntegrado is
                ' "SIM".
                If Config.IN_ElroroIntegrado = "SIM" Then
                    txtCCusto.Enabled = True
                Else
                    txtCCusto.Enabled = False
                End If
                ' Workshop mode forces the seal and serial to their "SEM" entries and locks them,
                ' together with btnInfoIpem and btnImpressaoIpem. Otherwise all four seal and
                ' serial inputs stay editable.
                If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                    btnInfoIpem.Enabled = False
                    btnImpressaoIpem.Enabled = False
                    cmbLacre.SelectedItem = "SEM LACRE"
                    cmbSerie.SelectedItem = "SEM SERIE"
                    cmbLacre.Enabled = False
                    cmbSerie.Enabled = False
                    txtNLacre.Enabled = False
                    txtNSerie.Enabled = False
                Else
                    cmbLacre.Enabled = True
                    cmbSerie.Enabled = True
                    txtNSerie.Enabled = True
                    txtNLacre.Enabled = True
                End If
                txtVendedor.Enabled = False
                btnGeraDoc.Enabled = False
                ' sbLimpar runs last in creation mode, after the combos and buttons have been set.
                sbLimpar()
            Else
                '
                'Caso a tela seja de alteração de um OS
                '
                dtpDataCriacao.Enabled = False
                ' In editing mode, include is off and entry printing, alter, history and items are
                ' on. Exit printing stays off here.
                btnIncluir.Enabled = False
                btnImpressaoSaida.Enabled = False
                mnuImprimeSaida.Enabled = False
                btnImpressao.Enabled = True
                mnuImprimeEntrada.Enabled = True
                btnAlterar.Enabled = True
                btnHistorico.Enabled = True
                btnItens.Enabled = True
                menuItem.Enabled = True
                txtCodigo.Text = strIdOrdem
                Dim CCustoInNumOS As String = ""

                ' CInt raises an exception if strIdOrdem is not numeric, and the Catch below
                ' reports that as a load error.
                objOrdemServico.Idordemservico = CInt(strIdOrdem)

                ' Only the first result of the search by code is used. An empty result raises an
                ' index exception, which is wrapped as a load error.
                objOrdemServicoCompleta = objNegocio.fnConsultaOS("Codigo da O.S.", strIdOrdem)(0)
                If Config.IN_ElroroIntegrado = "SIM" Then
                    ' The cost-center description is looked up only when the integration setting
                    ' is "SIM"; otherwise it stays an empty string.
                    CCustoInNumOS = objNegCentroCusto.fnConsultaTipo3(CStr(objOrdemServicoCompleta.CCusto))(0).Descricao
                End If
                ' The origin-order field is shown, read-only, only when OSorigem is non-zero; a
                ' value of 0 hides it.
                If objOrdemServicoCompleta.OSorigem <> 0 Then
                    lblOSorigem.Visible = True
                    txtOSorigem.Visible = True
                    txtOSorigem.Enabled = False
                    txtOSorigem.Text = CStr(objOrdemServicoCompleta.OSorigem)
                Else
                    lblOSorigem.Visible = False
                    txtOSorigem.Visible = False
                    txtOSorigem.Enabled = False
                End If
                lblNomeCCusto.Enabled = False
                ' The cost-center label is cut to 28 characters. A 40-character description shows
                ' its first 28, a 28-character one shows whole, and an empty one leaves the label
                ' blank.
                If CCustoInNumOS.Length >= 28 Then
                    lblNomeCCusto.Text = CCustoInNumOS.Substring(0, 28)
                Else
                    lblNomeCCusto.Text = CCustoInNumOS
                End If

                txtPrevisao.Text = objOrdemServicoCompleta.PrevisaoEntrega
                txtPrevisao.Enabled = False
                txtCodigoCliente.Enabled = False
                ' Editing mode offers the full status list. PENDENTE at index 0 is selected before
                ' sbPreencherCampos fills the form from the loaded record.
                cmbStatus.Items.Add("PENDENTE")
                cmbStatus.Items.Add("EM AVALIACAO")
                cmbStatus.Items.Add("AGUARDANDO APROVACAO")
                cmbStatus.Items.Add("ORCAMENTO APROVADO")
                cmbStatus.Items.Add("ORCAMENTO CANCELADO")
                cmbStatus.Items.Add("EM ANDAMENTO")
                cmbStatus.Items.Add("PENDENTE DE PECAS")
                cmbStatus.Items.Add("ENVIAR ORCAMENTO")
                cmbStatus.Items.Add("CANCELADA")
                cmbStatus.Items.Add("FINALIZADA")
                mnuPrincipal.Items(0).Enabled = False
                mnuPrincipal.Items(1).Enabled = True
                mnuPrincipal.Items(3).Enabled = True
                mnuPrincipal.Items(4).Enabled = True
                cmbStatus.SelectedIndex = 0
                cmbCategoria.Enabled = False
                cmbRetorno.Enabled = False
                cmbLacre.Enabled = False
                txtNSerie.Enabled = False
                txtNLacre.Enabled = False
                txtAtendente.Enabled = False
                sbPreencherCampos(objOrdemServicoCompleta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when the return-order field is empty. Otherwise it loads that order, copies its
    ''' fields into the form and resets the form to create a new return order. The only status
    ''' offered is EM AVALIACAO, include is on, and alter, printing and history are off.
    ''' </summary>
    Public Sub sbPreencheOsRetorno()
        Try
            Dim strOs As String = txtRetorno.Text
            If strOs <> "" Then
                Dim objOSRetorno As List(Of basOrdemServicoCompleta) = objNegocio.fnConsultaOS("Codigo da O.S.", strOs)
                If objOSRetorno.Count > 0 Then
                    sbPreencherCampos(objOSRetorno.Item(0))
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("EM AVALIACAO")
                    cmbStatus.SelectedIndex = 0
                    btnImpressao.Enabled = False
                    mnuImprimeEntrada.Enabled = False
                    btnImpressaoSaida.Enabled = False
                    mnuImprimeSaida.Enabled = False
                    btnIncluir.Enabled = True
                    btnAlterar.Enabled = False
                    mnuPrincipal.Items(0).Enabled = True
                    mnuPrincipal.Items(1).Enabled = False
                    btnHistorico.Enabled = False
                    txtRetorno.Visible = True
                    lbOS.Visible = True
                    ' Index 1 is "SIM", and the change event this raises shows and enables the
                    ' return-order field as well.
                    cmbRetorno.SelectedIndex = 1
                    txtDescricao.Enabled = True
                    txtExtra.Enabled = True
                    ' The typed order code is written back as the last step, after the field
                    ' copying and combo changes above have run.
                    txtRetorno.Text = strOs
                Else
                    ' When no order matches, the field is cleared and gets focus again so another
                    ' code can be entered.
                    sbMsgOk("O.S não encontrada.", "ORDEM SERVIÇO", ImagemMsg.Alerta, BotaoOk)
                    txtRetorno.Text = ""
                    txtRetorno.Focus()
                End If
            End If
        Catch ex As Exception
            ' Rethrows the same exception unchanged so the caller reports it.
            Throw
        End Try
    End Sub
    Private Sub sbSair()
        Try
            ' Confirmation is asked only when an attendant or client has been entered and the
            ' status is not FINALIZADA. For example, a filled client with status EM ANDAMENTO
            ' prompts first, while status FINALIZADA or an empty form closes at once.
            If txtAtendente.Text <> "" Or txtCodigoCliente.Text <> "" Then
                If cmbStatus.SelectedItem.ToString() <> "FINALIZADA" Then
                    If sbMsgOkCancel("Deseja Realmente sair da Ordem de Serviço..", "ORDEM SERVIÇO", ImagemMsg.Alerta, Botao.BotaoOk) = MsgBoxResult.Ok Then
                        Me.Close()
                    End If
                Else
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao sair da tela.", ex)
        End Try
    End Sub
End Class
