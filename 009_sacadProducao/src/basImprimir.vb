''' <summary>
''' One unit's label for sbImprimirEtiquetas: the lot's product code and the unit's components.
''' </summary>
Public Class basImprimir
    Public Produto As String = ""
    Public Itens As New List(Of basItem)
End Class
