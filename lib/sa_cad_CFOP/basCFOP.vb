''' <summary>
''' A fiscal operation code of the company (table TBNOP): the four-digit CFOP and its description.
''' </summary>
Public Class basCFOP
    Public Property Codigo As String = ""
    Public Property Descricao As String = ""
End Class
