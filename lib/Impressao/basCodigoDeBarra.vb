''' <summary>
''' Um código de barras da página: tipo, valor, caixa onde é desenhado e se o valor é escrito embaixo.
''' </summary>
<Serializable>
Public Class basCodigoDeBarra

    Public Enum enmTipoCodigo
        Code128
        Code128B
        Code128C
        QRCode
        Interleaved2de5
    End Enum

    Public Property Tipo As enmTipoCodigo
    Public Property Valor As String
    Public Property Posicao As New basPosicao
    Public Property Tamanho As New basTamanho
    Public Property ExibeTexto As Boolean

End Class
