' Event wiring and confirmation logic for a form that imports NF-e XML files. Almost every control
' handler forwards to a routine defined elsewhere in the partial class and reports any error
' through MostraMsg.sbMsgErro with Config.Usuario. The workflow runs: choose a buyer and a
' movement type, read the XML through the barcode dialog, adjust items, CFOP, PIS/COFINS and
' totals in the grid and boxes, then confirm. Confirmation writes movement type, entry date and
' observations into oPedidoCompra, optionally reconciles it against objListaPedidosConcilia, and
' then creates the purchase order through Negocio. The handlers share form state set in the
' constructor and by the other routines, including Negocio, oPedidoCompra, objTipoMovimento, the
' reconciliation lists and blnAjusteManualICMSS.
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Xml.XPath
Imports BancoDados.TabelasBanco
Imports Configuracao
Imports PedidoCompra
Imports sa_cad_Empresa.TabelasEmpresa
Imports sa_cad_fornecedor.TabelaFornecedor
Imports sa_cad_Produto.TabelasProduto
Imports sa_cad_TipoMovimento.tabelasTipoMovimento
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_seg_Seguranca.Seguranca
Imports XmlNFe.EnvNfeTypeInNfEvento.infEvento.detEvento
Imports XmlNFe.NfeTypeInNFe
Imports XmlNFe.NfeTypeInNFe.infNFe
Imports XmlNFe.NfeTypeInNFe.infNFe.det
Imports XmlNFe.XmlApp.MovimentoTabela

Partial Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

#Region "Load"

    ''' <summary>
    ''' InitializeComponent has to run first so the designer controls exist before any other code
    ''' touches them. The three business objects (NegXmlNfe, negTipoMovimento, NegCalculo) are all
    ''' bound to the same company and user passed in by the caller.
    ''' </summary>
    Public Sub New(p_Empresa As Integer, p_usuario As String)
        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            Negocio = New NegXmlNfe(p_Empresa, p_usuario)
            objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_Empresa, p_usuario)

            ' Both start at -1, a value no grid row or column index can take, so nothing counts as
            ' chosen until the grid reports a selection or a header click.
            ItemSelecionado = -1
            OrdenacaoImagem = -1
            auxTxValorPISTotal = 0
            auxTxValorCofinsTotal = 0
            objNegCalculo = New Calculo.NegCalculo(p_Empresa, p_usuario)

            ' Adicione qualquer inicialização após a chamada InitializeComponent().
            intEmpresa = p_Empresa
            strUsuario = p_usuario
        Catch ex As Exception
            ' A failure during construction goes back to the code that creates the form, so no
            ' half-built form is shown.
            Throw ex
        End Try
    End Sub

#End Region

#Region "Importar Xml"
    Private Sub btImportar_Click(sender As System.Object, e As System.EventArgs) Handles btImportarNFE.Click
        Try
            ' The Import button goes through sbAbrirXml. The barcode path further down uses
            ' sbImportarCodigoDebarras instead.
            sbAbrirXml()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Rejeitar XML"

    Private Sub btRejeitar_Click(sender As System.Object, e As System.EventArgs) Handles btRejeitar.Click
        Try
            sbRejeitarNfe()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Carregar Tela"

    Private Sub frmImportarXml_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            ' A load failure is wrapped in a screen-load message, and the original exception is
            ' kept as the inner exception for the log.
            sbCarregaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(New Exception("Erro no carregamento da tela", ex), Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Trocar Produto"

    Private Sub btOutroItem_Click(sender As System.Object, e As System.EventArgs) Handles btOutroItem.Click
        Try
            sbBuscaProduto()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Teclas de atalho da tela"

    Private Sub frmImportarXml_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Every branch tests all three modifier flags, so only a bare Esc closes the form and
            ' only Alt+L alone (no Shift or Ctrl) calls sbLiberarCamposICMSS. Any other
            ' combination does nothing.
            If e.KeyCode = Keys.Escape And Not e.Shift And Not e.Control And Not e.Alt Then
                sbSair()
            ElseIf e.KeyCode = Keys.L And Not e.Shift And Not e.Control And e.Alt Then
                sbLiberarCamposICMSS()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Tipo Movimento "

    Private Sub txTipoMovimento_Click(sender As System.Object, e As System.EventArgs) Handles txTipoMovimento.Click
        ' Click and GotFocus both select the whole code, so typing replaces it instead of
        ' appending to it.
        sbSelecionaTudo(txTipoMovimento, True)
    End Sub

    Private Sub txTipoMovimento_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txTipoMovimento.GotFocus
        ' Errors while selecting text on focus are dropped silently and never reach the user.
        Try
            sbSelecionaTudo(txTipoMovimento, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txTipoMovimento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txTipoMovimento.KeyDown
        Try
            ' A bare Right arrow opens the movement-type search in place of moving the caret.
            If e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then
                sbBuscaTpMov()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txTipoMovimento_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txTipoMovimento.Validated
        Try
            ' The highlight is reset before the check. sbConfirmarXml later requires
            ' objTipoMovimento to hold at least one entry, and it uses entry 0.
            txTipoMovimento.BackColor = Color.White
            sbVerificaTipoMovimento()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Comprador "

    Private Sub txComprador_Click(sender As System.Object, e As System.EventArgs) Handles txComprador.Click
        Try
            sbSelecionaTudo(txComprador, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txComprador_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txComprador.GotFocus
        Try
            sbSelecionaTudo(txComprador, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A bare Enter moves focus to btLeitura, so the operator goes straight from the buyer to the
    ''' barcode read. A bare Right arrow opens the buyer search instead.
    ''' </summary>
    Private Sub txComprador_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txComprador.KeyDown
        Try
            If e.KeyCode = Keys.Enter And Not e.Alt And Not e.Control And Not e.Shift Then
                btLeitura.Focus()
            ElseIf e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then
                sbBuscaComprador()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The buyer is checked on LostFocus, whereas the movement type is checked on Validated. This
    ''' one fires whenever focus leaves the box, even if validation is skipped.
    ''' </summary>
    Private Sub txComprador_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txComprador.LostFocus
        Try
            txComprador.BackColor = Color.White
            sbVerificaComprador()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Alterar CFOP Item"

    Private Sub cbCFOPItem_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbCFOPItem.KeyPress
        Try
            ' Each typed character is filtered through fnSoValor, and the character it returns
            ' replaces the one typed. Filter errors are ignored, so the key keeps whatever value
            ' it had.
            e.KeyChar = fnSoValor(cbCFOPItem, e.KeyChar, False, 2, False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cbCFOPItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbCFOPItem.Validating
        Try
            'Automatiza o calculo
            sbAlterarCFOPSelecionado(cbCFOPItem.SelectedIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Alterar Produto Item"

    Private Sub cbProdAssocItem_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cbProdAssocItem.KeyDown
        Try
            ' A bare Enter hands focus back to the items grid, and a bare Right arrow opens the
            ' product search.
            If e.KeyCode = Keys.Enter And Not e.Control And Not e.Alt And Not e.Shift Then
                sbFocoNaGrid()
            ElseIf e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then
                sbBuscaProduto()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub cbProdAssocItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbProdAssocItem.Validating
        Try
            sbAlterarItemSelecionado(cbProdAssocItem.SelectedIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Que item foi selecionado"

    Private Sub grdItens_CellEnter(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdItens.CellEnter
        Try
            ' CellEnter fires on every change of current cell, including moves between columns of
            ' the same row, so sbSelecionaItem can receive the same row index several times in a
            ' row.
            sbSelecionaItem(e.RowIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Foco na Grid"

    Private Sub grdItens_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles grdItens.KeyDown
        Try
            If e.KeyCode = Keys.Enter And Not e.Control And Not e.Alt And Not e.Shift Then
                sbFocoNoItem()
                ' Suppressing the key stops the DataGridView's default Enter behaviour of moving
                ' to the next row. That move would fire CellEnter for another item and change the
                ' selection before sbFocoNoItem's focus took effect.
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.C And e.Control And Not e.Alt And Not e.Shift Then
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "ALterar Dados Pis item"


    Private Sub cbCSTPISItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbCSTPISItem.Validating
        Try
            'Automatiza o calculo
            sbAlterarCSTPisSelecionado(cbCSTPISItem.SelectedIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub cbCSTCofinsItem_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbCSTCofinsItem.Validating
        Try
            'Automatiza o calculo
            sbAlterarCSTCofinsSelecionado(cbCSTCofinsItem.SelectedIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Confirmação de XML importado"

    Private Sub btLiberarXml_Click(sender As System.Object, e As System.EventArgs) Handles btLiberarXml.Click
        Try
            sbConfirmarXml()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Botão de leitura"

    Private Sub btLeitura_Click(sender As System.Object, e As System.EventArgs) Handles btLeitura.Click
        Try
            ' The barcode button starts the import that needs a buyer to be filled in first.
            sbImportarCodigoDebarras()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Informações 'DuplicaTI'"

    Private Sub btDuplicatas_Click(sender As System.Object, e As System.EventArgs) Handles btDuplicatas.Click
        Try
            ' This can be opened at any time. sbConfirmarXml also opens it on every confirmation.
            sbMostraTelaDuplicatas()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Ordenação por imagem Grid"

    Private Sub grdItens_ColumnHeaderMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdItens.ColumnHeaderMouseClick
        Try
            ' The event args carry the clicked column index and mouse data. The sort state itself
            ' lives in OrdenacaoImagem.
            sbOrdenarPorImagem(e)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Sair"

    Private Sub btSair_Click(sender As System.Object, e As System.EventArgs) Handles btSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Conciliação XML com pedido"

    Private Sub btConciliacao_Click(sender As System.Object, e As System.EventArgs) Handles btConciliacao.Click
        Try
            ' Opened by hand, the reconciliation screen gets False. sbConfirmarXml calls it with
            ' True and uses the Boolean it returns to decide whether the order is created.
            fnMostraTelaConciliacao(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Pedido de Compra"

    Private Sub btBuscaPedidos_Click(sender As System.Object, e As System.EventArgs) Handles btBuscaPedidos.Click
        Try
            ' -1 is passed here, where the other callers may pass a specific value.
            sbMostraTelaBuscaPedidos(-1)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Tela Observações"

    Private Sub btnObservacao_Click(sender As System.Object, e As System.EventArgs) Handles btnObservacao.Click
        Try
            sbMostraTelaObservacoes()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Adicionar CFOP"

    Private Sub btnAdicionaCFOP_Click(sender As System.Object, e As System.EventArgs) Handles btnAdicionaCFOP.Click
        Try
            sbAdicionarCFOP()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Ajuste inserção manual"

#Region "Entrada de números"

    ''' <summary>
    ''' The same numeric boxes are handled by three KeyPress handlers: this one, sbSoValor_KeyPress
    ''' and txsTrataEntradaValor_KeyPress. Each one sees the KeyChar left by whichever ran before
    ''' it, so changing one filter affects the others.
    ''' </summary>
    Private Sub sbSoValorComSeparador_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txBaseIcmsTotal.KeyPress, txBaseIPITotal.KeyPress, txValorCofinsTotal.KeyPress, txValorPISTotal.KeyPress, txValorIPITotal.KeyPress, txValorICMSSTotal.KeyPress, txBaseICMSSTotal.KeyPress, txValICMSTotal.KeyPress, txAliquotaCofinsItem.KeyPress, txAliquotaPISItem.KeyPress, txValorCofinsItem.KeyPress, txBaseCofinsItem.KeyPress, txValorPISItem.KeyPress, txBasePISItem.KeyPress, txAliquotaIPIItem.KeyPress, txValorIPIItem.KeyPress, txBaseIPIItem.KeyPress, txValorICMSSItem.KeyPress, txBaseICMSSItem.KeyPress, txValorICMSItem.KeyPress, txBaseICMSItem.KeyPress, txAliquotaIcmsItem.KeyPress, txValorTotalItem.KeyPress, txValUnitItem.KeyPress, txValorTotalNota.KeyPress, txAcrescimo.KeyPress, txDesconto.KeyPress, txSeguro.KeyPress, txFrete.KeyPress, txValDescPecit.KeyPress
        Try
            ' The character is turned into its code, filtered with a comma as the decimal
            ' separator, and turned back into a character.
            e.KeyChar = ChrW(fnSoValorComSeparador(sender, AscW(e.KeyChar), ","c))
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' txCSTItem is in this list but not in the separator handler above, so the CST box only passes
    ''' through fnSoValor.
    ''' </summary>
    Private Sub sbSoValor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txBaseIcmsTotal.KeyPress, txBaseIPITotal.KeyPress, txValorCofinsTotal.KeyPress, txValorPISTotal.KeyPress, txValorIPITotal.KeyPress, txValorICMSSTotal.KeyPress, txBaseICMSSTotal.KeyPress, txValICMSTotal.KeyPress, txAliquotaCofinsItem.KeyPress, txAliquotaPISItem.KeyPress, txValorCofinsItem.KeyPress, txBaseCofinsItem.KeyPress, txValorPISItem.KeyPress, txBasePISItem.KeyPress, txAliquotaIPIItem.KeyPress, txValorIPIItem.KeyPress, txBaseIPIItem.KeyPress, txValorICMSSItem.KeyPress, txBaseICMSSItem.KeyPress, txValorICMSItem.KeyPress, txBaseICMSItem.KeyPress, txAliquotaIcmsItem.KeyPress, txCSTItem.KeyPress, txValorTotalItem.KeyPress, txValUnitItem.KeyPress, txValorTotalNota.KeyPress, txAcrescimo.KeyPress, txDesconto.KeyPress, txSeguro.KeyPress, txFrete.KeyPress, txValDescPecit.KeyPress
        Try
            e.KeyChar = fnSoValor(sender, e.KeyChar, True, False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Perda Foco"

    Private Sub sbAjusteICMSSItem_LostFocus(sender As Object, e As System.EventArgs) Handles txBaseICMSSItem.LostFocus, txCSTItem.LostFocus, txValorICMSSItem.LostFocus
        Try
            ' This acts only while blnAjusteManualICMSS is True; otherwise leaving these boxes
            ' changes nothing here. txBaseICMSSItem and txValorICMSSItem also trigger
            ' sbAjusteItem_LostFocus, so both routines run when focus leaves them.
            If blnAjusteManualICMSS Then
                sbTransferirValorItem()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub sbAjusteNota_LostFocus(sender As Object, e As System.EventArgs) Handles txAcrescimo.LostFocus, txBaseIcmsTotal.LostFocus, txBaseIPITotal.LostFocus, txBaseICMSSTotal.LostFocus, txDesconto.LostFocus, txFrete.LostFocus, txSeguro.LostFocus, txValorCofinsTotal.LostFocus, txValorICMSSTotal.LostFocus, txValorIPITotal.LostFocus, txValorPISTotal.LostFocus, txValorTotalNota.LostFocus, txValICMSTotal.LostFocus
        Try
            ' With items in the grid, the typed note totals are pushed into the note data. With an
            ' empty grid there is no imported note, so the screen is cleared and the note fields
            ' are locked again.
            If Me.grdItens.RowCount > 0 Then
                sbTransferirValoresNota()
            Else
                sbLimparTela()
                sbBloquearAlteracaoValoresNota()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub sbAjusteItem_LostFocus(sender As Object, e As System.EventArgs) Handles txAliquotaCofinsItem.LostFocus, txAliquotaPISItem.LostFocus, txAliquotaIPIItem.LostFocus, txAliquotaIcmsItem.LostFocus, txValorCofinsItem.LostFocus, txValorPISItem.LostFocus, txValorIPIItem.LostFocus, txValorICMSItem.LostFocus, txValUnitItem.LostFocus, txValorTotalItem.LostFocus, txBaseCofinsItem.LostFocus, txBasePISItem.LostFocus, txBaseIPIItem.LostFocus, txBaseICMSItem.LostFocus, txValDescPecit.LostFocus, txValorICMSSItem.LostFocus, txBaseICMSSItem.LostFocus
        Try
            ' This is the same rule for item boxes: push the values when rows exist, otherwise
            ' clear the screen and lock the item fields.
            If Me.grdItens.RowCount > 0 Then
                sbTransferirValoresItem()
            Else
                sbLimparTela()
                sbBloquearAlteracaoValoresItens()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Finaliza Entrada Valor"

    Private Sub txsTrataEntradaValor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txBaseIcmsTotal.KeyPress, txBaseIPITotal.KeyPress, txValorCofinsTotal.KeyPress, txValorPISTotal.KeyPress, txValorIPITotal.KeyPress, txValorICMSSTotal.KeyPress, txBaseICMSSTotal.KeyPress, txValICMSTotal.KeyPress, txAliquotaCofinsItem.KeyPress, txAliquotaPISItem.KeyPress, txValorCofinsItem.KeyPress, txBaseCofinsItem.KeyPress, txValorPISItem.KeyPress, txBasePISItem.KeyPress, txAliquotaIPIItem.KeyPress, txValorIPIItem.KeyPress, txBaseIPIItem.KeyPress, txValorICMSSItem.KeyPress, txBaseICMSSItem.KeyPress, txValorICMSItem.KeyPress, txBaseICMSItem.KeyPress, txAliquotaIcmsItem.KeyPress, txValorTotalItem.KeyPress, txValUnitItem.KeyPress, txValorTotalNota.KeyPress, txAcrescimo.KeyPress, txDesconto.KeyPress, txSeguro.KeyPress, txFrete.KeyPress, txValDescPecit.KeyPress
        Try
            ' fnTrataEntradaValor receives both the event args and the box that raised them, cast
            ' to TextBox.
            e = fnTrataEntradaValor(e, DirectCast(sender, TextBox))
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    Private Sub btnCalcular_Click(sender As System.Object, e As System.EventArgs) Handles btnCalcular.Click
        Try
            ' This recalculates the imported values on demand, separately from the automatic
            ' recalculation done by the CFOP and CST handlers.
            sbCalculaXml()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#End Region

#Region "Funções"

#Region " Importação Código "

    Private Sub sbImportarCodigoDebarras()
        Try

            ' Two checks must pass before the dialog opens: the buyer code must not be blank, and
            ' fnBuscaNomeComprador must return a non-blank name for it. Either failure only shows
            ' an alert.
            If txComprador.Text.Trim <> "" Then
                'Verificar tipo de movimento
                If Negocio.fnBuscaNomeComprador(txComprador.Text.Trim).Trim <> "" Then
                    'Buscar o caminho do xml gerado pelo leitor de código de barra
                    Dim frmCodigoBarras As New frmCodigoBarra(Config.Empresa, Config.Usuario)

                    ' ShowDialog blocks until the barcode form closes, so CaminhoNFe is final when
                    ' it is read.
                    frmCodigoBarras.ShowDialog()

                    ' The path is copied before Dispose so it does not depend on the form after
                    ' disposal.
                    Dim strCaminho As String = frmCodigoBarras.CaminhoNFe
                    frmCodigoBarras.Dispose()

                    ' A blank path means no file came back from the dialog, and the import is
                    ' skipped without any message.
                    If strCaminho.Trim <> "" Then
                        ' Online validation is switched on right before sbImportarXML, so every
                        ' barcode import runs with it enabled.
                        Negocio.sbValidaXmlOnline(True)

                        sbImportarXML(strCaminho)
                    End If
                Else
                    'Mostrar mensagem do comprador
                    MostraMsg.sbMsgOk("Comprador não encontrado.", "Importador de NF-e", ImagemMsg.Alerta)
                End If
            Else
                'Mostrar mensagem do comprador
                MostraMsg.sbMsgOk("Informar o comprador para importação.", "Importador de NF-e", ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            ' The underlying error is kept as the inner exception, and the click handler shows it
            ' to the user.
            Throw New Exception("Erro ao importar o Xml via código de barras.", ex)
        Finally
            ' The wait message is closed on every exit from this routine, including the alert-only
            ' paths and exceptions.
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

#End Region

#Region " Confirmar Importação XML "
    'Usado para confirmar a importação de XML
    Private Sub sbConfirmarXml()
        Try
            ' Without a loaded oPedidoCompra the routine ends with no message. The checks that
            ' follow run in order, and each failure shows its own alert.
            If oPedidoCompra IsNot Nothing Then
                'Verificando se o tipo de movimento foi informado
                If txTipoMovimento.Text.Trim <> "" Then
                    If objTipoMovimento.Count > 0 Then
                        'Verificando se todos os itens foram associados
                        If fnVerificaItens() And sbVerificaAbatimento() Then
                            Dim intPedidoVinculadoNfe As Integer = 0
                            Dim strRetorno As String

                            ' Only the first entry of objTipoMovimento supplies the movement code.
                            oPedidoCompra.Pedido.Tpmov = objTipoMovimento(0).Codigo

                            ' The entry date is stored as eight digits: a four-digit year, a
                            ' two-digit month and a two-digit day. Month 3 and day 5, for example,
                            ' become "03" and "05" after the year.
                            oPedidoCompra.Pedido.Dtent = Format(dpDataEntrada.Value.Year, "0000") & Format(dpDataEntrada.Value.Month, "00") & Format(dpDataEntrada.Value.Day, "00")
                            ' The note observation is padded with spaces, or cut, to exactly 200
                            ' characters, and the order observation is appended after it. A
                            ' 12-character note gets 188 spaces, so the order text always starts
                            ' at character 201.
                            oPedidoCompra.Pedido.Obs = Strings.Left(objTelaObservacao.Observacao_Nota & Space(200), 200) & objTelaObservacao.Observacao_Pedido

                            ' The installments screen opens on every confirmation, before the wait
                            ' message appears.
                            sbMostraTelaDuplicatas()

                            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")

                            Dim blnConciliacao As Boolean

                            ' When reconciliation orders exist, the reconciliation screen runs in
                            ' confirm mode, and the linked order number comes from the first list
                            ' entry. Otherwise intPedidoVinculadoNfe stays 0 and creation goes
                            ' ahead without it.
                            If objListaPedidosConcilia IsNot Nothing Then
                                blnConciliacao = fnMostraTelaConciliacao(True)
                                intPedidoVinculadoNfe = objListaPedidosConcilia(0).Pedido.Numped
                            Else
                                blnConciliacao = True
                            End If

                            ' If the reconciliation screen returns False, nothing is created and
                            ' no message is shown.
                            If blnConciliacao Then
                                'Chamando a função para criar o pedido de compra sem perguntar ao usuário
                                strRetorno = Negocio.fnCriaPedidoDeCompra(oPedidoCompra, intPedidoVinculadoNfe, xmlConciliacao)

                                ' An empty return means creation failed. A non-empty one must hold
                                ' the order number and the document number separated by a comma;
                                ' without a comma, index (1) throws and the outer Catch wraps the
                                ' error.
                                If strRetorno <> "" Then
                                    'Mensagem para mostrar o número do pedido gerado e o número do documento gerado
                                    MostraMsg.sbMsgOk("Pedido criado com sucesso." _
                                                      & vbCrLf & "Numero do pedido: " & strRetorno.Split(",")(0) _
                                                      & " Numero do documento: " & strRetorno.Split(",")(1), "Importador de Xml", ImagemMsg.Informacao)

                                    'Invocando um subrotina para renomear o arquivo Xml, para que o mesmo não seja aberto novamente.
                                    sbRemomeiaArquivo()

                                    If objListaPedidosConcilia IsNot Nothing Then
                                        ' The reconciliation update runs in its own Try, so a
                                        ' failure here is logged and reported, but the order
                                        ' already created stays and the remaining steps still run.
                                        Try
                                            Negocio.sbAtualizaPedidosConciliacao(objListaPedidosConcilia, objListaPedidosOrigem)
                                        Catch ex As Exception
                                            MostraMsg.sbMsgOk("Erro ao efetivar a conciliação do(s) pedido(s), verificar log.", "Importador de XML de NFe", ImagemMsg.Alerta)
                                            NegLog.sbGravaLog(Config.Usuario, ex)
                                        End Try
                                    End If

                                    ' The NF-e data is saved against the document number, the
                                    ' second part of strRetorno. It is isolated the same way, so
                                    ' an error is logged without undoing the order.
                                    Try 'atualiza com numero do Pedido
                                        Negocio.sbInsereDocNE(strRetorno.Split(",")(1), oPedidoCompra)
                                    Catch ex As Exception
                                        MostraMsg.sbMsgOk("Erro ao gravar dados da NF-e, verificar log.", "Importador de XML de NFe", ImagemMsg.Alerta)
                                        NegLog.sbGravaLog(Config.Usuario, ex)
                                    End Try

                                    'Limpar os dados da tela
                                    sbLimparTela()
                                    sbBloquearAlteracaoValoresNota()
                                    sbBloquearAlteracaoValoresItens()
                                Else
                                    'Mensagem de erro na criação do pedido
                                    MostraMsg.sbMsgErro("Erro ao inserir pedido de compra, repetir operação.", "Importador de NF-e.", "Erro indefinido.", Config.Usuario, "sbConfirmarXml", 278, "")
                                End If
                            End If
                        Else
                            'Mostrando mensagem que nem todos os itens foram associados
                            MostraMsg.sbMsgOk("Existem itens sem associações, ou com divergencias.", "Importador de NF-e", ImagemMsg.Alerta)
                        End If
                    Else
                        'Mostrando mensagem de tipo de movimento não encontrado
                        MostraMsg.sbMsgOk("Tipo de movimento não encontrado.", "Importador de NF-e", ImagemMsg.Alerta)
                    End If
                Else
                    'Mostrando mensagem que o tipo de movimento deve ser informado
                    MostraMsg.sbMsgOk("Informar o tipo de movimento para confirmação.", "Importador de NF-e", ImagemMsg.Alerta)
                    ' Focus goes back to the empty movement-type box so the operator can fill it
                    ' in straight away.
                    txTipoMovimento.Focus()
                End If
            End If

        Catch ex As Exception
            ' Any failure, including errors from order creation, is wrapped for the click handler
            ' to show.
            Throw New Exception("Erro ao confirmar o Xml", ex)
        Finally
            ' This also closes the wait message opened before reconciliation, on both the success
            ' path and the error path.
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

#End Region

#End Region

End Class
