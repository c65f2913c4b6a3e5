''' <summary>
''' Uma coluna de valores: o primeiro fica no ponto da coluna e cada um dos seguintes uma altura da
''' fonte mais o espaçamento abaixo do anterior.
''' </summary>
<Serializable>
Public Class basColuna

    Public Property Nome As String
    Public Property Formato As New basTexto
    Public Property Valores As New List(Of basValorColuna)

End Class
