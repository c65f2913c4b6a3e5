Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports Danfe

''' <summary>As exportações de XML de Danfe sobre o SQL Server stand-in, com o esquema de database/ e as atualizações do 015.</summary>
Public Class DanfeBancoTests

    Private Shared ReadOnly strPasta As String = Path.Combine(Path.GetTempPath, "Danfe.Tests", Guid.NewGuid.ToString("N"))

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(strPasta, "banco"))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Config.Empresa = 1
        Config.Usuario = "TESTE"
        ' TBDOCNE.CHAVENFE e NumRPS vêm das atualizações do 015, como na partida.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        ' Tipo 60: serviço (TpSerCom 1); tipo 61: venda. Documentos 501 e 502 de serviço autorizados, 503 de serviço sem
        ' protocolo, 504 de venda; a nota 12 está em status 0 (não autorizada).
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, TPSERCOM) Values (1, '60', 1)", False)
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, TPSERCOM) Values (1, '61', 0)", False)
        Dim strNfeProc As String = "<nfeProc xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00""><NFe><infNFe Id=""NFe26121211222333000181550010000000131000000139""/></NFe>" &
                                   "<protNFe versao=""4.00""><infProt><chNFe>26121211222333000181550010000000131000000139</chNFe><nProt>126120000000013</nProt></infProt></protNFe></nfeProc>"
        For Each objDoc In {New Object() {501, 10, "20261201", 60, "4", "NFSE0010", "P10"}, New Object() {502, 11, "20261205", 60, "4", "NFSE0011", "P11"},
                            New Object() {503, 12, "20261206", 60, "0", "NFSE0012", ""}, New Object() {504, 13, "20261207", 61, "4", "NFE0013", "P13"}}
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@SEQ", objDoc(0)}, {"@NUMNF", objDoc(1)}, {"@DATA", objDoc(2)}, {"@TPMOV", objDoc(3)},
                                                                          {"@STATUS", objDoc(4)}, {"@CHAVE", objDoc(5)}, {"@PROTOCOLO", objDoc(6)}}
            objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, CODFC, DTEMDOC, DTESDOC, NOMEFC, NUMNF, SERIENF, STATUS, TPMOV, VALTOTNOTA) " &
                                      "Values (1, @SEQ, 7, @DATA, @DATA, 'CLIENTE SERVICO', @NUMNF, '1', @STATUS, @TPMOV, 250)", dicParametros)
            objDados.sbExecutaComando("Insert Into TBDOCNE (EMPRESA, SEQ, TPMOV, SERIENF, NUMNF, NUMNFE, CHAVENFE, NUMRPS, NUMPROOK) " &
                                      "Values (1, @SEQ, @TPMOV, '1', @NUMNF, @CHAVE, @CHAVE, @NUMNF, @PROTOCOLO)", dicParametros)
            objDados.sbExecutaComando("Insert Into ADATBFIS_XMLASSINADO (CHAVENFE, CAMPO_XML) Values (@CHAVE, @XML)",
                                      New Dictionary(Of String, Object) From {{"@CHAVE", objDoc(5)}, {"@XML", If(CInt(objDoc(3)) = 61, strNfeProc, "<Nfse><Numero>" & objDoc(1) & "</Numero></Nfse>")}})
        Next
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    Private Shared Function fnNovaPasta(ByVal p_strNome As String) As String
        Dim strCaminho As String = Path.Combine(strPasta, p_strNome)
        Directory.CreateDirectory(strCaminho)
        Return strCaminho
    End Function

    ''' <summary>A tela de XML de serviço: só as notas de serviço autorizadas do período, cada uma no arquivo da sua chave.</summary>
    <Fact>
    Public Sub XmlDeServicoDoPeriodoExportadoPelaChave()
        Dim objNegocio As New negXmlServico(1, "TESTE")

        Dim lstNotas As List(Of basXmlServico) = objNegocio.fnBuscaXmlServico(0, "20261201", "20261231")
        Assert.Equal({"NFSE0010", "NFSE0011"}, lstNotas.Select(Function(n) n.chaveNfe).OrderBy(Function(c) c).ToArray)
        Assert.Equal("NFSE0011", Assert.Single(objNegocio.fnBuscaXmlServico(0, "20261202", "20261205")).chaveNfe)
        Assert.Empty(objNegocio.fnBuscaXmlServico(8, "20261201", "20261231"))

        Dim strDestino As String = fnNovaPasta("servico")
        objNegocio.sbExportarXml(lstNotas, strDestino)

        Assert.Equal("<Nfse><Numero>11</Numero></Nfse>", File.ReadAllText(Path.Combine(strDestino, "NFSE0011.xml")).Split({"?>"}, StringSplitOptions.None).Last.Trim)
        Assert.Equal(2, Directory.GetFiles(strDestino, "*.xml").Length)
    End Sub

    ''' <summary>
    ''' Exportação do período pelo Exportar: os XML das notas na faixa, cada um pela chave do protocolo, compactados na pasta
    ''' escolhida (aqui o diálogo é aceito sem escolha, e a pasta é a raiz).
    ''' </summary>
    <Fact>
    Public Sub XmlDoPeriodoExportadoCompactado()
        Dim strZip As String = Path.Combine(Path.GetPathRoot(strPasta), "07-12-2026 a 07-12-2026.zip")
        Dim strRetorno As String = Nothing

        DanfeTests.sbAceitandoDialogo(Sub() strRetorno = New Exportar().fnExportarXML("1", "20261207", "20261207", "13", "13"))

        Try
            Assert.Equal("00", XDocument.Parse(strRetorno).<RETORNO>.<SITUACAO>.Value)
            Using objZip = IO.Compression.ZipFile.OpenRead(strZip)
                Dim objArquivo = Assert.Single(objZip.Entries)
                Assert.Equal("26121211222333000181550010000000131000000139.xml", objArquivo.Name)
                Using objLeitor As New StreamReader(objArquivo.Open())
                    Assert.Contains("<nProt>126120000000013</nProt>", objLeitor.ReadToEnd())
                End Using
            End Using
            Assert.False(Directory.Exists(Path.Combine(Path.GetPathRoot(strPasta), "07-12-2026 a 07-12-2026")))
        Finally
            File.Delete(strZip)
        End Try
    End Sub

End Class
