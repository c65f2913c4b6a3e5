''' <summary>
''' A department of the company, as the document screens list it: its code and description.
''' </summary>
Public Class basDepartamentoResumo
    Public Property Codigo As String = ""
    Public Property Descricao As String = ""
End Class
