''' <summary>
''' O banco emissor e o beneficiário, comuns a todos os boletos de um basBoletoSimples.
''' </summary>
Public Class basCabecalhoBoletoSimples

    Public Enum enm_Bancos
        BancoBrasil
        Bradesco
        CaixaEconomica
        HSBC
        Itau
        Santander
        BancoDoNordeste
        Safra
    End Enum

    Public Property Banco As enm_Bancos
    Public Property SubsBeneficiarioNome As String
    Public Property SubsBeneficiarioCNPJ As String
    Public Property SubsBeneficiarioEndereco As String

End Class
