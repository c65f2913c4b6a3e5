''' <summary>
''' One cost centre (table satbctb_ccusto): type 1 synthetic, type 2 analytical under its Ccustopai. DescPai holds the
''' parent's description for the picker.
''' </summary>
Public Class basCentroCusto
    Public Property Grpempresa As Integer
    Public Property Ccusto As String = ""
    Public Property Descricao As String = ""
    Public Property Tipo As Integer
    Public Property Nivel As Integer
    Public Property Ccustopai As String = ""
    Public Property Campoxml As String = ""
    Public Property Camposcript As String = ""
    Public Property DescPai As String = ""
    Public Property Status As Integer
End Class
