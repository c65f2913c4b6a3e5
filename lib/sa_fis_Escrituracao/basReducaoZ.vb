''' <summary>
''' A Z reduction of a fiscal printer: its counters and totals, the totals by tax situation (Detalhes) and
''' the coupons of the day.
''' </summary>
Public Class basReducaoZ
    Public Property DataDaReducao As Date
    Public Property COOinicial As String = ""
    Public Property COOfinal As String = ""
    Public Property CRZ As String = ""
    Public Property CRO As String = ""
    Public Property ValorVendaBruta As Double
    Public Property ValorTotalizadorGeral As Double
    Public Property Detalhes As New List(Of basDetalheReducaoZ)
    Public Property Cupons As New List(Of basCupom)
End Class
