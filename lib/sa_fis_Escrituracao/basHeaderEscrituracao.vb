''' <summary>
''' The bookkeeping of a period of a company; there is none while a blocking critic stands.
''' </summary>
Public Class basHeaderEscrituracao
    Public Property Empresa As Integer
    Public Property DataInicial As Date
    Public Property DataFinal As Date
    Public Property Usuario As String = ""
End Class
