''' <summary>
''' Um valor de uma coluna (uma linha do relatório), com cor e estilo próprios quando dados, e uma
''' linha desenhada junto a ele (Y relativos à linha do valor).
''' </summary>
<Serializable>
Public Class basValorColuna

    Public Property Valor As String
    Public Property Cor As Color = Color.Empty
    Public Property Estilo As FontStyle?
    Public Property Linha As basLinha

End Class
