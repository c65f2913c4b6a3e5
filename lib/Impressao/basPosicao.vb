''' <summary>
''' Um ponto da página, em milímetros a partir das bordas.
''' </summary>
<Serializable>
Public Class basPosicao

    Public Property X As Single
    Public Property Y As Single

End Class
