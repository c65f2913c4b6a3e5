''' <summary>
''' A miscellaneous receipt taken at a point of sale (SATBPDV_RECEBIMENTOSDIVERSOS): a document paid at the till,
''' tied to the note (ID_NFCE) that records it.
''' </summary>
Public Class basRecebimentosDiversos

    Public Property Empresa As Integer
    Public Property Numeropdv As Integer
    Public Property IdNfce As Integer
    Public Property Sequencial As Integer
    Public Property CodigoTransacao As Integer
    Public Property Transacao As String = ""
    Public Property Numdocumento As String = ""
    Public Property Valor As Double
    Public Property Status As String = ""
    Public Property Data As String = ""
    Public Property Hora As String = ""

End Class
