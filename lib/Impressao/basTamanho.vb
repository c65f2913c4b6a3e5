''' <summary>
''' Altura e largura, em milímetros.
''' </summary>
<Serializable>
Public Class basTamanho

    Public Property Altura As Double
    Public Property Largura As Double

End Class
