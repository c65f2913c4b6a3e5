' One test prints the no-movement report of product 200300 on company 1, with stock 32, sale price
' 1234.56 and cost 987.65. On each timer tick it handles each newly visible form once. The report
' screen is consulted, printed and closed; any other form has its accept button clicked, or is
' closed if it has none. The test then polls the cups-pdf spool for PDFs written since the start,
' turns each into text with pdftotext -layout, keeps the one naming the product, and matches the
' headers and the row's columns.
Imports System.IO

Partial Public Class negProdutoTests

    ''' <summary>
    ''' Gerencial > Produtos sem movimentação, Imprimir: o código de cada produto termina antes da descrição, e os valores e
    ''' os títulos, Valor da venda inclusive, ficam nas suas colunas, dentro da folha.
    ''' </summary>
    <Fact>
    Public Sub Relatorio_sem_movimento_impresso_com_codigo_e_valores_legiveis()
        sbProduto(1, "200300", 32, 1234.56, 987.65)
        ' The start is set one second early, so a PDF written within that same second still passes
        ' the >= filter.
        Dim dtmInicio As Date = Now.AddSeconds(-1)
        Dim lstVistas As New List(Of Form)
        sbNaTela(Sub() negProduto.sbChamarTelaConsultarRelatorioSemMovimento(1, "TESTE"),
                 Sub(objTimer)
                     ' lstVistas keeps a form from being handled again on the later ticks, which
                     ' fire every 300 ms.
                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso Not lstVistas.Contains(f)).ToList
                         lstVistas.Add(frmTela)
                         Dim frmAberta As Form = frmTela
                         If frmTela.Name = "frmRelatorioProdutosSemMovimento" Then
                             ' The clicks are queued, so this tick returns before printing opens
                             ' its own forms, and later ticks can answer them.
                             frmTela.BeginInvoke(New Action(Sub()
                                                                CType(fnControle(frmAberta, "btnConsultar"), Button).PerformClick()
                                                                CType(fnControle(frmAberta, "bntGimprimir"), Button).PerformClick()
                                                                frmAberta.Close()
                                                            End Sub))
                         ElseIf frmTela.AcceptButton IsNot Nothing Then
                             frmTela.BeginInvoke(New Action(AddressOf frmAberta.AcceptButton.PerformClick))
                         Else
                             frmTela.Close()
                         End If
                     Next
                 End Sub)

        Dim strTexto As String = ""
        ' The loop tries 120 times with 500 ms between tries, giving the print about a minute to
        ' reach the spool.
        For i = 1 To 120
            For Each strPdf In Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= dtmInicio)
                Dim strArquivo As String = Path.GetTempFileName()
                Process.Start("pdftotext", "-layout """ & strPdf & """ """ & strArquivo & """").WaitForExit()
                If File.ReadAllText(strArquivo).Contains("PRODUTO 200300") Then strTexto = File.ReadAllText(strArquivo)
            Next
            If strTexto <> "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Matches("Valor do custo\s+Valor da venda", strTexto)
        ' The row is stock, sale, cost, then the stock valued at cost, 32 × 987,65 = 31604,8, and
        ' at sale, 32 × 1234,56 = 39505,92. The -layout option keeps the row on one line, so \s+
        ' matches the gaps between columns.
        Assert.Matches("200300\s+PRODUTO 200300\s+32\s+1234,56\s+987,65\s+31604,8\s+39505,92", strTexto)
    End Sub

End Class
