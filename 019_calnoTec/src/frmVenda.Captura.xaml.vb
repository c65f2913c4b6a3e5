' Handles the capture side of the sale screen: turning a chosen order into an NFC-e note, pulling
' one product from the product capture dialog, reopening a note whose payment was confirmed, and
' opening the shift dialog. Order capture copies each order item into a product with one
' equivalence, whose reduced or increased price records how the item's unit price differs from the
' catalogue price. It adds those products through sbIncluirProduto, fills client and seller on the
' shared objNota, persists it and switches to receipt mode. Product capture fills the description
' and price boxes, then asks for a price, holds the product for a later price change, or checks
' stock and adds it. All of them work on objNota and objNegocio and steer the screen through
' sbMudaModoTela.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports BancoDados
Imports sa_cad_Cliente
Imports sa_cad_Empresa
Imports sa_cad_Fornecedor
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_cad_Vendedor
Imports sa_glo_Componentes
Imports sa_log_Documento
Imports sa_log_Pagamento
Imports NFE
Imports sa_log_Credito
Imports System.Printing
Imports System.Management
Imports System.Xml.XPath
Imports Impressao
Imports sa_pdv_PDV
Imports System.Windows.Documents
Imports sa_cad_CadastroGeral
Imports sa_glo_FuncoesGlobais
Partial Public Class frmVenda
    Inherits System.Windows.Controls.UserControl

#Region "Propriedades Globais"
    ''' <summary>
    ''' Order screen whose Pedido is read by sbCapturarPedido. That routine removes the screen from
    ''' the grid and sets this field to Nothing once the order is captured.
    ''' </summary>
    Private WithEvents objTelaPedido As frmPedido
    ''' <summary>
    ''' When True, the next product capture switches to price entry instead of adding the product.
    ''' The flag is reset there.
    ''' </summary>
    Dim blnPrecoSolicitado As Boolean
    ''' <summary>
    ''' Product held by sbCapturarProduto when it is called with p_blnAlteraValores, waiting for the
    ''' price step while blnSetaProduto is True.
    ''' </summary>
    Dim objAuxProduto As basProdutoCompleto
    ''' <summary>
    ''' Created, used for one lookup and disposed inside sbCapturarPedido, then set back to Nothing.
    ''' </summary>
    Private objNegTipoMovimento As negTipoMovimento
    ''' <summary>
    ''' Must already hold an instance when fnBuscaNaturezaProd runs, because that function calls it
    ''' directly.
    ''' </summary>
    Private objNegocioProduto As negProduto
#End Region
#Region "Seq;enciamento"
    ''' <summary>
    ''' Captures the order in objTelaPedido into objNota. It refuses when the order already has an
    ''' NFC-e that is not canceled.
    ''' </summary>
    Private Sub sbCapturarPedido()
        Try
            Dim lstProduto As List(Of basProdutoCompleto)
            Dim objVendedor As basVendedor
            Dim objEquivalencia As New basEquivalencia
            Dim objNegEquivalencia As New negEquivalencia(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim db_val_reduzido As Double = 0
            Dim db_val_aumentado As Double = 0
            Dim db_val_item As Double = 0

            ' Starts empty, so a missing order counts as having no note and falls through to
            ' code-entry mode.
            Dim objListaNota As New List(Of basNFCE)

            If objTelaPedido.Pedido IsNot Nothing Then
                objListaNota = objNegocio.fnConsultaPorDocumento(Configuracao.Config.Empresa, objTelaPedido.Pedido.Seq)
            End If

            ' OrElse keeps Last from running on an empty list. A canceled last note lets the same
            ' order be captured again.
            If (objListaNota.Count = 0 OrElse objListaNota.Last.Status = enm_StatusNFCE.Cancelado) Then
                grdDivisoriaCentral.Children.Remove(objTelaPedido)
                For Each Elemento In grdDivisoriaCentral.Children
                    ' Column 0, row 0 of the central grid is the cell the order screen occupied.
                    ' The children placed there are made visible again.
                    If Elemento.GetValue(Grid.ColumnProperty) = 0 And Elemento.GetValue(Grid.RowProperty) = 0 Then
                        Elemento.Visibility = Visibility.Visible
                    End If
                Next
                ' Only an order with Seq above zero is captured. Otherwise the screen returns to
                ' code entry without touching objNota.
                If (objTelaPedido.Pedido IsNot Nothing AndAlso objTelaPedido.Pedido.Seq > 0) Then
                    lstProduto = New List(Of basProdutoCompleto)
                    For Y As Integer = 0 To objTelaPedido.Pedido.Itens.Count - 1
                        ' Percprc2 receives the item's Codsittrib here, and each product gets an
                        ' empty equivalence list that is filled just below.
                        lstProduto.Add(New basProdutoCompleto With {.Equivalencias = New List(Of basEquivalencia), .Percprc2 = objTelaPedido.Pedido.Itens(Y).Codsittrib, .Sittrib = objTelaPedido.Pedido.Itens(Y).Sittrib, .Naturezaprod = fnBuscaNaturezaProd(objTelaPedido.Pedido.Itens(Y).Codmat)})
                        ' First throws when the item's code has no equivalence. That ends the
                        ' whole capture through the outer handler.
                        objEquivalencia = objNegEquivalencia.fnConsultaCodEquiv(Configuracao.Config.Empresa, objTelaPedido.Pedido.Itens(Y).Codmat.Trim).First
                        ' Valor always keeps the catalogue price, and the item's rounded unit
                        ' price goes into the field for its direction. Example: Valtotal 30 and
                        ' Qtdmat 4 give 7.5. Against a catalogue price of 8 this gives Valreduzido
                        ' 7.5; against 7 it gives ValAumentado 7.5; at 7.5 both stay 0.
                        If (fnArredondar(objTelaPedido.Pedido.Itens(Y).Valtotal / objTelaPedido.Pedido.Itens(Y).Qtdmat) < objEquivalencia.Valor) Then
                            db_val_item = objEquivalencia.Valor
                            db_val_reduzido = fnArredondar(objTelaPedido.Pedido.Itens(Y).Valtotal / objTelaPedido.Pedido.Itens(Y).Qtdmat)
                            db_val_aumentado = 0
                        ElseIf (fnArredondar(objTelaPedido.Pedido.Itens(Y).Valtotal / objTelaPedido.Pedido.Itens(Y).Qtdmat) > objEquivalencia.Valor) Then
                            db_val_item = objEquivalencia.Valor
                            db_val_reduzido = 0
                            db_val_aumentado = fnArredondar(objTelaPedido.Pedido.Itens(Y).Valtotal / objTelaPedido.Pedido.Itens(Y).Qtdmat)
                        Else
                            db_val_item = objEquivalencia.Valor
                            db_val_reduzido = 0
                            db_val_aumentado = 0
                        End If
                        lstProduto.Last.Equivalencias.Add(New basEquivalencia With {
                            .Coditem = objTelaPedido.Pedido.Itens(Y).Codmat2.Trim,
                            .Codequiv = objTelaPedido.Pedido.Itens(Y).Codmat.Trim,
                            .Dscitem = objTelaPedido.Pedido.Itens(Y).Dscmat.Trim,
                            .Tipo = objTelaPedido.Pedido.Itens(Y).Precovenda,
                            .Unditem = objTelaPedido.Pedido.Itens(Y).Undmat.Trim,
                            .Qtdmat = objTelaPedido.Pedido.Itens(Y).Qtdmat,
                            .Qtdund = objTelaPedido.Pedido.Itens(Y).Qtdund,
                            .Valor = db_val_item,
                            .Valreduzido = db_val_reduzido,
                            .ValAumentado = db_val_aumentado})
                        ' lstProduto(Y) is the product built in this pass, since exactly one
                        ' product is added per order item.
                        sbIncluirProduto(lstProduto(Y), objTelaPedido.Pedido.Itens(Y), True)
                    Next
                    grdDivisoriaCentral.Children.Remove(objTelaPedido)
                    For Each Elemento In grdDivisoriaCentral.Children
                        If Elemento.GetValue(Grid.ColumnProperty) = 0 And Elemento.GetValue(Grid.RowProperty) = 0 Then
                            Elemento.Visibility = Visibility.Visible
                        End If
                    Next
                    objNota.Cliente = objTelaPedido.Pedido.Codfc
                    ' The CPF stored for the order wins. The order's own CPFCNPJFC is the
                    ' fallback, and Nothing becomes an empty string.
                    objNota.CPFCNPJ = objNegocio.fnBuscaCPFPedido(objTelaPedido.Pedido.Numped).Trim
                    If objNota.CPFCNPJ.Trim = "" Then
                        If objTelaPedido.Pedido.CPFCNPJFC IsNot Nothing Then
                            objNota.CPFCNPJ = objTelaPedido.Pedido.CPFCNPJFC
                        Else
                            objNota.CPFCNPJ = ""
                        End If
                    End If
                    ' A document is kept only for an order with no client (Codfc 0) or with the
                    ' walk-in NFC-e client. A registered client is shown as code and name, and the
                    ' note's document is cleared.
                    If (objNota.CPFCNPJ.Trim <> "" And (objTelaPedido.Pedido.Codfc = 0 Or objTelaPedido.Pedido.Codfc = Configuracao.Config.IN_ClienteAvulsoNFCE)) Then
                        ' A value of zero counts as no document. If formatting throws, the
                        ' document is dropped and the label falls back to code and name.
                        If (objNota.CPFCNPJ.Trim <> "" AndAlso CLng(objNota.CPFCNPJ) > 0) Then
                            Try
                                lblCliente.Content = fnFormataCPFouCNPJ(objNota.CPFCNPJ)
                            Catch ex As Exception
                                objNota.CPFCNPJ = ""
                                lblCliente.Content = objTelaPedido.Pedido.Codfc & " - " & objTelaPedido.Pedido.Nomefc
                            End Try
                        Else
                            objNota.CPFCNPJ = ""
                            lblCliente.Content = objTelaPedido.Pedido.Codfc & " - " & objTelaPedido.Pedido.Nomefc
                        End If
                    Else
                        objNota.CPFCNPJ = ""
                        lblCliente.Content = objTelaPedido.Pedido.Codfc & " - " & objTelaPedido.Pedido.Nomefc
                    End If
                    ' A zero seller leaves objNota.Vendedor and the label as they were. An unknown
                    ' code becomes seller 0, shown as the walk-in seller.
                    If objTelaPedido.Pedido.Vendedor <> 0 Then
                        objVendedor = (New negVendedor(Configuracao.Config.Empresa, Configuracao.Config.Usuario)).fnConsultaUnico(Configuracao.Config.Empresa, objTelaPedido.Pedido.Vendedor)
                        If (objVendedor IsNot Nothing) Then
                            objNota.Vendedor = objVendedor.Codvend
                            lblVendedor.Content = objVendedor.Codvend & " - " & objVendedor.Nome
                        Else
                            objNota.Vendedor = 0
                            lblVendedor.Content = "Vendedor Avulso"
                        End If
                    End If
                    objNota.Seqdoc = objTelaPedido.Pedido.Seq
                    objNota.Tipomovimento = objTelaPedido.Pedido.Tpmov

                    ' The client prompt runs only when the threshold is positive, the note total
                    ' reaches it and the order has no stored CPF. Example: with a threshold of
                    ' 200, a total of 250 prompts; with a threshold of 0 there is never a prompt.
                    If (objNota.Valortotal >= Configuracao.Config.IN_ExigeClienteValorNFCE AndAlso Configuracao.Config.IN_ExigeClienteValorNFCE > 0) And
                    objNegocio.fnBuscaCPFPedido(objTelaPedido.Pedido.Numped).Trim = "" Then
                        Dim objCliente As basCliente = New basCliente
                        MostraMsg.sbMsgOk("Valor superior à " & fnFormataValorMonetario(Configuracao.Config.IN_ExigeClienteValorNFCE, 2, False, False) & " reais. Por favor, informe o Cliente.", "NFCE", ImagemMsg.Alerta)
                        Dim frm As New frmInformaCPFCNPJ(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                        ' The dialog is shown again until the value passes either the CPF or the
                        ' CNPJ validator, or the dialog is left without OK, and only then does the loop end.
                        Do

                            frm.ShowDialog()
                            If (frm.DialogResult = Forms.DialogResult.OK AndAlso fnValidaCPF(frm.CPFCNPJ) = False And fnValidaCNPJ(frm.CPFCNPJ) = False) Then

                                MostraMsg.sbMsgOk("CPF/CNPJ Inválido digite novamente!", "Erro", ImagemMsg.Alerta)

                            Else
                                Exit Do
                            End If
                        Loop
                        ' OK puts the typed document on a new client. Any other close drops it and
                        ' leaves the note's client as it was.
                        If (frm.DialogResult = Forms.DialogResult.OK) Then
                            objCliente = New basCliente With {.Cgccpf = frm.CPFCNPJ}
                        Else
                            objCliente = Nothing
                        End If

                        If (objCliente IsNot Nothing) Then

                            ' Codcliente comes from the client object just built from the typed
                            ' document, not from a lookup of that document.
                            objNota.Cliente = objCliente.Codcliente
                            objNota.CPFCNPJ = objCliente.Cgccpf
                            lblCliente.Content = fnFormataCPFouCNPJ(objCliente.Cgccpf)



                        End If
                    End If

                    ' The id returned here marks the note as open. sbAbreTelaPagamentoConfirmado
                    ' tests it against zero before offering to replace the note.
                    objNota.Id = objNegocio.fnPersistir(objNota)
                    sbMudaModoTela(enm_ModoTela.PedidoCapturado, True)
                    sbCarregarRecebimento()
                Else
                    sbMudaModoTela(enm_ModoTela.Codigo, True)

                End If
                ' Runs after either branch. When the movement type issues model 55 and contingency
                ' is on, the flag is turned off and evStatusServico reports a fresh service check
                ' along with it.
                If (objNota IsNot Nothing) Then
                    objNegTipoMovimento = New negTipoMovimento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                    objTipoMovimento = objNegTipoMovimento.fnConsultaTipoMovimentoExtendido(Configuracao.Config.Empresa, objNota.Tipomovimento)
                    objNegTipoMovimento.Dispose()
                    objNegTipoMovimento = Nothing
                    If Not objTipoMovimento Is Nothing Then
                        If objTipoMovimento.Nfemiss.Trim = "55" Then
                            If (blnContingencia) Then
                                blnContingencia = False
                                RaiseEvent evStatusServico(Me, objNegocio.fnVerificaServico(), blnContingencia)
                            End If
                        End If
                    End If
                End If
                ' Drops the order screen so the same Pedido is not captured a second time.
                objTelaPedido = Nothing

            Else
                ' A note that is not canceled already exists for this order, so nothing is
                ' changed.
                MostraMsg.sbMsgOk("NFC-e já criada para esse pedido, favor utilizar a ferramenta de captura no módulo de consulta da NFC-e.", "", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            ' Any failure in the lookups or persistence above surfaces wrapped with this capture
            ' message.
            Throw New Exception("Erro ao capturar pedido.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Naturezaprod of the last product matching the equivalence code, or 0 when the
    ''' lookup returns Nothing. An empty list makes Last throw, and that is passed to the caller.
    ''' </summary>
    Private Function fnBuscaNaturezaProd(p_strCodequiv As String) As Integer
        Try
            Dim objLstProduto As New List(Of basProduto)
            Dim int_natureza As Integer = 0


            objLstProduto = objNegocioProduto.fnConsultaEquivalencia(Configuracao.Config.Empresa, p_strCodequiv)
            If (objLstProduto IsNot Nothing) Then
                int_natureza = objLstProduto.Last.Naturezaprod
            End If

            Return int_natureza
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Plain capture: the found product is added immediately unless a price request is pending.
    ''' </summary>
    Private Sub sbCapturarProduto()
        Try
            sbCapturarProduto(False)
        Catch ex As Exception
            Throw New Exception("Erro ao capturar produto.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the product capture dialog. When it returns Nothing, nothing on the screen changes,
    ''' not even blnCapturaFeita.
    ''' </summary>
    Private Sub sbCapturarProduto(p_blnAlteraValores As Boolean)
        Try
            Dim objEquivalencia As basEquivalencia = negProduto.fnChamarTelaCaptura(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            If (objEquivalencia IsNot Nothing) Then
                Dim objProduto As basProdutoCompleto = objNegocio.fnBuscaEquivalencia(objEquivalencia.Codequiv.Trim)
                If (objProduto IsNot Nothing) Then
                    objProduto.Naturezaprod = fnBuscaNaturezaProd(objEquivalencia.Codequiv.Trim)
                    txtDescricao.Text = objProduto.Dscitem
                    ' Pads whole values for the price box. Under a comma-decimal culture, 12
                    ' becomes "12,00" while 12,5 stays "12,5".
                    If Not objProduto.Equivalencias.First.Valor.ToString().Contains(",") Then
                        txtValor.Text = objProduto.Equivalencias.First.Valor.ToString() & ",00"
                    Else
                        txtValor.Text = objProduto.Equivalencias.First.Valor
                    End If
                    ' A pending price request takes priority over p_blnAlteraValores. Only when
                    ' neither applies is the product checked against stock and added.
                    If (blnPrecoSolicitado = True) Then
                        blnPrecoSolicitado = False
                        ' Restores the price box background to match the code box, ending the
                        ' price-request highlight.
                        grdValorProduto.Background = grdCodigoProduto.Background
                        sbMudaModoTela(enm_ModoTela.Preco, True)
                    ElseIf p_blnAlteraValores Then
                        sbMudaModoTela(enm_ModoTela.Preco, True)
                        blnSetaProduto = True
                        ' Kept for the price-entry step, which runs after the mode change above.
                        objAuxProduto = objProduto
                    Else
                        sbVerificaEstoqueEIncluiProduto(objProduto)
                    End If
                Else
                    ' An unknown product clears the code and price and cancels any pending price
                    ' request, so the next entry starts fresh.
                    txtDescricao.Text = "Produto não encontrado."
                    txtCodigo.Text = ""
                    txtValor.Text = "0,00"
                    blnPrecoSolicitado = False
                    grdValorProduto.Background = grdCodigoProduto.Background
                End If
                ' Set for any equivalence the dialog returned, whether or not the product was
                ' found.
                blnCapturaFeita = True
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar produto.", ex)
        End Try
    End Sub
#End Region
#Region "Menu"
    ''' <summary>
    ''' Reopens a note chosen in the payment-confirmed dialog. If the current note already has an
    ''' id, it is canceled first, but only when the user agrees.
    ''' </summary>
    Private Sub sbAbreTelaPagamentoConfirmado()
        Try
            Dim objTela As New frmPagamentoConfirmado(objNegocio, StrCaminhoLogo, objNegPdv)
            Dim objDocumento As basNFCEExtendida
            If (objTela.ShowDialog = Forms.DialogResult.OK) Then
                Dim blnConfirmado As Boolean = False
                If objNota IsNot Nothing AndAlso objNota.Id <> 0 Then
                    If MostraMsg.sbMsgSimNao("Atençao o NFC-e atual será cancelado, deseja realmente abrir outra NFC-e?", "NFCE", 1) = MsgBoxResult.Yes Then
                        sbCancelarNota(False)
                        blnConfirmado = True
                    End If
                Else
                    blnConfirmado = True
                End If

                If blnConfirmado = True Then
                        sbLimparTela()
                    objDocumento = objTela.NFCESelecionado
                    ' A note whose payment was confirmed is set back to Aberto and saved before
                    ' loading, so it can be edited again.
                    If objDocumento.Status = enm_StatusNFCE.PagamentoConfirmado Then
                        objDocumento.Status = enm_StatusNFCE.Aberto
                        objNegocio.fnPersistir(objDocumento)
                    End If
                    objNota = objDocumento


                    ' The walk-in client keeps the label as is. Any other client shows code and
                    ' trade name when the lookup finds it.
                    If objNota.Cliente <> Configuracao.Config.IN_ClienteAvulsoNFCE Then
                        Dim objCliente As basCliente = New negCliente(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsultaUnico(Configuracao.Config.Empresa, objNota.Cliente)
                        If objCliente IsNot Nothing Then
                            lblCliente.Content = objCliente.Codcliente & " - " & objCliente.Nomefant
                        End If
                        objCliente = Nothing
                    End If


                    If objNota.Vendedor <> 0 Then
                        Dim objVendedor As basVendedor = New negVendedor(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsultaUnico(Configuracao.Config.Empresa, objNota.Vendedor)
                        If objVendedor IsNot Nothing Then
                            lblVendedor.Content = objVendedor.Codvend & " - " & objVendedor.Nome
                        End If
                        objVendedor = Nothing
                    End If
                    ' Rebuilds the item list: a header banner and a blank banner first, then one
                    ' product strip per item wired to evCancelarItem. A discount strip follows any
                    ' item with a positive Valordesconto.
                    stkItens.Children.Clear()

                    stkItens.Children.Add(New uscTarjaCabecalho(StrCaminhoLogo, objNegocio.Empresa) With {.Margin = New Thickness(0, 0, 0, 0)})
                    stkItens.Children.Add(New uscTarjaVazia With {.Margin = New Thickness(0, 0, 0, 0)})

                    For Each objItem In objNota.Itens
                        objListaItens.Add(New uscTarjaProduto(objItem))
                        AddHandler objListaItens.Last.evCancelar, AddressOf evCancelarItem
                        objListaItens.Last.Margin = New Thickness(0)
                        objListaItens.Last.HorizontalAlignment = HorizontalAlignment.Stretch
                        stkItens.Children.Add(objListaItens.Last)
                        objListaItens.Last.Visibility = Visibility.Visible

                        ' The list width follows the scroll viewer's current width and is
                        ' reapplied on each pass.
                        stkItens.Width = scrItens.ActualWidth
                        Dim objDesconto As uscTarjaDesconto
                        If objItem.Valordesconto > 0 Then
                            objDesconto = New uscTarjaDesconto(objItem)
                            objListaDescontos.Add(objDesconto)
                            stkItens.Children.Add(objDesconto)
                        End If
                        scrItens.ScrollToEnd()
                    Next
                    ' Totals are recomputed from the rebuilt note before the screen moves to the
                    ' payment-done mode.
                    sbCalculaNota()
                    sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
                End If
            End If
            ' The dialog is disposed whether or not OK was chosen. An exception earlier skips this
            ' step.
            objTela.Dispose()
            objTela = Nothing
        Catch ex As Exception
            Throw New Exception("Erro ao abrir consulta NFCE.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes 1 to the shift dialog when the shift is open and 0 otherwise.
    ''' </summary>
    Private Sub sbAbreTelaTurno()
        Try
            Dim int_TextoBotao As Integer
            If objNegPdv.PdvSelecionado.StatusTurno = "ABERTO" Then
                int_TextoBotao = 1
            Else
                int_TextoBotao = 0
            End If

            Dim objTela As New frmAlteraTurno(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objNegPdv, int_TextoBotao)
            objTela.ShowDialog()
            ' The status is read again after the dialog. A shift that is now open offers the
            ' supply screen, and any other status offers the sangria screen.
            If objNegPdv.PdvSelecionado.StatusTurno = "ABERTO" Then
                If MostraMsg.sbMsgSimNao("Deseja abrir a tela de suprimento de caixa?", "Suprimento", 0) = MsgBoxResult.Yes Then
                    sbSuprimento()
                End If
            Else
                If MostraMsg.sbMsgSimNao("Deseja abrir a tela de Sangria?", "Sangria", 0) = MsgBoxResult.Yes Then
                    sbSangria()
                End If
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao capturar produto.", ex)
        End Try
    End Sub

#End Region
End Class
