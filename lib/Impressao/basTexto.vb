''' <summary>
''' Um texto da página: formato, ponto, alinhamento e os seus valores, um por linha.
''' </summary>
<Serializable>
Public Class basTexto

    Public Property Cor As Color = Color.Black
    Public Property Fonte As String = "ARIAL"
    Public Property Tamanho As Double = 8
    Public Property Posicao As New basPosicao
    Public Property Estilo As FontStyle = FontStyle.Regular
    ''' <summary>Graus, no sentido horário (270 escreve de baixo para cima).</summary>
    Public Property Rotacao As Double
    ''' <summary>Espaço (mm) somado à altura da fonte entre uma linha e a seguinte.</summary>
    Public Property Espacamento As Double
    Public Property AlinhamentoVertical As basAlinhamento.enmAlinVertical = basAlinhamento.enmAlinVertical.Superior
    Public Property AlinhamentoHorizontal As basAlinhamento.enmAlinHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda
    ''' <summary>Largura (mm) em que o texto quebra em linhas; 0 não quebra.</summary>
    Public Property LarguraMaxima As Double
    ''' <summary>Altura (mm) além da qual as linhas não são impressas; 0 não limita.</summary>
    Public Property AlturaMaxima As Double
    Public Property MargemSuperior As Double
    Public Property Valores As New List(Of String)
    ''' <summary>A linha desenhada com o valor de cada índice, com Y relativos à linha desse valor.</summary>
    Public Property LinhasDosValores As New Dictionary(Of Integer, basLinha)

    Public Sub sbAdicionaValor(Valor As String, Optional p_objLinha As basLinha = Nothing)
        Valores.Add(If(Valor, ""))
        If p_objLinha IsNot Nothing Then LinhasDosValores(Valores.Count - 1) = p_objLinha
    End Sub

End Class
