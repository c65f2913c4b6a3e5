Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class negordemServicoTests

    ''' <summary>Consulta > Consultar > Imprimir com os filtros de cliente e de datas: a lista sai inteira numa folha deitada, como é desenhada,
    ''' com a situação de cada ordem, também a mais longa, dentro da folha; o título, os filtros e o intervalo de datas não se
    ''' sobrepõem.</summary>
    <Fact>
    Public Sub Lista_de_ordens_impressa_inteira_e_legivel()
        Dim objOrdem As basordemServico = fnNovaOrdem("LISTA DEITADA")
        objOrdem.Dtabertura = Format(Now, "yyyyMMdd")
        Call New negordemServico(1, "TESTE").fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-L")})
        objOrdem.Problema = "SITUACAO LONGA"
        objOrdem.Status = "FINALIZADA COM PENDENCIA"
        Call New negordemServico(1, "TESTE").fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-L2")})

        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        sbImprimeLista("10")

        Dim strTexto As String = fnTextoImpresso(dtmInicio, "LISTA DEITADA")
        Assert.Matches("Ordem de Serviço\s+Filtros:", strTexto)
        Assert.Matches("Data: \d\d/\d\d/\d{4} - \d\d/\d\d/\d{4}\s+C. do cliente - 10", strTexto)
        Assert.Matches("LISTA DEITADA\s+PENDENTE", strTexto)
        Assert.Matches("SITUACAO LONGA\s+FINALIZADA COM PENDENCIA", strTexto)
        ' The landscape sheet is 842 pt wide: the word that ends the longest status stays inside it.
        Dim strCaixas As String = Path.GetTempFileName()
        Process.Start("pdftotext", "-bbox """ & fnPdfImpresso(dtmInicio, "LISTA DEITADA") & """ """ & strCaixas & """").WaitForExit()
        Dim objPalavra As Match = Regex.Match(File.ReadAllText(strCaixas), "xMax=""([\d.]+)""[^>]*>PENDENCIA<")
        Assert.InRange(Double.Parse(objPalavra.Groups(1).Value, CultureInfo.InvariantCulture), 0, 842 - 20)
    End Sub

    ''' <summary>Consulta > Consultar > Imprimir com o filtro do cliente dado, aceitando o diálogo de impressão.</summary>
    Private Shared Sub sbImprimeLista(p_strCliente As String)
        Dim lstVistas As New List(Of Form)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) Not lstVistas.Contains(f)).ToList
                                         lstVistas.Add(frmTela)
                                         Dim frmAberta As Form = frmTela
                                         If frmTela.GetType.Name = "frmConsultarOrdemServico" Then
                                             frmTela.BeginInvoke(Sub()
                                                                     frmAberta.Controls.Find("txtCliente", True)(0).Text = p_strCliente
                                                                     CType(frmAberta.Controls.Find("btnConsultar", True)(0), Button).PerformClick()
                                                                     CType(frmAberta.Controls.Find("btnImprimir", True)(0), Button).PerformClick()
                                                                     frmAberta.Close()
                                                                 End Sub)
                                         ElseIf frmTela.AcceptButton IsNot Nothing Then
                                             frmTela.BeginInvoke(New Action(AddressOf frmAberta.AcceptButton.PerformClick))
                                         Else
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            negordemServico.fnChamarTelaConsulta(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try
    End Sub

End Class
