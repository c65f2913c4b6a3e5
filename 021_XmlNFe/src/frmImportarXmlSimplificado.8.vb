Partial Friend Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row i of grdItens is taken to match item i of oPedidoCompra.Itens, so the grid needs at
    ''' least that many rows.
    ''' </summary>
    Private Sub sbRecarregarValoresItensParaGrid()
        Try
            For i As Integer = 0 To oPedidoCompra.Itens.Length - 1
                ' The same typed text goes unparsed into every row.
                grdItens.Rows(i).Cells(5).Value = txValUnitItem.Text
                grdItens.Rows(i).Cells(7).Value = txValDescPecit.Text
                grdItens.Rows(i).Cells(8).Value = txValorTotalItem.Text
                grdItens.Rows(i).Cells(10).Value = txAliquotaIcmsItem.Text
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
