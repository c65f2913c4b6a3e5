Imports System.IO
Imports System.Text.RegularExpressions
Imports Danfe

Partial Public Class DanfeNFeTests

    ''' <summary>The grey line between the two items runs under the first item's text, not through it.</summary>
    <Fact>
    Public Sub LinhaEntreOsItensPassaSobOPrimeiro()
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Call New DanfeNFe().fnGerarPDF("1", "TESTE", New XElement(NS + "nfeProc", New XAttribute("versao", "4.00"), fnNFe(), fnProtocolo()).ToString, "", strPdf & ".pdf")
        Dim strCaixas As String = DanfeTests.fnTextoDoPdf(strPdf & ".pdf", "-bbox")
        Dim lstPalavras = Regex.Matches(strCaixas, "yMin=""([0-9.]+)"" xMax=""[0-9.]+"" yMax=""([0-9.]+)"">([^<]*)<").Cast(Of Match).
            Select(Function(m) New With {.Topo = Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture),
                                         .Fundo = Double.Parse(m.Groups(2).Value, Globalization.CultureInfo.InvariantCulture), .Texto = m.Groups(3).Value}).ToList

        ' The page in grey at 2 pixels a point, a thin line a pixel at least; the line is the row from the first item's top to the
        ' second's bottom with most grey pixels, and it crosses no word's letters (the lower part of its box: the top of the box is
        ' the font's leading, above the capitals).
        Process.Start("pdftoppm", "-r 144 -gray -thinlinemode solid -singlefile """ & strPdf & ".pdf"" """ & strPdf & """").WaitForExit()
        Dim bytImagem As Byte() = File.ReadAllBytes(strPdf & ".pgm")
        Dim strCabecalho As String() = Text.Encoding.ASCII.GetString(bytImagem, 0, 20).Split({" "c, ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
        Dim intLargura As Integer = CInt(strCabecalho(1)), intInicio As Integer = bytImagem.Length - intLargura * CInt(strCabecalho(2))
        Dim intTopo As Integer = CInt(lstPalavras.First(Function(p) p.Texto = "PARAFUSO").Topo * 2)
        Dim dblLinha As Double = Enumerable.Range(intTopo, CInt(lstPalavras.First(Function(p) p.Texto = "PORCA").Fundo * 2) - intTopo).
            OrderByDescending(Function(y) Enumerable.Range(0, intLargura).Count(Function(x) bytImagem(intInicio + y * intLargura + x) >= 150 AndAlso bytImagem(intInicio + y * intLargura + x) <= 240)).First / 2
        Assert.DoesNotContain(lstPalavras, Function(p) (p.Topo + p.Fundo) / 2 < dblLinha AndAlso dblLinha < p.Fundo)
    End Sub

End Class
