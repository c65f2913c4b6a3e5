Imports System.IO
Imports Configuracao
Imports Selbetec

''' <summary>
''' The licence check of 002 as the start calls it: CInicio.Fprocessa, then CInicio.Fativar against
''' the licence server stand-in, which listens at the address of 002's setting.
''' </summary>
Public Class CInicioTests
    Private Const CNPJ As String = "11222333000181"
    Private Const PRODUTO As String = "0002 - Gold"

    ' The activation reads the database version (TBADA) through the SQL Server stand-in.
    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "Selbetec.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
    End Sub

    Private Function fnArquivoInexistente() As String
        ' Built as 014 builds it: folder, "\SSTI", product code, company, ".lic".
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) & "\SSTI00021.lic"
    End Function

    <Fact>
    Public Sub Fprocessa_SemArquivoDeLicenca_RespondeArquivoNaoEncontrado()
        Dim strResposta As String = New CInicio().Fprocessa(CNPJ, PRODUTO, fnArquivoInexistente())

        Assert.StartsWith("77", strResposta)
        Assert.Equal(1, Cripto.GEmpresa)
    End Sub

    <Fact>
    Public Sub Fprocessa_SemCnpj_RespondeParametrosInvalidos()
        Assert.StartsWith("88", New CInicio().Fprocessa("", PRODUTO, fnArquivoInexistente()))
    End Sub

    <Fact>
    Public Sub Fativar_AtivacaoAutomatica_ServidorRecusa()
        Dim objServidor As New Licenca.ServidorLicenca("http://127.0.0.1:5555/")
        objServidor.Iniciar()
        Try
            Dim objLicenca As New CInicio
            objLicenca.Fprocessa(CNPJ, PRODUTO, fnArquivoInexistente())
            Dim strResposta As String = objLicenca.Fativar(1)

            Assert.StartsWith("99 - ATENÇÃO", strResposta)
            Assert.Contains(CNPJ, strResposta)
        Finally
            objServidor.Parar()
        End Try
    End Sub
End Class
