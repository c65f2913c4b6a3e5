' Plain field holders for the peripherals request report: one class for the header block and one
' for each detail row, every field a string that starts empty.
Imports Impressao

Public Class basCabecalhoSolicitacaoPerifericos
    Public CNPJ As String = ""
    Public Empresa As String = ""
    Public InscEstad As String = ""
    Public NomeEmpresa As String = ""
    Public Usuario As String = ""
    Public DataHora As String = ""

End Class

Public Class basDadoSolicitacaoPerifericos
    Public NumeroDaPagina As String = ""
    Public Codigo As String = ""
    Public Referencia As String = ""
    Public Descricao As String = ""
    Public Quantidade As String = ""
End Class
