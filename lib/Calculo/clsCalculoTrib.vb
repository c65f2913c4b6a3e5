''' <summary>
''' A custom calculation of a taxation (column CALCULO of SATBFIS_TRIBUTACAO, one element per calculation with
''' its description and expression).
''' </summary>
Public Class clsCalculoTrib

    Public Property Descricao As String = ""
    Public Property Expressao As String = ""

End Class
