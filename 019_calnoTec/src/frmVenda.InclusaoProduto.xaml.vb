' Adds sale items to the current NFC-e held in objNota and shows each one as a product tile in
' stkItens, with a discount tile under it when a discount applies. sbIncluirProduto takes an
' item's quantity and values from one of four sources: a scale barcode carrying a price, a scale
' barcode carrying a weight, the typed quantity, or an order item. It then checks and applies the
' wholesale discount, passes the item to objNegocio and recalculates the note. sbGrupoDeProduto
' sends a grouped product and its related equivalences through the same path. Callers must set
' dblPrecoBarra or dblPesoBarra and leave the barcode in txtCodigo before including an item,
' because both are read before the inputs are reset.
Imports sa_cad_Produto
Imports sa_cad_Empresa
Imports sa_glo_Componentes
Imports BancoDados
Imports sa_log_Documento
Imports sa_glo_FuncoesGlobais
Imports sa_cad_TipoMovimento
Imports sa_cad_CFOP
Imports sa_cad_Vendedor
Imports sa_log_AtendimentoCliente
Imports sa_seg_Seguranca
Imports sa_cad_fornecedor
Imports sa_cad_Cliente
Imports sa_cad_CadastroGeral
Imports sa_pdv_Recebimento
Imports sa_log_Pagamento
Imports sa_log_Credito
Imports sa_fin_Financeiro
Imports System.Windows
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports Configuracao

Partial Public Class frmVenda
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Price read from a scale barcode. It is used only when txtCodigo holds 13 digits starting
    ''' with "2" and the configuration reads PRECO, so it must be set before sbIncluirProduto runs.
    ''' </summary>
    Dim dblPrecoBarra As Double
    ''' <summary>
    ''' Weight read from a scale barcode. It is used under the same barcode test when the
    ''' configuration reads PESO.
    ''' </summary>
    Dim dblPesoBarra As Double
    ''' <summary>
    ''' One product tile per note item, in note order. Each tile holds a reference to its item, and
    ''' that reference is how discount tiles find the tile they go under.
    ''' </summary>
    Private WithEvents objListaItens As List(Of uscTarjaProduto)
    Private WithEvents objListaDescontos As List(Of uscTarjaDesconto)

    ''' <summary>
    ''' Builds the item from the first equivalence of p_objProduto. A scale barcode takes precedence
    ''' over both the typed quantity and the order item. When p_blnPedido is True, the values come
    ''' from p_ObjItemPedido.
    ''' </summary>
    Private Sub sbIncluirProduto(p_objProduto As basProdutoCompleto, Optional p_ObjItemPedido As basItemDocumento = Nothing, Optional p_blnPedido As Boolean = False)
        Try
            ' The first item starts a new note, so the header fields copied below come from that
            ' note.
            If objNota.Itens.Count = 0 Then
                Call sbIniciaNota()
            End If

            ' Caps the note at 300 items. Any further item is refused with a message and nothing
            ' is added.
            If objNota.Itens.Count < 300 Then
                objNota.Itens.Add(New basNFCEITEM)
                objNota.Itens.Last.Empresa = objNota.Empresa
                objNota.Itens.Last.Id_nfce = objNota.Id
                objNota.Itens.Last.Numeropdv = objNota.Numeropdv
                objNota.Itens.Last.Codmat = p_objProduto.Equivalencias.First.Coditem
                objNota.Itens.Last.Codequiv = p_objProduto.Equivalencias.First.Codequiv
                objNota.Itens.Last.Descricao = p_objProduto.Equivalencias.First.Dscitem
                objNota.Itens.Last.Status = "OK"
                ' ATRIBUI O VALOR UNITARIO TABELADO DO VALOR PROMOCIONAL 
                If p_objProduto.Equivalencias.First.Dtiprom.Trim <> "" AndAlso fnConverterData(Date.Now) >= p_objProduto.Equivalencias.First.Dtiprom And fnConverterData(Date.Now) <= p_objProduto.Equivalencias.First.Dtfprom Then
                    ' The promotion applies only when its start date is filled and today lies
                    ' between the start and end dates, with both bounds included. Formatting with
                    ' "0.00" rounds the price to two places, so 3.456 becomes 3.46.
                    objNota.Itens.Last.Valorunitario = fnToDbl(p_objProduto.Equivalencias.First.Prcprom.ToString("0.00"))
                Else
                    objNota.Itens.Last.Valorunitario = fnToDbl(p_objProduto.Equivalencias.First.Valor.ToString("0.00"))
                End If


                ' Price label: the quantity is worked out from the price, so the typed quantity is
                ' ignored.
                If p_objProduto.Naturezaprod = enuNaturezaProduto.PrecoVariavel AndAlso txtCodigo.Text.Trim.Length = 13 AndAlso Strings.Mid(txtCodigo.Text.Trim, 1, 1) = "2" AndAlso Config.IN_LerPesoPrecoBalanca = "PRECO" Then

                    ' For a scale barcode carrying the price, the quantity is derived from it. For
                    ' example, 12.50 read from the barcode over a unit price of 25.00 gives 0.5.
                    ' The divisor is the unit price set above, the promotional one while it lasts.
                    objNota.Itens.Last.Quantidade = (dblPrecoBarra / objNota.Itens.Last.Valorunitario)
                    ' Total and final both equal the barcode price, so the item carries no
                    ' discount.
                    objNota.Itens.Last.Valortotal = dblPrecoBarra
                    objNota.Itens.Last.Valorfinal = objNota.Itens.Last.Valortotal
                    objNota.Itens.Last.Sequencia = objNota.Itens.Count
                    objNota.Itens.Last.Tipopreco = p_objProduto.Equivalencias.First.Tipo
                    objNota.Itens.Last.Unidade = p_objProduto.Equivalencias.First.Unditem
                    objNota.Itens.Last.Qtdunidade = p_objProduto.Equivalencias.First.Qtdund
                    objNota.Itens.Last.CFOP = objNegocio.fnVerificaCFOPItem(p_objProduto)


                ElseIf p_objProduto.Naturezaprod = enuNaturezaProduto.PrecoVariavel AndAlso txtCodigo.Text.Trim.Length = 13 AndAlso Strings.Mid(txtCodigo.Text.Trim, 1, 1) = "2" AndAlso Config.IN_LerPesoPrecoBalanca = "PESO" Then
                    ' With quantity adjustment on, the weight times the price is passed to both
                    ' fnArredondar and fnTruncar at two places. When the results differ, the item
                    ' is charged the fnArredondar value, and the weight is scaled by the ratio of
                    ' the two values.
                    If Config.IN_UtilizaAjusteDeQuantidade = "SIM" Then
                        Dim _doubleValorItem As Double = fnArredondar(dblPesoBarra * objNota.Itens.Last.Valorunitario, 2)
                        Dim _doubleValorFixado As Double = fnTruncar(dblPesoBarra * objNota.Itens.Last.Valorunitario, 2)
                        If _doubleValorItem <> _doubleValorFixado Then
                            ' For example, with values of 5.90 and 5.89 for a weight of 0.457,
                            ' this gives 5.90 × 0.457 / 5.89 ≈ 0.45778, which then goes to
                            ' fnTruncar at three places.
                            Dim _doubleNovaQuantidade As Double = (_doubleValorItem * dblPesoBarra) / _doubleValorFixado
                            objNota.Itens.Last.Quantidade = fnTruncar(_doubleNovaQuantidade, 3)
                            objNota.Itens.Last.Valorfinal = _doubleValorItem
                            objNota.Itens.Last.Valortotal = _doubleValorItem
                        Else
                            ' When the two values agree, the quantity stays the weight. The final
                            ' value takes the two-place value, while the total keeps the unrounded
                            ' product.
                            objNota.Itens.Last.Quantidade = dblPesoBarra
                            objNota.Itens.Last.Valorfinal = _doubleValorFixado
                            objNota.Itens.Last.Valortotal = dblPesoBarra * objNota.Itens.Last.Valorunitario
                        End If

                        objNota.Itens.Last.Sequencia = objNota.Itens.Count
                        objNota.Itens.Last.Tipopreco = p_objProduto.Equivalencias.First.Tipo
                        objNota.Itens.Last.Unidade = p_objProduto.Equivalencias.First.Unditem
                        objNota.Itens.Last.Qtdunidade = p_objProduto.Equivalencias.First.Qtdund
                        objNota.Itens.Last.CFOP = objNegocio.fnVerificaCFOPItem(p_objProduto)
                    Else
                        ' Without adjustment, both totals are the raw weight times the price, with
                        ' no rounding.
                        objNota.Itens.Last.Quantidade = dblPesoBarra
                        objNota.Itens.Last.Valorfinal = dblPesoBarra * objNota.Itens.Last.Valorunitario
                        objNota.Itens.Last.Valortotal = dblPesoBarra * objNota.Itens.Last.Valorunitario
                        objNota.Itens.Last.Sequencia = objNota.Itens.Count
                        objNota.Itens.Last.Tipopreco = p_objProduto.Equivalencias.First.Tipo
                        objNota.Itens.Last.Unidade = p_objProduto.Equivalencias.First.Unditem
                        objNota.Itens.Last.Qtdunidade = p_objProduto.Equivalencias.First.Qtdund
                        objNota.Itens.Last.CFOP = objNegocio.fnVerificaCFOPItem(p_objProduto)
                    End If


                ElseIf p_blnPedido = False Then

                    ' The quantity text is converted implicitly. The total is the quantity times
                    ' the unit price, for example 3 × 2.50 = 7.50.
                    objNota.Itens.Last.Quantidade = txtQuantidade.Text
                    objNota.Itens.Last.Valortotal = objNota.Itens.Last.Quantidade * objNota.Itens.Last.Valorunitario
                    objNota.Itens.Last.Valorfinal = objNota.Itens.Last.Valortotal
                    objNota.Itens.Last.Sequencia = objNota.Itens.Count
                    objNota.Itens.Last.Tipopreco = p_objProduto.Equivalencias.First.Tipo
                    objNota.Itens.Last.Unidade = p_objProduto.Equivalencias.First.Unditem
                    objNota.Itens.Last.Qtdunidade = p_objProduto.Equivalencias.First.Qtdund
                    objNota.Itens.Last.CFOP = objNegocio.fnVerificaCFOPItem(p_objProduto)

                ElseIf p_ObjItemPedido IsNot Nothing Then
                    ' The total is rebuilt as the order's net total plus its discount, so total
                    ' minus discount equals the net. For example, a net of 90 with a discount of
                    ' 10 gives a total of 100 and a final of 90. The order's unit price replaces
                    ' the table price.
                    objNota.Itens.Last.Quantidade = p_ObjItemPedido.Qtdmat
                    objNota.Itens.Last.Valortotal = p_ObjItemPedido.Valtotal + p_ObjItemPedido.Valdesc
                    objNota.Itens.Last.Valorunitario = p_ObjItemPedido.Valunit
                    objNota.Itens.Last.Valordesconto = p_ObjItemPedido.Valdesc
                    objNota.Itens.Last.Valoracrescimos = p_ObjItemPedido.Valacresc
                    objNota.Itens.Last.Valorfinal = p_ObjItemPedido.Valtotal

                    If objNota.Itens.Last.Valorfinal <> objNota.Itens.Last.Valortotal AndAlso objNota.Itens.Last.Valordesconto = 0 Then
                        objNota.Itens.Last.Valordesconto = (objNota.Itens.Last.Valortotal - objNota.Itens.Last.Valorfinal)
                    End If
                    objNota.Itens.Last.Sequencia = objNota.Itens.Count
                    objNota.Itens.Last.Tipopreco = p_ObjItemPedido.Precovenda
                    objNota.Itens.Last.Unidade = p_ObjItemPedido.Undmat
                    objNota.Itens.Last.Qtdunidade = p_ObjItemPedido.Qtdund
                    objNota.Itens.Last.CFOP = objNegocio.fnVerificaCFOPItem(p_objProduto)
                End If

                'Aqui começa a verificação de desconto de atacado
                Dim dblDescontoAtacado As Double = fnVerificaDescontoAtacado(p_objProduto)

                ' The wholesale check above runs after the item is already in objNota, so the
                ' item's own quantity counts toward the threshold.
                objListaItens.Add(New uscTarjaProduto(objNota.Itens.Last))
                ' Cancelling from the tile is routed to evCancelarItem.
                AddHandler objListaItens.Last.evCancelar, AddressOf evCancelarItem
                objListaItens.Last.Margin = New Thickness(0)
                objListaItens.Last.HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch
                stkItens.Children.Add(objListaItens.Last)
                objListaItens.Last.Visibility = Visibility.Visible

                ' An order item that already has a discount keeps it. Applying the wholesale
                ' discount would overwrite its Valordesconto.
                If dblDescontoAtacado > 0 AndAlso Not (p_blnPedido = True AndAlso objNota.Itens.Last.Valordesconto <> 0) Then
                    Call sbAplicaDescontoAtacado(p_objProduto)
                End If

                If p_blnPedido = True AndAlso objNota.Itens.Last.Valordesconto <> 0 Then
                    Dim _objTarjaDesconto As New uscTarjaDesconto(objNota.Itens.Last)
                    objListaDescontos.Add(_objTarjaDesconto)
                    ' The discount tile goes directly after the product tile whose Item is this
                    ' exact note item.
                    Dim _intPonto As Integer = stkItens.Children.IndexOf(objListaItens.Find(Function(Item) Item.Item Is objNota.Itens.Last)) + 1
                    stkItens.Children.Insert(_intPonto, _objTarjaDesconto)
                End If

                ' Inputs are cleared only after a branch has been chosen, because the scale checks
                ' read txtCodigo.
                txtCodigo.Text = ""
                txtQuantidade.Text = strUm
                txtValor.Text = "0,00"

                ' The item panel is kept as wide as the scroller, and the view is scrolled to the
                ' newest item.
                stkItens.Width = scrItens.ActualWidth
                scrItens.ScrollToEnd()

                objAuxProduto = Nothing

                ' objNegocio receives the finished item before the note totals are recalculated.
                objNegocio.sbAdicionaItem(objNota.Itens.Last)

                Call sbCalculaNota()
            Else
                MostraMsg.sbMsgOk("Limite de itens por NFC-e atingido, favor emitir itens restantes em uma nova NFC-e.", "NFC-e", ImagemMsg.Erro)
            End If


        Catch ex As Exception
            ' Any failure is rethrown wrapped, with the original kept as the inner exception.
            Throw New Exception("Erro ao incluir produto.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the grouped-products dialog as a modal window. It first adds the selected group itself
    ''' as an item, then adds each related equivalence with its own quantity and price.
    ''' </summary>
    Public Sub sbGrupoDeProduto()
        Try
            Dim frmTelaAgrupamento As New frmConsultaProdutosAgrupados(Config.Empresa, Config.Usuario)
            frmTelaAgrupamento.ShowDialog()

            ' An empty result from the dialog leaves the note untouched and PossuiAgrupamento
            ' unchanged.
            If frmTelaAgrupamento.EquivalenciasRelacionadas.Count > 0 Then

                Dim ListaEquivalencias As List(Of basEquivalencia) = New List(Of basEquivalencia)()
                Dim AuxProdAgrupado As basProdutoCompleto = Nothing

                ListaEquivalencias = frmTelaAgrupamento.EquivalenciasRelacionadas

                ' A single equivalence lets the Equivalencias.First lookups in sbIncluirProduto
                ' work. No Valor is set on it, so the group item is priced from that property's
                ' default.
                Dim equivalencias As List(Of basEquivalencia) = New List(Of basEquivalencia)
                equivalencias.Add(New basEquivalencia() With
                    {
                        .Empresa = frmTelaAgrupamento.AgrupamentoSelecionado.Empresa,
                        .Codequiv = frmTelaAgrupamento.AgrupamentoSelecionado.Codequiv,
                        .Coditem = frmTelaAgrupamento.AgrupamentoSelecionado.Coditem,
                        .Unditem = frmTelaAgrupamento.AgrupamentoSelecionado.Unditem,
                        .Qtdund = frmTelaAgrupamento.AgrupamentoSelecionado.Qtdund,
                        .Qtdmat = frmTelaAgrupamento.AgrupamentoSelecionado.Qtd,
                        .Dscitem = frmTelaAgrupamento.AgrupamentoSelecionado.Nome
                    }
                )

                ' The group quantity is placed in txtQuantidade, because sbIncluirProduto is
                ' called with p_blnPedido False and reads it there.
                txtQuantidade.Text = fnFormataValorMonetario(frmTelaAgrupamento.AgrupamentoSelecionado.Qtd, 2, False, False)

                sbIncluirProduto(
                    New sa_cad_Produto.basProdutoCompleto() With
                    {
                        .Empresa = frmTelaAgrupamento.AgrupamentoSelecionado.Empresa,
                        .Codequiv = frmTelaAgrupamento.AgrupamentoSelecionado.Codequiv,
                        .Coditem = frmTelaAgrupamento.AgrupamentoSelecionado.Coditem,
                        .Unditem = frmTelaAgrupamento.AgrupamentoSelecionado.Unditem,
                        .Qtdembal = frmTelaAgrupamento.AgrupamentoSelecionado.Qtdund,
                        .Qtditatu = frmTelaAgrupamento.AgrupamentoSelecionado.Qtd,
                        .Dscitem = frmTelaAgrupamento.AgrupamentoSelecionado.Nome,
                        .Equivalencias = equivalencias
                    },
                    Nothing, False
                )

                For Each item In ListaEquivalencias
                    AuxProdAgrupado = New basProdutoCompleto()
                    ' Each related item is reloaded by its trimmed code, then given the dialog's
                    ' quantity, nature and price.
                    AuxProdAgrupado = objNegocio.fnBuscaEquivalencia(item.Codequiv.Trim())
                    AuxProdAgrupado.Qtditatu = item.Qtdmat
                    AuxProdAgrupado.Naturezaprod = fnBuscaNaturezaProd(item.Codequiv.Trim)
                    ' Values without a comma get ",00" appended for display, so 5 is shown as
                    ' "5,00". Both branches store the same Valor.
                    If Not item.Valor.ToString.Contains(",") Then
                        txtValor.Text = item.Valor.ToString & ",00"
                        AuxProdAgrupado.Equivalencias.First.Valor = item.Valor
                    Else
                        txtValor.Text = item.Valor
                        AuxProdAgrupado.Equivalencias.First.Valor = item.Valor
                    End If
                    txtQuantidade.Text = fnFormataValorMonetario(item.Qtdmat, 2, False, False)

                    ' Inclusion goes through sbVerificaEstoqueEIncluiProduto rather than directly,
                    ' with txtValor and txtQuantidade already filled.
                    Call sbVerificaEstoqueEIncluiProduto(AuxProdAgrupado)
                Next


                ' The flag is set only after every related item has been processed.
                objNegocio.PossuiAgrupamento = True

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Aqui começa a verificação de desconto de atacado
    Public Function fnVerificaDescontoAtacado(p_objProduto As basProdutoCompleto) As Double
        ' Sums the quantities of all note items that share the product's equivalence code and
        ' compares the sum with QtdAtacado. It returns PercValAtacado when the threshold is
        ' reached and 0 otherwise.
        Try
            Dim intQuantidadeParaDesconto As Integer = p_objProduto.Equivalencias.First.QtdAtacado
            Dim intQuantidadeNaNota As Double = 0

            For Each item In objNota.Itens
                If item.Codequiv = p_objProduto.Equivalencias.First.Codequiv Then
                    ' Fractional quantities are summed as they are. For example, two items of 0.5
                    ' each give a total of 1.
                    intQuantidadeNaNota += item.Quantidade
                End If
            Next

            ' For example, with a threshold of 6 and items of 4 and 2, the sum of 6 returns the
            ' percentage. A threshold of 0 always returns it.
            If intQuantidadeNaNota >= intQuantidadeParaDesconto Then
                Return p_objProduto.Equivalencias.First.PercValAtacado
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Aqui começa a aplicação do desconto de atacado
    Public Sub sbAplicaDescontoAtacado(p_objProduto As basProdutoCompleto)
        Try
            ' Only the list is cleared. Discount tiles already in stkItens stay on screen.
            objListaDescontos.Clear()
            For Each item In objNota.Itens
                ' ValAtacadoAplicado limits each item to one discount. When the threshold is first
                ' reached, every earlier undiscounted item with the same code is discounted at
                ' once, and later items are discounted as they are added.
                If item.Codequiv = p_objProduto.Equivalencias.First.Codequiv AndAlso item.ValAtacadoAplicado = False Then
                    Dim intIndex As Integer = objNota.Itens.IndexOf(item)
                    ' The discount is a percentage of the item total. For example, a total of
                    ' 20.00 at 5 percent gives 1.00, leaving a final of 19.00.
                    Dim dblDesconto As Double = item.Valortotal * (p_objProduto.Equivalencias.First.PercValAtacado / 100)
                    objNota.Itens.Item(intIndex).Valordesconto = dblDesconto
                    objNota.Itens.Item(intIndex).Valorfinal = objNota.Itens.Item(intIndex).Valortotal - dblDesconto

                    item.ValAtacadoAplicado = True

                    Dim _objTarjaDesconto As New uscTarjaDesconto(objNota.Itens.Item(intIndex))
                    objListaDescontos.Add(_objTarjaDesconto)
                    Dim _intPonto As Integer = stkItens.Children.IndexOf(objListaItens.Find(Function(objTarja) objTarja.Item Is objNota.Itens.Item(intIndex))) + 1
                    ' The new discount tile is placed right after its product tile, matched by
                    ' item reference.
                    stkItens.Children.Insert(_intPonto, _objTarjaDesconto)
                End If
            Next

            ' The totals are recalculated here, and sbIncluirProduto recalculates them again after
            ' returning.
            Call sbCalculaNota()
        Catch ex As Exception
        End Try
    End Sub


End Class
