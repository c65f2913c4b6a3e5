''' <summary>
''' A fiscal note of the period. TipoNota is "ENTRADA" or "SAIDA", with " TRA" for a freight note;
''' StatusDaNota is "OK" or "CANCELADA"; TipoEmissao "P" (own issue) or "T" (third party's).
''' </summary>
Public Class basNotaFiscal
    Public Property Seq As Long
    Public Property TipoNota As String = ""
    Public Property StatusDaNota As String = ""
    Public Property Participante As New basParticipante
    Public Property UF As String = ""
    Public Property DataEntSai As Date
    Public Property ModeloNf As String = ""
    Public Property SerieNf As String = ""
    Public Property Numnf As String = ""
    Public Property TipoEmissao As String = ""
    Public Property TipoFrete As String = ""
    Public Property ValorTotalNota As Double
    Public Property ValorBaseICMS As Double
    Public Property ValorICMS As Double
    Public Property ValorIsentosICMS As Double
    Public Property ValorOutrosICMS As Double
    Public Property ValorICMSS As Double
    Public Property AnaliticoCFOP As New List(Of basAnaliticoCFOP)
    Public Property Itens As New List(Of basItemNota)
End Class
