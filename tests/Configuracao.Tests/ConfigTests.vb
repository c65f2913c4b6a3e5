Imports Microsoft.Win32
Imports Configuracao

''' <summary>
''' As regras de Config: o lock da configuração, as configurações gravadas e lidas na chave do registro (a mesma que
''' o 017 lê) e a conexão gravada pela tela inicial. O registro do Mono fica numa pasta temporária deste processo.
''' </summary>
Public Class ConfigTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(IO.Path.GetTempPath(), "registro_" & Process.GetCurrentProcess.Id))
    End Sub

    Private Shared Function fnValorRegistro(p_strNome As String) As Object
        Using objChave = Registry.LocalMachine.OpenSubKey(Config.CHAVE_INI)
            Return objChave.GetValue(p_strNome)
        End Using
    End Function

    <Fact>
    Public Sub Lock_SoQuemTemAChaveDestrava_EForcarDestravaSempre()
        Config.sbForcarDesativarLock()
        Dim strChave As String = Config.fnAtivarLock()
        Assert.NotEqual("", strChave)
        Assert.True(Config.LockAtivo)
        Assert.Equal("", Config.fnAtivarLock())
        Assert.False(Config.fnDesativarLock("outra"))
        Assert.True(Config.LockAtivo)
        Assert.True(Config.fnDesativarLock(strChave))
        Assert.False(Config.LockAtivo)
        Assert.False(Config.fnDesativarLock(strChave))

        Config.fnAtivarLock()
        Config.sbForcarDesativarLock()
        Assert.False(Config.LockAtivo)
    End Sub

    <Fact>
    Public Sub Configuracoes_GravadasNoRegistro_LidasDeNovoAposLimpar()
        Config.sbLimparConfig(1, "ADMIN")
        Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Bematech
        Config.IN_LimiteDescontoNFCE = 12.5
        Config.IN_QuantidadeFracionada = True
        Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM"
        Assert.Equal("7", fnValorRegistro("TipoImpressoraNFCE"))
        Assert.Equal("12.5", fnValorRegistro("LimiteDescontoNFCE"))

        ' O 017 lê o tamanho do código direto do registro; Config lê o mesmo valor.
        Using objChave = Registry.LocalMachine.CreateSubKey(Config.CHAVE_INI)
            objChave.SetValue("Tamanho Codigo", "8")
        End Using
        Config.sbLimparConfig(2)
        Assert.Equal(2, Config.Empresa)
        Assert.Equal("ADMIN", Config.Usuario)
        Assert.Equal(8, Config.IN_TamanhoCodigo)
        Assert.Equal(enm_TipoImpressoraNFCE.Bematech, Config.IN_TipoImpressoraNFCE)
        Assert.Equal(12.5, Config.IN_LimiteDescontoNFCE)
        Assert.True(Config.IN_QuantidadeFracionada = "True")
        Assert.Equal("SIM", Config.GLO_ConfiguracaoOS.OficinaSelecionada)
        ' Não gravada: o padrão, que aponta para esta máquina.
        Assert.Equal("127.0.0.1:18916", Config.IN_ServidorCentral)
        Assert.Empty(Config.IN_EmpresaGera)
    End Sub

    <Fact>
    Public Sub TelaConfigInicial_OK_GravaAConexaoParaOProximoInicio()
        Using frmTela As New frmConfigInicial
            frmTela.Show()
            ' Servidor, banco, usuário e senha, na ordem da tela.
            Dim arrCaixas = frmTela.Controls(0).Controls.OfType(Of TextBox).ToArray
            arrCaixas(0).Text = "127.0.0.1"
            arrCaixas(1).Text = "Teste"
            arrCaixas(2).Text = "usuario"
            arrCaixas(3).Text = "senha"
            DirectCast(frmTela.AcceptButton, Button).PerformClick()
        End Using
        Assert.Equal("Teste", Config.IN_Banco)
        Assert.Equal("Teste", fnValorRegistro("Banco"))
        Assert.Equal("usuario", fnValorRegistro("UsuarioBanco"))
        Assert.Equal("System.Data.SqlClient", fnValorRegistro("ProvedorBanco"))
    End Sub

End Class
