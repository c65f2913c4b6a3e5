''' <summary>
''' Uma coluna de valores: o primeiro fica no ponto da coluna e cada um dos seguintes uma altura da
''' fonte mais o espaçamento abaixo do anterior, e mais abaixo quando um valor de uma linha acima se
''' escreve em várias (quebrado na largura máxima).
''' </summary>
<Serializable>
Public Class basColuna

    Public Property Nome As String
    Public Property Formato As New basTexto
    Public Property Valores As New List(Of basValorColuna)

End Class
