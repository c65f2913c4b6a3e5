Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports BancoDados

Partial Public Class negordemServicoTests

    ''' <summary>Consulta > Consultar > Imprimir com 13 ordens de um cliente (12 por folha): a segunda folha sai deitada como a
    ''' primeira, sem giro, e a situação da ordem que cai nela fica dentro da folha.</summary>
    <Fact>
    Public Sub Lista_de_duas_folhas_com_a_segunda_deitada_e_inteira()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, 11, 'F', 'CLIENTE DE DUAS FOLHAS', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '12345678909')", False)
        objDados.sbFechaBanco()
        ' The list prints the highest order first: the first one added is the only row of the second sheet.
        For i = 1 To 13
            Dim objOrdem As basordemServico = fnNovaOrdem(If(i = 1, "PRIMEIRA DA LISTA", "ORDEM " & i))
            objOrdem.Codcli = 11
            objOrdem.Dtabertura = Format(Now, "yyyyMMdd")
            objOrdem.Status = "FINALIZADA COM PENDENCIA"
            Call New negordemServico(1, "TESTE").fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-D" & i)})
        Next

        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        sbImprimeLista("11")

        Dim strPdf As String = fnPdfImpresso(dtmInicio, "PRIMEIRA DA LISTA")
        Assert.NotNull(strPdf)
        Dim objInfo As Process = Process.Start(New ProcessStartInfo("pdfinfo", "-f 2 -l 2 """ & strPdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim strInfo As String = objInfo.StandardOutput.ReadToEnd()
        objInfo.WaitForExit()
        Assert.Matches("Pages:\s+2\b", strInfo)
        Assert.Matches("Page\s+2 size:\s+84[12](\.\d+)? x 59[45](\.\d+)? pts", strInfo)
        Assert.Matches("Page\s+2 rot:\s+0\b", strInfo)
        ' The second sheet holds the first order, and the word that ends its status inside the 842 pt of the landscape sheet.
        Dim strCaixas As String = Path.GetTempFileName()
        Process.Start("pdftotext", "-f 2 -l 2 -bbox """ & strPdf & """ """ & strCaixas & """").WaitForExit()
        Dim strPagina As String = File.ReadAllText(strCaixas)
        Assert.Matches(">PRIMEIRA<", strPagina)
        Dim objPalavra As Match = Regex.Match(strPagina, "xMax=""([\d.]+)""[^>]*>PENDENCIA<")
        Assert.True(objPalavra.Success, strPagina)
        Assert.InRange(Double.Parse(objPalavra.Groups(1).Value, CultureInfo.InvariantCulture), 0, 842 - 20)
    End Sub

End Class
