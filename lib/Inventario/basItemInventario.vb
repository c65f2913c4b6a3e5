''' <summary>
''' One product of the inventory: its quantity on the date and what that quantity is worth by each price.
''' </summary>
Public Class basItemInventario
    Public Property Codigo As String = ""
    Public Property Descricao As String = ""
    Public Property Unidade As String = ""
    Public Property CodNCM As String = ""
    Public Property CodReferencia As String = ""
    Public Property PercICMS As Double
    Public Property Quantidade As Double
    Public Property ValoresTotais As New basValoresInventario
End Class
