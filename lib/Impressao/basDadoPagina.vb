''' <summary>
''' O que é de uma página só: os mesmos elementos da estrutura e as colunas de valores.
''' </summary>
<Serializable>
Public Class basDadoPagina
    Inherits basEstrutura

    Public Property Colunas As New List(Of basColuna)

    ''' <summary>
    ''' Declara a coluna p_strNome; os valores vêm por sbAdicionaValorAColuna.
    ''' </summary>
    Public Sub sbAdicionaColuna(p_strNome As String, ForeColor As Color, Font As String, FontSize As Double, Left As Double, Top As Double,
                                Optional FontStyle As FontStyle = FontStyle.Regular, Optional Rotacao As Double = 0, Optional Height As Double = 0,
                                Optional enm_AlinVertical As basAlinhamento.enmAlinVertical = basAlinhamento.enmAlinVertical.Superior,
                                Optional enm_AlinHorizontal As basAlinhamento.enmAlinHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                                Optional LargurePapel As Double = 0)
        Try
            ' Declared again at the same place (once per row, as 019's cash reports do), it is the same column: its values go on below.
            If Colunas.Any(Function(c) String.Equals(c.Nome, p_strNome, StringComparison.OrdinalIgnoreCase) AndAlso c.Formato.Posicao.X = Left AndAlso c.Formato.Posicao.Y = Top) Then Exit Sub
            Dim objColuna As New basColuna
            objColuna.Nome = p_strNome
            With objColuna.Formato
                .Cor = ForeColor
                .Fonte = Font
                .Tamanho = FontSize
                .Posicao.X = Left
                .Posicao.Y = Top
                .Estilo = FontStyle
                .Rotacao = Rotacao
                .Espacamento = Height
                .AlinhamentoVertical = enm_AlinVertical
                .AlinhamentoHorizontal = enm_AlinHorizontal
                .LarguraMaxima = LargurePapel
            End With
            Colunas.Add(objColuna)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Põe p_strValor na próxima linha da coluna p_strNome; uma coluna que a página não declara
    ''' não recebe o valor.
    ''' </summary>
    Public Sub sbAdicionaValorAColuna(p_strNome As String, p_strValor As String, Optional p_objCor As Color = Nothing,
                                      Optional p_enmEstilo As FontStyle? = Nothing, Optional p_objLinha As basLinha = Nothing)
        Try
            Dim objColuna As basColuna = Colunas.LastOrDefault(Function(c) String.Equals(c.Nome, p_strNome, StringComparison.OrdinalIgnoreCase))
            If objColuna Is Nothing Then Exit Sub
            objColuna.Valores.Add(New basValorColuna With {.Valor = If(p_strValor, ""), .Cor = p_objCor, .Estilo = p_enmEstilo, .Linha = p_objLinha})
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbAdicionaValorAColuna(p_strNome As String, p_strValor As String, p_objLinha As basLinha)
        sbAdicionaValorAColuna(p_strNome, p_strValor, Nothing, Nothing, p_objLinha)
    End Sub

    Public Shadows Function Clone() As basDadoPagina
        Return modSerializacao.fnClona(Me)
    End Function

End Class
