' Builds a one-slip boleto, has negRelatorioBoletoSimples write it to a PDF, then checks the
' output two ways. The text pdftotext extracts must hold the receipt heading, digitable line,
' payer and instructions. The barcode ZXing reads from a 300 dpi rendering must equal the 44-digit
' CodigoDeBarras0.
Imports System.IO
Imports sa_glo_ImpressaoServer

Public Class negRelatorioBoletoSimplesTests

    <Fact>
    Public Sub BoletoGravadoEmPdfTrazRecibo_FichaELinhaDigitavel()
        Dim objBoleto As New basBoletoSimples
        objBoleto.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.Bradesco
        objBoleto.Cabecalho.SubsBeneficiarioNome = "EMPRESA TESTE LTDA"
        objBoleto.Cabecalho.SubsBeneficiarioCNPJ = "12.345.678/0001-90"
        objBoleto.Dados.Add(New basDadosBoletoSimples With {
            .CodigoBanco = "237-2", .CodigoBanco2 = "237-2", .LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO BRADESCO",
            .LinhaDigitavel = "23790.12345 60000.000005 00000.000000 1 10010000015000",
            .CodigoDeBarras0 = "23791100100000150000123460000000000000000000",
            .VencimentoRecibo = "10/01/2027", .VencimentoSacador = "10/01/2027", .ValorDocumentoSacador = "150,00",
            .PagadorSacador = "CLIENTE DE TESTE - 123.456.789-09", .PagadorPagador = "CLIENTE DE TESTE - 123.456.789-09",
            .InstrucoesSacador = "NAO RECEBER APOS O VENCIMENTO" & vbCrLf & "MULTA DE 2%"})
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), "boleto_teste.pdf")
        ' File.Delete doesn't fail on a missing file, and deleting first keeps a PDF left by an
        ' earlier run from passing the checks.
        File.Delete(strPdf)

        Call New negRelatorioBoletoSimples().sbGerarPDF(objBoleto, strPdf)

        Dim strTexto As String = Path.GetTempFileName()
        Process.Start("pdftotext", """" & strPdf & """ """ & strTexto & """").WaitForExit()
        Dim strConteudo As String = File.ReadAllText(strTexto)
        Assert.Contains("Recibo do Pagador", strConteudo)
        Assert.Contains("23790.12345 60000.000005 00000.000000 1 10010000015000", strConteudo)
        Assert.Contains("CLIENTE DE TESTE", strConteudo)
        ' MULTA DE 2% is the line after vbCrLf in the instructions, so finding it shows the second
        ' line is printed.
        Assert.Contains("MULTA DE 2%", strConteudo)

        ' As barras lidas da página impressa dão os 44 dígitos do código de barras.
        Dim strImagem As String = Path.Combine(Path.GetTempPath(), "boleto_teste")
        ' With -singlefile, pdftoppm adds no page number, so the image is strImagem plus .png.
        Process.Start("pdftoppm", "-r 300 -png -singlefile """ & strPdf & """ """ & strImagem & """").WaitForExit()
        Dim objLeitor As New ZXing.BarcodeReader
        ' Only Interleaved 2 of 5 is tried, the symbology boleto barcodes use.
        objLeitor.Options.PossibleFormats = New List(Of ZXing.BarcodeFormat) From {ZXing.BarcodeFormat.ITF}
        objLeitor.Options.TryHarder = True
        Assert.Equal("23791100100000150000123460000000000000000000", objLeitor.Decode(New Bitmap(strImagem & ".png")).Text)
    End Sub

End Class
