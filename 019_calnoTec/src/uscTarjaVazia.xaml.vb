''' <summary>
''' Placeholder control class with no members of its own.
''' </summary>
Public Class uscTarjaVazia

End Class
