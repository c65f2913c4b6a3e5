''' <summary>
''' A country: its code (as the NF-e sends it) and name.
''' </summary>
Public Class basPais
    Public Property Codpais As Integer
    Public Property Pais As String = ""
End Class
