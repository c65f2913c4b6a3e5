''' <summary>
''' The compact supplier report: its header and one row per supplier.
''' </summary>
Friend Class basRelatorioCompactadoFornecedor

    Public Property Cabecalho As New basCabecalhoRelatorioCompactadoFornecedor
    Public Property Dados As New List(Of basDadosRelatorioCompactadoFornecedor)

End Class
