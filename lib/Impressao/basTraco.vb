''' <summary>
''' Cor e espessura (mm) de um traço; espessura 0 desenha o traço mais fino.
''' </summary>
<Serializable>
Public Class basTraco

    Public Property Cor As Color = Color.Black
    Public Property Espessura As Double

End Class
