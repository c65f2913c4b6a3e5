''' <summary>
''' The total of a Z reduction for one tax situation or rate (Sintegra record 60A).
''' </summary>
Public Class basDetalheReducaoZ
    Public Property Situacao As String = ""
    Public Property ValorContabil As Double
End Class
