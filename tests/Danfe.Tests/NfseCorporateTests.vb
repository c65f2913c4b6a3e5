Imports System.IO
Imports Danfe

''' <summary>O DANFE de NFS-e Corporate (negRelatorioDanfeNFSECorporate) em PDF.</summary>
Public Class NfseCorporateTests

    ''' <summary>O valor total dos serviços sai sob o título que o nomeia, ao lado da base de cálculo.</summary>
    <Fact>
    Public Sub TotalDosServicosSobOSeuTitulo()
        Dim objNota As New basDanfeNFSECorporate
        objNota.Cabecalho.strValorTotalServicos = "1.500,00"
        objNota.Cabecalho.strBaseCalculo = "1.200,00"
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")

        Call New negRelatorioDanfeNFSECorporate().sbGerarPDF(objNota, strPdf)

        Dim strTexto As String = DanfeTests.fnTextoDoPdf(strPdf)
        Assert.Matches("Valor Total dos Serviços: +Base de Cálculo:.*\n+ *1\.500,00 +1\.200,00", strTexto)
    End Sub

End Class
