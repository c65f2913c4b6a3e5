''' <summary>
''' How a kind of cash movement of the point of sale is paid or received (SATBPDV_FORMASDEPAGAMENTO): the
''' TPPAGREC its card and cheque documents are written with.
''' </summary>
Public Class basFormasDePagamento
    Public Property Empresa As Integer
    Public Property Codigotransacao As Integer
    Public Property Descricao As String = ""
    Public Property Tppagrec As String = ""
End Class
