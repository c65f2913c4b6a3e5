Imports System.IO
Imports Danfe

' The tests answer the dialogs that open on the screen meanwhile, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Entradas públicas de Danfe que as outras partes chamam (Imprimir, NegImprimirDanfe de 004), impressas na
''' impressora PDF padrão do CUPS (/var/spool/cups-pdf/ANONYMOUS) ou num PDF pedido.
''' </summary>
Public Class DanfeTests

    Private Const PASTA_PDF As String = "/var/spool/cups-pdf/ANONYMOUS"

    Friend Shared Function fnTextoDoPdf(p_strPdf As String, Optional p_strModo As String = "-layout") As String
        Dim strTexto As String = Path.GetTempFileName()
        Process.Start("pdftotext", p_strModo & " """ & p_strPdf & """ """ & strTexto & """").WaitForExit()
        Return File.ReadAllText(strTexto)
    End Function

    ''' <summary>Espera o PDF que o CUPS grava para o trabalho que imprime p_strMarca.</summary>
    Friend Shared Function fnPdfImpresso(p_dtmInicio As Date, p_strMarca As String) As String
        Dim strTexto As String = Nothing
        For i = 1 To 120
            Threading.Thread.Sleep(500)
            strTexto = Directory.GetFiles(PASTA_PDF, "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= p_dtmInicio).
                Select(Function(f) fnTextoDoPdf(f)).FirstOrDefault(Function(t) t.Contains(p_strMarca))
            If strTexto IsNot Nothing Then Exit For
        Next
        Return strTexto
    End Function

    ''' <summary>Roda p_acao aceitando o diálogo (de impressão, de pasta) que se abrir nesse meio tempo.</summary>
    Friend Shared Sub sbAceitandoDialogo(p_acao As Action)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If frmTela.AcceptButton IsNot Nothing Then CType(frmTela.AcceptButton, Button).PerformClick()
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            p_acao()
        Finally
            tmrTela.Stop()
            tmrTela.Dispose()
        End Try
    End Sub

    ''' <summary>Uma fatura de veiculação com todos os campos do cabeçalho e uma linha de serviço.</summary>
    Private Shared Function fnNotaDP(p_strAnunciante As String) As String
        Dim objCabecalho As XElement = <Cabecalho/>
        For Each strCampo In ("Aliquota BairroAnunciante BairroCoResponsavel BairroCobranca BaseCalculo CEPAnunciante CEPCoResponsavel CFOP CNAE " &
                              "CPFCNPJCoResponsavel CSLL Cofins CondicoesEspeciais DataLimiteEmissao Desconto DescontoAte " &
                              "EnderecoCoResponsavel EnderecoCobranca EstadoCobranca FoneFaxAnunciante FoneFaxCoResponsavel IR InscEstAnunciante " &
                              "InscEstCoResponsavel InscMunAnunciante InscMunCoResponsavel MunicipioCoResponsavel MunicipioCobranca " &
                              "NaturezaOperacao NumeroOrdem Observacao PisPasep RazaoSocialCoResponsavel SubsBairro SubsCEP SubsCidade SubsFax " &
                              "SubsInscEstad SubsInscMun SubsNumFatura SubsNumero SubsTelefones SubsUF TextoFatura UFCoResponsavel ValorDuplicata").Split(" "c)
            objCabecalho.Add(New XElement(strCampo, ""))
        Next
        objCabecalho.Add(<RazaoSocial>EMISSORA TESTE LTDA</RazaoSocial>, <DataEmissao>10/12/2026</DataEmissao>, <DataVencimento>20/12/2026</DataVencimento>,
                         <RazaoSocialAnunciante><%= p_strAnunciante %></RazaoSocialAnunciante>, <CPFCNPJAnunciante>11222333000181</CPFCNPJAnunciante>,
                         <EnderecoAnunciante>RUA DAS FLORES 10</EnderecoAnunciante>, <MunicipioAnunciante>RECIFE</MunicipioAnunciante>, <UFAnunciante>PE</UFAnunciante>,
                         <SubsEndereco>AV CENTRAL</SubsEndereco>, <SubsCNPJ>11222333000181</SubsCNPJ>, <NumeroFatura>4711</NumeroFatura>,
                         <ValorFatura>1500,00</ValorFatura>, <ValorTotal>1500,00</ValorTotal>, <ValorPorExtenso>UM MIL E QUINHENTOS REAIS</ValorPorExtenso>)
        Return <NotaDP><%= objCabecalho %>
                   <Dados>
                       <Dado>
                           <CodigoProduto>1</CodigoProduto>
                           <DescricaoProduto>INSERCAO DE 30 SEGUNDOS NO INTERVALO DO JORNAL</DescricaoProduto>
                           <STProduto>0</STProduto>
                           <UnidadeProduto>UN</UnidadeProduto>
                           <QuantidadeProduto>10</QuantidadeProduto>
                           <ValorUnitaroProduto>150,00</ValorUnitaroProduto>
                           <ValorTotalProduto>1500,00</ValorTotalProduto>
                       </Dado>
                   </Dados>
               </NotaDP>.ToString
    End Function

    <Fact>
    Public Sub NotaDPGeradaEmPdfTrazAnuncianteEServico()
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")

        Dim strRetorno As String = New Imprimir().fnGerarPDF_NotaDP(fnNotaDP("ANUNCIANTE_PDF_NOTADP"), " tv_clube ", strPdf)

        Assert.Equal("00", XDocument.Parse(strRetorno).<RETORNO>.<SITUACAO>.Value)
        Dim strTexto As String = fnTextoDoPdf(strPdf)
        Assert.Contains("ANUNCIANTE_PDF_NOTADP", strTexto)
        Assert.Contains("INSERCAO DE 30 SEGUNDOS NO INTERVALO", strTexto)
    End Sub

    <Fact>
    Public Sub NotaDPDeTipoDesconhecidoRespondeNoventaENoveSemImprimir()
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")

        Dim objRetorno As XDocument = XDocument.Parse(New Imprimir().fnGerarPDF_NotaDP(fnNotaDP("X"), "JORNAL_QUALQUER", strPdf))

        Assert.Equal("99", objRetorno.<RETORNO>.<SITUACAO>.Value)
        Assert.Contains("JORNAL_QUALQUER", objRetorno.<RETORNO>.<MENSAGEM>.Value)
        Assert.False(File.Exists(strPdf))
    End Sub

    <Fact>
    Public Sub NotaDPImpressaChegaAImpressoraPadrao()
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        Dim strRetorno As String = Nothing
        sbAceitandoDialogo(Sub() strRetorno = New Imprimir().fnImprimir_NotaDP(fnNotaDP("ANUNCIANTE_IMPRESSORA_NOTADP"), "TV_BORBOREMA", False))

        Assert.Equal("00", XDocument.Parse(strRetorno).<RETORNO>.<SITUACAO>.Value)
        Assert.Contains("INSERCAO DE 30 SEGUNDOS NO INTERVALO", fnPdfImpresso(dtmInicio, "ANUNCIANTE_IMPRESSORA_NOTADP"))
    End Sub

    Private Shared Function fnNfse(p_strTomador As String) As XDocument
        Dim objEndereco As XElement = <Endereco><Endereco>RUA A</Endereco><Numero>10</Numero><Complemento/><Bairro>CENTRO</Bairro><Cidade>RECIFE</Cidade><Estado>PE</Estado><Cep>50000000</Cep></Endereco>
        Return <?xml version="1.0" encoding="utf-8"?>
               <ENTRADA>
                   <CONFIGURACAO>
                       <MOSTRADIALOGO>NAO</MOSTRADIALOGO><PREVIEW>NAO</PREVIEW>
                       <CABECALHOPREFEITURA><LOGOPREFEITURA/><LINHA1>PREFEITURA DO RECIFE</LINHA1><LINHA2>SECRETARIA DE FINANCAS</LINHA2><LINHA3>NOTA FISCAL DE SERVICOS ELETRONICA</LINHA3></CABECALHOPREFEITURA>
                       <LOGOTIPO/>
                   </CONFIGURACAO>
                   <DADOS>
                       <ListaNfse>
                           <Nfse>
                               <DataEmissao>2026-12-10T10:15:00</DataEmissao><Competencia>202612</Competencia>
                               <IdentificacaoNfse><Numero>815</Numero><CodigoVerificacao>AB12CD34</CodigoVerificacao></IdentificacaoNfse>
                               <IdentificacaoRps><Numero>77</Numero><Serie>A</Serie><Tipo>1</Tipo></IdentificacaoRps>
                               <Valores>
                                   <ValorServicos>1000.00</ValorServicos><IssRetido>2</IssRetido><ValorIss>50.00</ValorIss><BaseCalculo>1000.00</BaseCalculo><Aliquota>5</Aliquota>
                                   <ValorLiquidoNfse>1000.00</ValorLiquidoNfse><Pis>0</Pis><Cofins>0</Cofins><INSS>0</INSS><IR>0</IR><CSLL>0</CSLL><Deducoes>0</Deducoes>
                                   <AliquotaPis>0</AliquotaPis><AliquotaCofins>0</AliquotaCofins><AliquotaINSS>0</AliquotaINSS><AliquotaIR>0</AliquotaIR><AliquotaCSLL>0</AliquotaCSLL>
                               </Valores>
                               <Servicos>
                                   <Servico><Tributavel>S</Tributavel><Discriminacao>MANUTENCAO DE SISTEMA MENSAL</Discriminacao><Quantidade>1</Quantidade><ValorUnitario>1000.00</ValorUnitario><ValorTotal>1000.00</ValorTotal></Servico>
                                   <CodLocalPrestacao>2611606</CodLocalPrestacao>
                               </Servicos>
                               <CodigoTributacaoMunicipio>010501</CodigoTributacaoMunicipio>
                               <DescricaoAtividade>SUPORTE TECNICO EM INFORMATICA</DescricaoAtividade>
                               <PrestadorServico>
                                   <IdentificacaoPrestador><Cnpj>11222333000181</Cnpj><InscricaoMunicipal>123456</InscricaoMunicipal></IdentificacaoPrestador>
                                   <RazaoSocial>PRESTADORA TESTE LTDA</RazaoSocial><%= objEndereco %><Contato><Telefone>8133330000</Telefone><Email>a@b.com</Email></Contato>
                               </PrestadorServico>
                               <TomadorServico>
                                   <IdentificacaoTomador><CpfCnpj><Cnpj>11444777000161</Cnpj></CpfCnpj></IdentificacaoTomador>
                                   <RazaoSocial><%= p_strTomador %></RazaoSocial><%= objEndereco %><Contato><Telefone>8133331111</Telefone><Email>c@d.com</Email></Contato>
                               </TomadorServico>
                           </Nfse>
                       </ListaNfse>
                   </DADOS>
               </ENTRADA>
    End Function

    <Fact>
    Public Sub DanfeNfseDe004ChegaAImpressoraPadrao()
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        Call New NegImprimirDanfe().Iniciar(fnNfse("TOMADOR_NFSE_IMPRESSORA"))

        Dim strTexto As String = fnPdfImpresso(dtmInicio, "TOMADOR_NFSE_IMPRESSORA")
        Assert.Contains("PRESTADORA", strTexto)
        Assert.Contains("MANUTENCAO DE SISTEMA", strTexto)
        ' The text stands on the boxes' scale: the captions of the service columns apart, the label of the note's number at x = 145 mm (411 pt).
        Assert.Matches("Qtde\.\s+Unitário R\$\s+Total R\$", strTexto)
        Dim strPdf As String = Directory.GetFiles(PASTA_PDF, "*.pdf").First(Function(f) File.GetLastWriteTime(f) >= dtmInicio AndAlso fnTextoDoPdf(f).Contains("TOMADOR_NFSE_IMPRESSORA"))
        Dim objPalavra = Text.RegularExpressions.Regex.Match(fnTextoDoPdf(strPdf, "-bbox"), "xMin=""([0-9.]+)""[^>]*>Número<")
        Assert.InRange(Double.Parse(objPalavra.Groups(1).Value, Globalization.CultureInfo.InvariantCulture), 405, 418)
    End Sub

    <Fact>
    Public Sub DanfeNfseForaDoEsquemaNaoImprime()
        Dim objNfse As XDocument = fnNfse("TOMADOR FORA DO ESQUEMA")
        objNfse.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>.<Servicos>.<Servico>.Remove()

        Dim objRetorno As XDocument = XDocument.Parse(New Imprimir().ImprimirDANFE_NFSE(objNfse.ToString))

        Assert.Equal("99", objRetorno.<RETORNO>.<SITUACAO>.Value)
        Assert.StartsWith("Erro na impressão", objRetorno.<RETORNO>.<MENSAGEM>.Value)
    End Sub

    <Fact>
    Public Sub EmailEnviadoChegaAoServidorSmtp()
        Dim strPasta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Using objSmtp As New Smtp.ServidorSmtp(0, strPasta)
            Dim objEntrada As XElement = <ENTRADA><DADOS>
                                             <SMTP><Servidor>127.0.0.1</Servidor><Porta><%= objSmtp.Porta %></Porta><SSL>NAO</SSL><Autenticacao>SIM</Autenticacao><Usuario>nfe</Usuario><Senha>segredo</Senha></SMTP>
                                             <Origem><Email>nfe@emissora.com.br</Email><Nome>Emissora</Nome></Origem>
                                             <Destino><Email>compras@cliente.com.br</Email><Nome>Cliente</Nome></Destino>
                                             <Assunto>Carta de correcao 4711</Assunto><TipoHTML>NAO</TipoHTML><CorpoEmail>Segue a carta de correcao da nota 4711.</CorpoEmail>
                                         </DADOS></ENTRADA>

            Dim objRetorno As XDocument = XDocument.Parse(New Email().fnEnviarEmail(objEntrada.ToString))

            Assert.Equal("00", objRetorno.<RETORNO>.<SITUACAO>.Value)
            Dim strMensagem As String = File.ReadAllText(Assert.Single(Directory.GetFiles(strPasta, "*.eml")))
            Assert.Contains("Subject: Carta de correcao 4711", strMensagem)
            Assert.Contains("compras@cliente.com.br", strMensagem)
            Assert.Contains("Segue a carta de correcao da nota 4711.", strMensagem)
        End Using
    End Sub

    <Fact>
    Public Sub EmailSemServidorRespondeNoventaENove()
        Dim objRetorno As XDocument = XDocument.Parse(New Email().fnEnviarEmail("<ENTRADA><DADOS><SMTP><Porta>25</Porta></SMTP></DADOS></ENTRADA>"))

        Assert.Equal("99", objRetorno.<RETORNO>.<SITUACAO>.Value)
    End Sub

    ''' <summary>A visualização genérica: a impressão chega como XML, abre na tela, e o botão de imprimir a manda à impressora.</summary>
    <Fact>
    Public Sub VisualizacaoImprimeOQueMostra()
        Dim objImpressao As New Impressao.basImpressao
        objImpressao.Configuracao.Tamanho.Altura = 297
        objImpressao.Configuracao.Tamanho.Largura = 210
        objImpressao.Estrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 20, 20)
        objImpressao.Estrutura.Textos.Last.sbAdicionaValor("VISUALIZACAO_IMPRESSA")
        objImpressao.Dados.Add(New Impressao.basDadoPagina)
        Dim lstTelas As New List(Of String)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If lstTelas.Contains(frmTela.GetType.Name) OrElse Not frmTela.Visible OrElse frmTela.GetType.Name <> "frmVisualizar" Then Continue For
                                         lstTelas.Add(frmTela.GetType.Name)
                                         Dim frmAberta As Form = frmTela
                                         frmTela.BeginInvoke(Sub()
                                                                 CType(frmAberta.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                                                                 CType(frmAberta.Controls.Find("btnSair", True).First, Button).PerformClick()
                                                             End Sub)
                                     Next
                                 End Sub
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        tmrTela.Start()
        Dim strRetorno As String = New Visualizacao().fnVisualizar(objImpressao.fnToXml.ToString)
        tmrTela.Stop()

        Assert.Equal("00", XDocument.Parse(strRetorno).<RETORNO>.<SITUACAO>.Value)
        Assert.Contains("frmVisualizar", lstTelas)
        Assert.NotNull(fnPdfImpresso(dtmInicio, "VISUALIZACAO_IMPRESSA"))
    End Sub

End Class
