''' <summary>
''' One CFOP tied to a movement type.
''' </summary>
Public Class basTipoMovimentoCFOP
    Public Property Cfop As Integer
End Class
