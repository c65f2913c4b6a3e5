''' <summary>
''' Boletos de um banco e de um beneficiário: um por item de Dados, cada um numa página.
''' </summary>
Public Class basBoletoSimples

    Public Property Cabecalho As New basCabecalhoBoletoSimples
    Public Property Dados As New List(Of basDadosBoletoSimples)

End Class
