Imports System.IO
Imports Configuracao
Imports Selbetec

''' <summary>
''' The licence check of 002 as the start calls it: CInicio.Fprocessa, and through 014's
''' fnVerificaLicencaLocal the activation against the licence server stand-in, which listens at the
''' address of 002's setting.
''' </summary>
Public Class CInicioTests
    Private Const CNPJ As String = "11222333000181"
    Private Const PRODUTO As String = "0002 - Gold"

    ' Company 1 (CNPJ above) and the database version come from the SQL Server stand-in.
    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "Selbetec.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
    End Sub

    Private Function fnArquivoInexistente() As String
        ' Built as 014 builds it: folder, "\SSTI", product code, company, ".lic".
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) & "\SSTI00021.lic"
    End Function

    ''' <summary>Clicks, in each form that opens meanwhile, the button with one of the texts.</summary>
    Private Function fnResponde(p_strBotoes() As String, p_fnChama As Func(Of String)) As String
        Dim tmrResponde As New Timer With {.Interval = 300}
        AddHandler tmrResponde.Tick, Sub()
                                         For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                             Dim btnAlvo As Button = frmTela.Controls.OfType(Of Button).FirstOrDefault(Function(b) p_strBotoes.Contains(b.Text.Replace("&", "")))
                                             If btnAlvo IsNot Nothing Then btnAlvo.PerformClick()
                                         Next
                                     End Sub
        tmrResponde.Start()
        Try
            Return p_fnChama()
        Finally
            tmrResponde.Dispose()
        End Try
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
    Public Sub Fprocessa_ArquivoQueNaoSeLe_RespondeErro()
        Dim strPasta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strPasta)
        File.WriteAllText(Path.Combine(strPasta, "SSTI00021.lic"), "00")

        ' The error is also shown in a message box, answered Ok.
        Dim strResposta As String = fnResponde({"OK", "Ok"}, Function() New CInicio().Fprocessa(CNPJ, PRODUTO, strPasta & "\SSTI00021.lic"))

        Assert.StartsWith("99 - Erro", strResposta)
    End Sub

    <Fact>
    Public Sub fnVerificaLicencaLocal_AtivacaoAutomaticaRecusada_Responde99()
        Dim objServidor As New Licenca.ServidorLicenca("http://127.0.0.1:5555/")
        objServidor.Iniciar()
        Try
            Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
            objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")

            ' No licence file under /Elroro: Yes to "deseja ativar agora?", then the automatic activation.
            Dim strResposta As String = fnResponde({"Yes", "Automática"}, Function() objNegocio.fnVerificaLicencaLocal())

            Assert.StartsWith("99 - ATENÇÃO", strResposta)
            Assert.Contains(CNPJ, strResposta)
        Finally
            objServidor.Parar()
        End Try
    End Sub
End Class
