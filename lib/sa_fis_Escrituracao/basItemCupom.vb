''' <summary>
''' An item of a coupon; StatusItem "OK" when not cancelled.
''' </summary>
Public Class basItemCupom
    Public Property StatusItem As String = ""
    Public Property CST As String = ""
    Public Property ValorISS As Double
    Public Property AliquotaICMS As Double
    Public Property Quantidade As Double
    Public Property ValorTotal As Double
    Public Property ValorBaseICMS As Double
    Public Property ValorICMS As Double
    Public Property Produto As New basProduto
End Class
