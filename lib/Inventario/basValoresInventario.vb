''' <summary>
''' The value of an inventory item (quantity times the unit price or cost) by each of the prices the
''' setting IN_PrecoInventario chooses from.
''' </summary>
Public Class basValoresInventario
    Public Property PrecoProduto As Double
    Public Property PrecoUltimaCompra As Double
    Public Property PrecoUltimaVenda As Double
    Public Property CustoContabil As Double
    Public Property CustoGerencial As Double
    Public Property CustoMedio As Double
    Public Property CustoPadrao As Double
End Class
