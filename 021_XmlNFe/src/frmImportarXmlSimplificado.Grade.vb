' Writes the purchase order items' Valunit, Valdesc, ValTotal and Percicms values into grid
' columns 5, 7, 8 and 10 as two-decimal text.
Partial Friend Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

    Private Sub sbRecarregarValoresItensParaGrid()
        Try
            ' Row i is taken to match item i; if the grid has fewer rows, the exception is caught
            ' and ignored, so earlier rows keep their new values and the rest stay unchanged.
            For i As Integer = 0 To oPedidoCompra.Itens.Length - 1
                ' Each row gets its own item's values, in the format of the item fields.
                grdItens.Rows(i).Cells(5).Value = Format(oPedidoCompra.Itens(i).Valunit, "0.00")
                grdItens.Rows(i).Cells(7).Value = Format(oPedidoCompra.Itens(i).Valdesc, "0.00")
                grdItens.Rows(i).Cells(8).Value = Format(oPedidoCompra.Itens(i).ValTotal, "0.00")
                grdItens.Rows(i).Cells(10).Value = Format(oPedidoCompra.Itens(i).Percicms, "0.00")
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
