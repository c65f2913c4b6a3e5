' Connects the XML NF-e import form's constructor, buttons, menu items, keyboard shortcuts and
' field events to the form's own sb/fn routines, which do the actual work. Most handlers wrap one
' routine call in Try/Catch and report failures through MostraMsg.sbMsgErro with Config.Usuario,
' so an error shows as a message instead of leaving the event. Some handlers share a routine:
' Escape, btSair and the Sair menu all call sbSair, and Alt+L and the simplified NF-e menu both
' call sbLiberarCamposICMSS. The ICMS-ST and total fields copy their edits through
' sbTransferirValorItem or sbTransferirValorTotal only while blnAjusteManualICMSS is True.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Configuracao

Partial Class frmImportarXml
    Inherits System.Windows.Forms.Form

    Private blnTarefaVACFOP As Boolean = False
    ''' <summary>
    ''' Starts False and is only read in this file, by the two LostFocus handlers for the ICMS-ST
    ''' fields; while it stays False, leaving those fields transfers nothing.
    ''' </summary>
    Private blnAjusteManualICMSS As Boolean = False


    ''' <summary>
    ''' InitializeComponent runs first so the controls exist before anything else is set up. The
    ''' company and user are given both to the business objects and to the form fields intEmpresa
    ''' and strUsuario.
    ''' </summary>
    Public Sub New(ByVal p_Empresa As Integer, ByVal p_usuario As String)
        Try
            InitializeComponent()

            Negocio = New NegXmlNfe(p_Empresa, p_usuario)
            objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_Empresa, p_usuario)

            ' ItemSelecionado and OrdenacaoImagem both start at -1 before any grid row is entered
            ' or any column is sorted.
            ItemSelecionado = -1
            OrdenacaoImagem = -1
            intEmpresa = p_Empresa
            strUsuario = p_usuario
            blnXmlOnline = False


        Catch ex As Exception

            ' The exception is rethrown rather than shown, so the code creating the form sees the
            ' failure.
            Throw ex

        End Try

    End Sub

    Private Sub Titulo1_MenuClick(sender As Object, e As EventArgs) Handles Titulo1.MenuClick

        Try

            ' The menu opens just under the title bar, offset from the form's position. For
            ' example, a form at Left 100 and Top 50 with a title 30 pixels tall shows the menu at
            ' (105, 82).
            mnuPrincipal.Show(Left + 5, Top + Titulo1.Height + 2)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImportarNFE.Click
        Try

            sbAbrirXml()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub btRejeitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRejeitar.Click
        Try

            sbRejeitarNfe()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub frmImportarXml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            sbCarregaTela()

        Catch ex As Exception

            ' Load failures are wrapped in a new exception with a context message, and the
            ' original becomes its inner exception.
            MostraMsg.sbMsgErro(New Exception("Erro no carregamento da tela", ex), Config.Usuario)

        End Try

    End Sub

    Private Sub btOutroItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOutroItem.Click
        Try

            sbBuscaProduto()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub frmImportarXml_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try

            ' Escape exits only when no modifier is held. Alt+L and Ctrl+G are separate branches,
            ' so they do what the matching menu items do.
            If e.KeyCode = Keys.Escape And Not e.Shift And Not e.Control And Not e.Alt Then
                sbSair()
            ElseIf e.Alt AndAlso e.KeyCode = Keys.L Then
                sbLiberarCamposICMSS()
            ElseIf e.Control AndAlso e.KeyCode = Keys.G Then            'Control + G
                sbChamaTelaCFOP()
            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub CFOPToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CFOPToolStripMenuItem.Click
        Try

            sbChamaTelaCFOP()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub txTipoMovimento_Click(sender As System.Object, e As System.EventArgs) Handles txTipoMovimento.Click
        ' Selecting all of the text on click means typing replaces the whole code instead of
        ' adding to it.
        Call Globais.sbSelecionaTudo(txTipoMovimento, True)
    End Sub

    Private Sub txTipoMovimento_GotFocus(sender As System.Object, e As System.EventArgs) Handles txTipoMovimento.GotFocus

        Try

            ' Any error while selecting the text is ignored without a message.
            Call Globais.sbSelecionaTudo(txTipoMovimento, True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txTipoMovimento_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txTipoMovimento.KeyDown

        Try

            ' Right arrow with no modifiers opens the movement-type search instead of only moving
            ' the caret.
            If e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then

                sbBuscaTpMov()

            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub txTipoMovimento_Validated(sender As Object, e As System.EventArgs) Handles txTipoMovimento.Validated

        Try

            ' The background is reset to white before each check runs. Validated fires only after
            ' validation succeeds, unlike the LostFocus check used for txComprador.
            txTipoMovimento.BackColor = Drawing.Color.White
            sbVerificaTipoMovimento()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub txComprador_Click(sender As System.Object, e As System.EventArgs) Handles txComprador.Click

        Try

            Call Globais.sbSelecionaTudo(txComprador, True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txComprador_GotFocus(sender As System.Object, e As System.EventArgs) Handles txComprador.GotFocus
        Try

            Call Globais.sbSelecionaTudo(txComprador, True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txComprador_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txComprador.KeyDown
        Try

            ' Enter moves on to btLeitura, and Right arrow opens the buyer search. Both require
            ' that no modifier is held.
            If e.KeyCode = Keys.Enter And Not e.Alt And Not e.Control And Not e.Shift Then

                btLeitura.Focus()

            ElseIf e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then

                sbBuscaComprador()

            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub txComprador_LostFocus(sender As System.Object, e As System.EventArgs) Handles txComprador.LostFocus

        Try

            ' This runs on every loss of focus, so the buyer is checked again each time the field
            ' is left.
            txComprador.BackColor = Drawing.Color.White
            sbVerificaComprador()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub cbCFOPItem_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbCFOPItem.KeyPress
        Try

            ' The character returned by fnSoValor replaces the typed key. Errors here are ignored
            ' without a message.
            e.KeyChar = Globais.fnSoValor(cbCFOPItem, e.KeyChar, False, 2, False)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cbCFOPItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbCFOPItem.Validating
        Try

            ' The combo's SelectedIndex is passed as it is, so it is -1 when nothing is selected.
            ' e.Cancel is never set, so focus always leaves the field.
            sbAlterarCFOPSelecionado(cbCFOPItem.SelectedIndex)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub cbProdAssocItem_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cbProdAssocItem.KeyDown
        Try

            If e.KeyCode = Keys.Enter And Not e.Control And Not e.Alt And Not e.Shift Then

                ' Enter sends focus back to the items grid, and Right arrow opens the product
                ' search.
                Call sbFocoNaGrid()

            ElseIf e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then

                sbBuscaProduto()

            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub cbProdAssocItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbProdAssocItem.Validating
        Try

            ' Same pattern as the CFOP combo: the chosen index, possibly -1, goes to
            ' sbAlterarItemSelecionado.
            sbAlterarItemSelecionado(cbProdAssocItem.SelectedIndex)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdItens_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdItens.CellEnter
        Try

            ' Each time a cell is entered, its row index is passed on, so moving between rows
            ' keeps the detail fields tied to the current row.
            sbSelecionaItem(e.RowIndex)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub grdItens_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles grdItens.KeyDown
        Try

            If e.KeyCode = Keys.Enter And Not e.Control And Not e.Alt And Not e.Shift Then

                ' SuppressKeyPress stops the grid's default Enter handling, so the current row
                ' stays where it is while focus moves to the item's fields.
                sbFocoNoItem()
                e.SuppressKeyPress = True

            ElseIf e.KeyCode = Keys.C And e.Control And Not e.Alt And Not e.Shift Then
            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub cbCSTPISItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbCSTPISItem.Validating
        Try

            ' The PIS and COFINS combos follow the same pattern, each passing its SelectedIndex to
            ' its own routine.
            sbAlterarCSTPisSelecionado(cbCSTPISItem.SelectedIndex)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub cbCSTCofinsItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbCSTCofinsItem.Validating
        Try

            sbAlterarCSTCofinsSelecionado(cbCSTCofinsItem.SelectedIndex)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    Private Sub btLiberarXml_Click(sender As System.Object, e As System.EventArgs) Handles btLiberarXml.Click

        Try

            sbConfirmarXml()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btLeitura_Click(sender As System.Object, e As System.EventArgs) Handles btLeitura.Click

        Try

            sbImportarCodigoDebarras()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btDuplicatas_Click(sender As System.Object, e As System.EventArgs) Handles btDuplicatas.Click

        Try

            sbMostraTelaDuplicatas()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub grdItens_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdItens.ColumnHeaderMouseClick
        Try

            ' The whole mouse event is passed so the routine can read which column header was
            ' clicked.
            sbOrdenarPorImagem(e)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btSair_Click(sender As System.Object, e As System.EventArgs) Handles btSair.Click

        Try

            sbSair()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btConciliacao_Click(sender As System.Object, e As System.EventArgs) Handles btConciliacao.Click
        Try

            ' The False argument is passed unchanged to fnMostraTelaConciliacao, and its return
            ' value is discarded.
            Call fnMostraTelaConciliacao(False)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub btBuscaPedidos_Click(sender As System.Object, e As System.EventArgs) Handles btBuscaPedidos.Click

        Try

            ' Called with -1 from the button.
            Call sbMostraTelaBuscaPedidos(-1)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btnObservacao_Click(sender As System.Object, e As System.EventArgs) Handles btnObservacao.Click
        Try

            sbMostraTelaObservacoes()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub btnAdicionaCFOP_Click(sender As System.Object, e As System.EventArgs) Handles btnAdicionaCFOP.Click
        Try

            Call sbAdicionarCFOP()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves five money fields: the item and total ICMS-ST base and value, and the
    ''' invoice total.
    ''' </summary>
    Private Sub sbSoValorComSeparador_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txBaseICMSSItem.KeyPress, txBaseICMSSTotal.KeyPress, txValorICMSSItem.KeyPress, txValorICMSSTotal.KeyPress, txValorTotalNota.KeyPress
        Try
            ' The key is converted to its character code for fnSoValorComSeparador, which also
            ' receives a comma as the separator. The returned code is converted back with ChrW to
            ' replace the typed character.
            e.KeyChar = ChrW(Globais.fnSoValorComSeparador(sender, AscW(e.KeyChar), ","c))

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub sbSoValor_KeyPress(sender As Object, evt As KeyPressEventArgs) Handles txCSTItem.KeyPress

        Try

            ' The CST item field uses fnSoValor with arguments that differ from those used by the
            ' CFOP combo.
            evt.KeyChar = Globais.fnSoValor(sender, evt.KeyChar, True, False)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' The three item fields share one handler, so leaving any of them copies the item values, but
    ''' only after manual ICMS-ST adjustment has been enabled.
    ''' </summary>
    Private Sub sbAjusteICMSSItem_LostFocus(sender As Object, e As System.EventArgs) Handles txValorICMSSItem.LostFocus, txBaseICMSSItem.LostFocus, txCSTItem.LostFocus
        Try

            If blnAjusteManualICMSS Then sbTransferirValorItem()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' The three total fields follow the same rule and go through sbTransferirValorTotal.
    ''' </summary>
    Private Sub sbAjusteICMSSTotal_LostFocus(sender As Object, e As System.EventArgs) Handles txValorICMSSTotal.LostFocus, txBaseICMSSTotal.LostFocus, txValorTotalNota.LostFocus
        Try

            If blnAjusteManualICMSS Then sbTransferirValorTotal()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub NFeSimplificadoToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NFeSimplificadoToolStripMenuItem1.Click
        Try

            ' Does the same as the Alt+L shortcut.
            sbLiberarCamposICMSS()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub SairToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem1.Click
        Try

            ' Does the same as Escape and btSair.
            sbSair()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub btnCFOP_Click(sender As Object, e As EventArgs)

    End Sub
End Class
