''' <summary>
''' Uma linha reta de PontoA a PontoB. Presa a um valor de coluna, os Y são relativos à linha desse valor.
''' </summary>
<Serializable>
Public Class basLinha

    Public Property PontoA As New basPosicao
    Public Property PontoB As New basPosicao
    Public Property Traco As New basTraco

End Class
