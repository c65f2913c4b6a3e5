' Compares ordered items with the items of objNFe and shows the outcome in two grids: grdConcilia
' for ordered items and grdSobra for received items that match no order line. sbCarregaTela takes
' its data from objPedidos when that is set. In that case it flattens and condenses the order
' items into ObjItens, fills the ordered columns, and calls sbConciliar to fill the received
' columns and status. When objPedidos is not set, it rebuilds both grids from the saved
' xmlConciliacao instead. sbConfirmar clones the orders and the objNFe items, recodes the objNFe
' items by their selected association, and replaces objPedidos with the result of
' objNegocio.fnCalculaConciliacao.
Imports sa_glo_FuncoesGlobais

Partial Public Class frmConciliacao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the source in a fixed order: objPedidos first, then xmlConciliacao, and otherwise it
    ''' leaves through sbSair(False).
    ''' </summary>
    Private Sub sbCarregaTela()
        Dim intIndexPedido As Integer = 0
        Dim intIndexItem As Integer = 0
        Dim intTotal As Integer = 0
        Dim intIndex As Integer = 0

        Try
            If objPedidos IsNot Nothing Then
                ' Slot 0 holding Nothing marks ObjItens as empty, so the first item goes into slot
                ' 0 and each later item grows the array by one.
                ReDim ObjItens(0)
                ObjItens(0) = Nothing

                For intIndexPedido = 0 To objPedidos.Length - 1
                    For intIndexItem = 0 To objPedidos(intIndexPedido).Itens.Length - 1
                        If ObjItens(0) IsNot Nothing Then
                            ' ReDim takes an upper bound, so passing the current Length adds
                            ' exactly one slot; for example, Length 3 becomes upper bound 3,
                            ' giving 4 slots and leaving index 3 free for the new item.
                            ReDim Preserve ObjItens(ObjItens.Length)
                            ObjItens(ObjItens.Length - 1) = objPedidos(intIndexPedido).Itens(intIndexItem).Clone
                        Else
                            ObjItens(0) = objPedidos(intIndexPedido).Itens(intIndexItem).Clone
                        End If
                    Next
                Next

                ' Every grid row index below maps to the same ObjItens index, so the rows must be
                ' built from this condensed array and not from objPedidos; sbConciliar relies on
                ' that alignment.
                ObjItens = objNegocio.fnCondensarItens(ObjItens.Clone)

                grdConcilia.Rows.Clear()
                ' Adds all rows in one call so that rows 0 to Length-1 exist before the cells are
                ' written by index.
                grdConcilia.Rows.Add(ObjItens.Length)

                For intIndexItem = 0 To ObjItens.Length - 1
                    ' Clears the status icon, and columns 6 to 9 stay blank until sbConciliar
                    ' fills the received values and status for rows that find a match.
                    grdConcilia.Rows(intIndexItem).Cells(0).Value = Nothing
                    grdConcilia.Rows(intIndexItem).Cells(1).Value = ObjItens(intIndexItem).Codmat
                    grdConcilia.Rows(intIndexItem).Cells(2).Value = ObjItens(intIndexItem).Dscmat
                    grdConcilia.Rows(intIndexItem).Cells(3).Value = ObjItens(intIndexItem).Qtdmat
                    grdConcilia.Rows(intIndexItem).Cells(4).Value = ObjItens(intIndexItem).Valunit
                    ' Ordered total is quantity times unit price; for example, 4 × 2.5 gives 10.
                    grdConcilia.Rows(intIndexItem).Cells(5).Value = ObjItens(intIndexItem).Qtdmat * ObjItens(intIndexItem).Valunit
                    grdConcilia.Rows(intIndexItem).Cells(6).Value = "" 'Qtd
                    grdConcilia.Rows(intIndexItem).Cells(7).Value = "" 'vlr unit
                    grdConcilia.Rows(intIndexItem).Cells(8).Value = "" 'vlr total
                    grdConcilia.Rows(intIndexItem).Cells(9).Value = "" 'auxStatus
                Next
                ' Must run after the rows exist, because sbConciliar writes into grdConcilia by
                ' row index.
                sbConciliar()

            ElseIf xmlConciliacao IsNot Nothing Then
                grdConcilia.Rows.Clear()
                ' Rebuilds the grid from saved XML, adding one row per Item so that row index
                ' equals item position; numeric fields go through Globais.fnToDbl.
                For intIndexItem = 0 To xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item").Count - 1
                    grdConcilia.Rows.Add(1)
                    grdConcilia.Rows(intIndexItem).Cells(1).Value = xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("Codigo").Value.Trim
                    grdConcilia.Rows(intIndexItem).Cells(2).Value = xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("Descricao").Value.Trim
                    grdConcilia.Rows(intIndexItem).Cells(3).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("QuantidadePedida").Value)
                    grdConcilia.Rows(intIndexItem).Cells(4).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("ValorUnitarioPedido").Value)
                    grdConcilia.Rows(intIndexItem).Cells(5).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("ValorTotalPedido").Value)

                    grdConcilia.Rows(intIndexItem).Cells(6).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("QuantidadeRecebida").Value)
                    grdConcilia.Rows(intIndexItem).Cells(7).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("ValorUnitarioRecebido").Value)
                    grdConcilia.Rows(intIndexItem).Cells(8).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("ValorTotalRecebido").Value)

                    ' Uses the same status codes and icons that sbConciliar assigns. Any value
                    ' outside 0 to 5 is stored as "6" with the Abaixo icon, matching sbConciliar's
                    ' fallback branch.
                    Select Case CInt(xmlConciliacao.Elements("Conciliacao").Elements("ItensPedidos").Elements("Item")(intIndexItem).Elements("auxStatus").Value)
                        Case 0
                            grdConcilia.Rows(intIndexItem).Cells(9).Value = "0"
                            grdConcilia.Rows(intIndexItem).Cells(0).Value = My.Resources.Cancel_P
                        Case 1
                            grdConcilia.Rows(intIndexItem).Cells(9).Value = "1"
                            grdConcilia.Rows(intIndexItem).Cells(0).Value = My.Resources.Ok_P
                        Case 2
                            grdConcilia.Rows(intIndexItem).Cells(9).Value = "2"
                            grdConcilia.Rows(intIndexItem).Cells(0).Value = My.Resources.Acima
                        Case 3
                            grdConcilia.Rows(intIndexItem).Cells(9).Value = "3"
                            grdConcilia.Rows(intIndexItem).Cells(0).Value = My.Resources.Abaixo
                        Case 4
                            grdConcilia.Rows(intIndexItem).Cells(9).Value = "4"
                            grdConcilia.Rows(intIndexItem).Cells(0).Value = My.Resources.Acima_At
                        Case 5
                            grdConcilia.Rows(intIndexItem).Cells(9).Value = "5"
                            grdConcilia.Rows(intIndexItem).Cells(0).Value = My.Resources.Baixo_At
                        Case Else
                            grdConcilia.Rows(intIndexItem).Cells(9).Value = "6"
                            grdConcilia.Rows(intIndexItem).Cells(0).Value = My.Resources.Abaixo
                    End Select
                Next

                grdSobra.Rows.Clear()
                ' Value on an element sequence reads the first element's value and yields Nothing
                ' when there is none, so this block is skipped when there are no ItensNaoPedidos
                ' items.
                If xmlConciliacao.Elements("Conciliacao").Elements("ItensNaoPedidos").Elements("Item").Value IsNot Nothing Then
                    For intIndex = 0 To xmlConciliacao.Elements("Conciliacao").Elements("ItensNaoPedidos").Elements("Item").Count - 1
                        grdSobra.Rows.Add(1)
                        grdSobra.Rows(intIndex).Cells(0).Value = xmlConciliacao.Elements("Conciliacao").Elements("ItensNaoPedidos").Elements("Item")(intIndex).Elements("Codigo").Value.Trim
                        grdSobra.Rows(intIndex).Cells(1).Value = xmlConciliacao.Elements("Conciliacao").Elements("ItensNaoPedidos").Elements("Item")(intIndex).Elements("Descricao").Value.Trim
                        grdSobra.Rows(intIndex).Cells(2).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensNaoPedidos").Elements("Item")(intIndex).Elements("QuantidadeRecebida").Value.Trim)
                        grdSobra.Rows(intIndex).Cells(3).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensNaoPedidos").Elements("Item")(intIndex).Elements("ValorUnitarioRecebido").Value.Trim)
                        grdSobra.Rows(intIndex).Cells(4).Value = Globais.fnToDbl(xmlConciliacao.Elements("Conciliacao").Elements("ItensNaoPedidos").Elements("Item")(intIndex).Elements("ValorTotalRecebido").Value.Trim)
                    Next
                End If

            Else
                sbSair(False)
            End If
        Catch ex As Exception
            ' Wraps any failure with a fixed message and keeps the original exception as
            ' InnerException.
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each condensed order item, takes the first still-unused item of objNFeAuxiliar that
    ''' matches it. It writes that item's quantity, unit price and total into columns 6 to 8 and a
    ''' status code and icon into columns 9 and 0. Order items with no match get status 0;
    ''' objNFeAuxiliar items that stay unused are listed in grdSobra.
    ''' </summary>
    Private Sub sbConciliar()
        Dim objNFeAuxiliar As clsPedidoCompra
        Dim intIndexItemPedido As Integer = 0
        Dim intIndexItemNFe As Integer = 0
        Dim intQtdAux As Integer = 0
        Dim booEncontrou As Boolean = False

        Try
            ' Matched items are set to Nothing in this object returned by Clone, not in objNFe,
            ' because sbConfirmar later reads objNFe.Itens and objNFe.Associacoes in full.
            objNFeAuxiliar = objNFe.Clone

            For intIndexItemPedido = 0 To ObjItens.Length - 1
                booEncontrou = False
                For intIndexItemNFe = 0 To objNFeAuxiliar.Itens.Length - 1
                    If objNFeAuxiliar.Itens(intIndexItemNFe) IsNot Nothing Then
                        ' Gives the package quantity for the order item's code and upper-cased
                        ' unit, which the second match rule compares with the association's
                        ' QuantidadeDaEmbalagem.
                        intQtdAux = objNegocio.fnBuscaQuantidadeDaUnidade(ObjItens(intIndexItemPedido).Codmat.Trim, ObjItens(intIndexItemPedido).Undmat.Trim.ToUpper)

                        ' A match needs either the order Codmat to equal the selected
                        ' association's Codigo, or all three of: Codmat2 equal to CodigoMaterial,
                        ' equal package quantity, and the same unit ignoring case. Or and And
                        ' evaluate both sides, and Associacoes is read by the same index as Itens.
                        If ObjItens(intIndexItemPedido).Codmat.Trim = objNFeAuxiliar.Associacoes(intIndexItemNFe).ItensPossiveis(objNFeAuxiliar.Associacoes(intIndexItemNFe).ItemSelecionado).Codigo.Trim Or
                           (ObjItens(intIndexItemPedido).Codmat2.Trim = objNFeAuxiliar.Associacoes(intIndexItemNFe).ItensPossiveis(objNFeAuxiliar.Associacoes(intIndexItemNFe).ItemSelecionado).CodigoMaterial.Trim And
                           objNFeAuxiliar.Associacoes(intIndexItemNFe).ItensPossiveis(objNFeAuxiliar.Associacoes(intIndexItemNFe).ItemSelecionado).QuantidadeDaEmbalagem = intQtdAux And
                           objNFeAuxiliar.Associacoes(intIndexItemNFe).ItensPossiveis(objNFeAuxiliar.Associacoes(intIndexItemNFe).ItemSelecionado).Unidade.Trim.ToUpper = ObjItens(intIndexItemPedido).Undmat.Trim.ToUpper) Then
                            grdConcilia.Rows(intIndexItemPedido).Cells(6).Value = objNFeAuxiliar.Itens(intIndexItemNFe).Qtdmat   'Qtd
                            grdConcilia.Rows(intIndexItemPedido).Cells(7).Value = objNFeAuxiliar.Itens(intIndexItemNFe).Valunit   'vlr unit
                            grdConcilia.Rows(intIndexItemPedido).Cells(8).Value = objNFeAuxiliar.Itens(intIndexItemNFe).Qtdmat * objNFeAuxiliar.Itens(intIndexItemNFe).Valunit

                            ' Quantity is checked before price, so price codes 4 and 5 only appear
                            ' when quantities are equal. For example, ordered 10 at 5.0 and
                            ' received 12 at 4.0 gives "2", not "5". Code 6 is reached only when
                            ' no comparison holds, such as when a value is NaN.
                            If ObjItens(intIndexItemPedido).Qtdmat = objNFeAuxiliar.Itens(intIndexItemNFe).Qtdmat And ObjItens(intIndexItemPedido).Valunit = objNFeAuxiliar.Itens(intIndexItemNFe).Valunit Then
                                grdConcilia.Rows(intIndexItemPedido).Cells(9).Value = "1"
                                grdConcilia.Rows(intIndexItemPedido).Cells(0).Value = My.Resources.Ok_P
                            ElseIf ObjItens(intIndexItemPedido).Qtdmat < objNFeAuxiliar.Itens(intIndexItemNFe).Qtdmat Then
                                grdConcilia.Rows(intIndexItemPedido).Cells(9).Value = "2"
                                grdConcilia.Rows(intIndexItemPedido).Cells(0).Value = My.Resources.Acima
                            ElseIf ObjItens(intIndexItemPedido).Qtdmat > objNFeAuxiliar.Itens(intIndexItemNFe).Qtdmat Then
                                grdConcilia.Rows(intIndexItemPedido).Cells(9).Value = "3"
                                grdConcilia.Rows(intIndexItemPedido).Cells(0).Value = My.Resources.Abaixo
                            ElseIf ObjItens(intIndexItemPedido).Valunit < objNFeAuxiliar.Itens(intIndexItemNFe).Valunit Then
                                grdConcilia.Rows(intIndexItemPedido).Cells(9).Value = "4"
                                grdConcilia.Rows(intIndexItemPedido).Cells(0).Value = My.Resources.Acima_At
                            ElseIf ObjItens(intIndexItemPedido).Valunit > objNFeAuxiliar.Itens(intIndexItemNFe).Valunit Then
                                grdConcilia.Rows(intIndexItemPedido).Cells(9).Value = "5"
                                grdConcilia.Rows(intIndexItemPedido).Cells(0).Value = My.Resources.Baixo_At
                            Else
                                grdConcilia.Rows(intIndexItemPedido).Cells(9).Value = "6"
                                grdConcilia.Rows(intIndexItemPedido).Cells(0).Value = My.Resources.Abaixo
                            End If

                            ' Consumes the matched item so that no second order item can claim it
                            ' and it is not listed as a leftover.
                            objNFeAuxiliar.Itens(intIndexItemNFe) = Nothing
                            booEncontrou = True
                            Exit For

                        End If
                    End If
                Next

                'Caso não tenha encontrado item correspondente o item é marcado como cancelado
                If Not booEncontrou Then
                    grdConcilia.Rows(intIndexItemPedido).Cells(9).Value = "0"
                    grdConcilia.Rows(intIndexItemPedido).Cells(0).Value = My.Resources.Cancel_P
                End If
            Next

            ' Rebuilds grdSobra from the unconsumed items. intIndexItemNFe is reused as the output
            ' row counter, because consumed slots are skipped and the loop index would leave gaps.
            grdSobra.Rows.Clear()
            intIndexItemNFe = 0
            For intIndexItemPedido = 0 To objNFeAuxiliar.Itens.Length - 1
                If objNFeAuxiliar.Itens(intIndexItemPedido) IsNot Nothing Then
                    grdSobra.Rows.Add(1)
                    grdSobra.Rows(intIndexItemNFe).Cells(0).Value = objNFeAuxiliar.Itens(intIndexItemPedido).Codmat
                    grdSobra.Rows(intIndexItemNFe).Cells(1).Value = objNFeAuxiliar.Itens(intIndexItemPedido).Dscmat
                    grdSobra.Rows(intIndexItemNFe).Cells(2).Value = objNFeAuxiliar.Itens(intIndexItemPedido).Qtdmat
                    grdSobra.Rows(intIndexItemNFe).Cells(3).Value = objNFeAuxiliar.Itens(intIndexItemPedido).Valunit
                    grdSobra.Rows(intIndexItemNFe).Cells(4).Value = objNFeAuxiliar.Itens(intIndexItemPedido).Qtdmat * objNFeAuxiliar.Itens(intIndexItemPedido).Valunit
                    ' Advances only when a row was added, so this counter always equals grdSobra's
                    ' row count.
                    intIndexItemNFe += 1
                End If
            Next

            ' Runs only after both grids are filled, so it sees the final status and leftover
            ' rows.
            sbSalvaConciliacao()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Needs objPedidos and objNFe to be set, since their Length is read directly.
    ''' objNFe.Associacoes must line up by index with objNFe.Itens, and each ItemSelecionado must be
    ''' a valid index into ItensPossiveis.
    ''' </summary>
    Public Sub sbConfirmar()
        Dim objPdcAux() As clsPedidoCompra = Nothing
        Dim objItensNFe As PedidoCompra.clsPecIt() = Nothing
        Dim intIndexPedido As Integer = 0
        Dim intIndexItemNFe As Integer = 0

        Try

            For intIndexPedido = 0 To objPedidos.Length - 1
                If objPdcAux IsNot Nothing Then
                    ' Grows the array by one slot, the same way sbCarregaTela builds ObjItens.
                    ReDim Preserve objPdcAux(objPdcAux.Length)
                Else
                    ReDim objPdcAux(0)
                End If

                ' Passes clones of the orders to fnCalculaConciliacao rather than the entries of
                ' objPedidos, which is replaced by the result afterwards.
                objPdcAux(objPdcAux.Length - 1) = objPedidos(intIndexPedido).Clone
            Next

            objItensNFe = Nothing
            For intIndexItemNFe = 0 To objNFe.Itens.Length - 1
                If objItensNFe IsNot Nothing Then
                    ReDim Preserve objItensNFe(objItensNFe.Length)
                Else
                    ReDim objItensNFe(0)
                End If

                ' Each objNFe item is cloned so that the code and unit overwrites below land on
                ' the clone and not on objNFe.Itens.
                objItensNFe(objItensNFe.Length - 1) = objNFe.Itens(intIndexItemNFe).Clone

                ' Replaces the item's code, second code and unit with those of the selected
                ' association, the same fields sbConciliar matched on, so fnCalculaConciliacao
                ' receives the items coded like the order items.
                objItensNFe(objItensNFe.Length - 1).Codmat = objNFe.Associacoes(intIndexItemNFe).ItensPossiveis(objNFe.Associacoes(intIndexItemNFe).ItemSelecionado).Codigo
                objItensNFe(objItensNFe.Length - 1).Codmat2 = objNFe.Associacoes(intIndexItemNFe).ItensPossiveis(objNFe.Associacoes(intIndexItemNFe).ItemSelecionado).CodigoMaterial
                objItensNFe(objItensNFe.Length - 1).Undmat = objNFe.Associacoes(intIndexItemNFe).ItensPossiveis(objNFe.Associacoes(intIndexItemNFe).ItemSelecionado).Unidade

            Next
            ' The returned array replaces objPedidos, so a later sbCarregaTela call builds its
            ' grid from these calculated orders.
            objPedidos = objNegocio.fnCalculaConciliacao(objPdcAux, objItensNFe)

        Catch ex As Exception
            ' Wraps any failure with a fixed message and keeps the original exception as
            ' InnerException.
            Throw New Exception("Erro ao confirmar conciliação.", ex)
        End Try
    End Sub

End Class
