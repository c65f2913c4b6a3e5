Imports System.IO
Imports Impressao

''' <summary>
''' Precisam das impressoras de .ci/printers.sh: a impressora PDF padrão do CUPS (PDFs em
''' /var/spool/cups-pdf/ANONYMOUS) e a porta da térmica /tmp/ttyTermica, gravada em /tmp/termica.bin.
''' </summary>
Public Class ImpressaoTests

    Private Const PASTA_PDF As String = "/var/spool/cups-pdf/ANONYMOUS"

    Private Shared Function fnImpressao() As basImpressao
        Dim objImpressao As New basImpressao
        objImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
        objImpressao.Configuracao.BordaEsquerda = 5
        objImpressao.Configuracao.BordaSuperior = 5
        objImpressao.Configuracao.PadroesDeSubstituicao.Padrao.Add(New basPadrao With {.Chave = "#Qtd", .Valor = "3"})

        objImpressao.Estrutura.sbAdicionaRetangulo(Color.Black, 0.25, 287, 200, 0, 0)
        objImpressao.Estrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 32, 200, 32)
        objImpressao.Estrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 100, 24, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
        objImpressao.Estrutura.Textos.Last.sbAdicionaValor("Relatorio dos #Qtd Melhores Fornecedores")
        Dim objLogo As New Bitmap(40, 20)
        Using g = Graphics.FromImage(objLogo)
            g.Clear(Color.SteelBlue)
        End Using
        objImpressao.Estrutura.sbAdicionaImagem(objLogo, 15, 40, 4, 4, 100, False)

        objImpressao.Dados.Add(New basDadoPagina)
        objImpressao.Dados.Last.sbAdicionaColuna("NOME", Color.Black, "ARIAL", 8, 23, 45, FontStyle.Regular, 0, 3, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
        objImpressao.Dados.Last.sbAdicionaValorAColuna("NOME", "Fornecedor Alfa")
        objImpressao.Dados.Last.sbAdicionaValorAColuna("NOME", "Fornecedor Beta")
        objImpressao.Dados.Last.sbAdicionaCodigoDeBarra(basCodigoDeBarra.enmTipoCodigo.Code128C, "35201212345678000190550010000000011000000019", 12, 100, 50, 80, True)
        Return objImpressao
    End Function

    Private Shared Function fnTextoDoPdf(p_strPdf As String) As String
        Dim strTexto As String = Path.GetTempFileName()
        Process.Start("pdftotext", """" & p_strPdf & """ """ & strTexto & """").WaitForExit()
        Return File.ReadAllText(strTexto)
    End Function

    <Fact>
    Public Sub PaginaImpressaNaImpressoraPdfTrazOsTextos()
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        Call New NegImprimir().sbImprimir(fnImpressao())

        ' O cups-pdf grava o PDF quando termina o trabalho; outros trabalhos podem chegar ao mesmo tempo.
        Dim strTexto As String = ""
        For i = 1 To 120
            Threading.Thread.Sleep(500)
            strTexto = Directory.GetFiles(PASTA_PDF, "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= dtmInicio).
                Select(Function(f) fnTextoDoPdf(f)).FirstOrDefault(Function(t) t.Contains("Fornecedor Alfa"))
            If strTexto IsNot Nothing Then Exit For
        Next
        Assert.Contains("Relatorio dos 3 Melhores Fornecedores", strTexto)
        Assert.Contains("Fornecedor Alfa", strTexto)
        Assert.Contains("Fornecedor Beta", strTexto)
        Assert.Contains("35201212345678000190550010000000011000000019", strTexto)
    End Sub

    <Fact>
    Public Sub CupomComTextoECorteChegaAPortaComoComandosEscPos()
        Dim strGravacao As String = "/tmp/termica.bin"
        Dim lngAntes As Long = If(File.Exists(strGravacao), New FileInfo(strGravacao).Length, 0)
        Dim objCupom As New basImpressaoTermica
        objCupom.Valores.Add(New basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "CUPOM"})
        objCupom.Valores.Add(New basValorTermica With {.Guilhotina = True})

        objCupom.sbImprimir("/tmp/ttyTermica", "9600", negTermica.enm_TipoTermica.Pos80)

        Dim bytEsperados As Byte() = {&H1B, &H40, &H1B, &H74, 2,
                                      &H1B, &H61, 1, &H1B, &H21, 0, &H1B, &H45, 1, &H1D, &H21, 0, AscW("C"c), AscW("U"c), AscW("P"c), AscW("O"c), AscW("M"c), &HA,
                                      &H1D, &H56, 1}
        Dim bytRecebidos As Byte() = {}
        For i = 1 To 50
            bytRecebidos = File.ReadAllBytes(strGravacao).Skip(CInt(lngAntes)).ToArray()
            If bytRecebidos.Length >= bytEsperados.Length Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(bytEsperados, bytRecebidos)
    End Sub

End Class
