''' <summary>
''' Um retângulo (ou, com Circulo, a elipse inscrita nele); CorFundo vazia não preenche.
''' </summary>
<Serializable>
Public Class basRetangulo

    Public Property Posicao As New basPosicao
    Public Property Tamanho As New basTamanho
    Public Property Traco As New basTraco
    Public Property CorFundo As Color = Color.Empty
    Public Property Circulo As Boolean

End Class
