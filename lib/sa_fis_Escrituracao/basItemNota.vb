''' <summary>
''' An item of a note (Sintegra record 54).
''' </summary>
Public Class basItemNota
    ''' <summary>
    ''' sbSomaItem fills these. CFOP is the item's NATOPER, or the note's when that is zero.
    ''' ValorDesconto sums three discount columns.
    ''' </summary>
    Public Property CFOP As String = ""
    Public Property CST As String = ""
    Public Property Quantidade As Double
    Public Property ValorTotal As Double
    Public Property ValorDesconto As Double
    Public Property ValorBaseICMS As Double
    Public Property ValorBaseICMSS As Double
    Public Property ValorIPI As Double
    Public Property AliquotaICMS As Double
    Public Property Produto As New basProduto
End Class
