''' <summary>
''' The totals of a note's items of one CFOP and ICMS rate (Sintegra records 50 and 53).
''' </summary>
Public Class basAnaliticoCFOP
    Public Property CFOP As String = ""
    Public Property AliquotaICMS As Double
    Public Property ValorContabil As Double
    Public Property ValorBaseICMS As Double
    Public Property ValorICMS As Double
    Public Property ValorIsentosICMS As Double
    Public Property ValorOutrosICMS As Double
    Public Property ValorBaseICMSS As Double
    Public Property ValorICMSS As Double
End Class
