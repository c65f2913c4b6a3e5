''' <summary>
''' O papel (tamanho em mm, orientação), as bordas, a impressora (vazia: a padrão), se mostra a
''' visualização e o diálogo de impressão, e os padrões trocados nos textos.
''' </summary>
<Serializable>
Public Class basConfiguracao

    Public Enum enmOrientacao
        Retrato
        Paisagem
    End Enum

    Public Property Preview As Boolean
    Public Property ExibeDialogo As Boolean
    Public Property Orientacao As enmOrientacao = enmOrientacao.Retrato
    Public Property Tamanho As New basTamanho With {.Altura = 297, .Largura = 210}
    Public Property BordaEsquerda As Double
    Public Property BordaSuperior As Double
    Public Property Impressora As String
    Public Property PadroesDeSubstituicao As New basPadroesDeSubstituicao

    Public Function Clone() As basConfiguracao
        Return modSerializacao.fnClona(Me)
    End Function

End Class
