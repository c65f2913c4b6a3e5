''' <summary>
''' Header of the compact supplier report: the company, the date and the time it was printed.
''' </summary>
Friend Class basCabecalhoRelatorioCompactadoFornecedor

    Public Property Empresa As String = ""
    Public Property Data As String = ""
    Public Property Hora As String = ""

End Class
