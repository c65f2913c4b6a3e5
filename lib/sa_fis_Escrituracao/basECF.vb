''' <summary>
''' A fiscal printer (ECF) and its Z reductions of the period (Sintegra records 60M, 60A, 60D).
''' </summary>
Public Class basECF
    Public Property SerieECF As String = ""
    Public Property NumECF As String = ""
    Public Property ReducoesZ As New List(Of basReducaoZ)
End Class
