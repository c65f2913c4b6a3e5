''' <summary>
''' A product as the bookkeeping lists it (Sintegra record 75).
''' </summary>
Public Class basProduto
    Public Property Codigo As String = ""
    Public Property CodigoMaterial As String = ""
    Public Property Descricao As String = ""
    Public Property DescricaoUnidade As String = ""
    Public Property QuantidadeUnidade As Integer
    Public Property Referencia As String = ""
    Public Property Unidade As String = ""
    Public Property NCM As String = ""
    Public Property AliquotaICMS As Double
End Class
