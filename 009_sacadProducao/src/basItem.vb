''' <summary>
''' One component line of a unit's label (basImprimir): its name and series.
''' </summary>
Public Class basItem
    Public Nome As String = ""
    Public Serie As String = ""
End Class
