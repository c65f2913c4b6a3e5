''' <summary>
''' Um par chave/valor: a chave, onde aparecer num texto, é trocada pelo valor ao imprimir.
''' </summary>
<Serializable>
Public Class basPadrao

    Public Property Chave As String
    Public Property Valor As String

End Class
