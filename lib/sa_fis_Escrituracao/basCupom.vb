''' <summary>
''' A coupon of a Z reduction with its items (Sintegra record 60D).
''' </summary>
Public Class basCupom
    Public Property Itens As New List(Of basItemCupom)
End Class
