''' <summary>
''' Um ícone desenhado na página (tesoura da linha de recorte, ponto de venda).
''' </summary>
<Serializable>
Public Class basIcone

    Public Enum enmIcones
        Tesoura
        PontoVenda
    End Enum

    Public Property Icone As enmIcones
    Public Property Posicao As New basPosicao
    Public Property Tamanho As New basTamanho
    Public Property Rotacao As Double

End Class
