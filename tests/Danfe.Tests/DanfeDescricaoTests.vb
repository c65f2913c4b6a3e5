Imports System.IO
Imports Danfe

Partial Public Class DanfeNFeTests

    ''' <summary>A description whose last word is wider than its column prints whole: what doesn't fit goes on a line of its own.</summary>
    <Fact>
    Public Sub DescricaoCortadaSaiInteira()
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N")) & ".pdf"
        Call New DanfeNFe().fnGerarPDF("1", "TESTE", New XElement(NS + "nfeProc", New XAttribute("versao", "4.00"), fnNFe(), fnProtocolo()).ToString, "", strPdf)
        Assert.Matches("SEXTAVA\s+DO\s", DanfeTests.fnTextoDoPdf(strPdf, "-raw"))
    End Sub

End Class
