' Drives the purchase-based best-suppliers screen with a timer that fills its fields with a month
' that cannot exist, clicks Gerar Arquivo, and copies out the text of every message box that
' appears. The screen call returns only once its form is closed, so the timer's tick handler,
' running on the same message loop, does all the typing, clicking and closing. The test passes
' when one message begins with the file-generation error.
Partial Public Class RelatoriosTests

    ''' <summary>
    ''' Gerar Arquivo of the best suppliers by purchase with a month that doesn't exist (00/2024): the screen says the file
    ''' couldn't be made.
    ''' </summary>
    <Fact>
    Public Sub Melhores_fornecedores_por_compra_mostra_o_erro_ao_gerar_arquivo()
        Dim lstMensagens As New List(Of String)
        Dim lstVistas As New List(Of Form)
        Dim tmrTela As New Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     ' Taking only visible forms not seen before keeps each screen
                                     ' from being filled twice and each box from being answered
                                     ' twice as the ticks repeat.
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso Not lstVistas.Contains(f)).ToList
                                         lstVistas.Add(frmTela)
                                         Dim frmAberta As Form = frmTela
                                         Select Case frmTela.GetType.Name
                                             Case "frmRelatorioMelhoresFornecedoresPorCompra"
                                                 frmTela.Controls.Find("txtNumeroDeFornecedores", True).First.Text = "3"
                                                 frmTela.Controls.Find("txtTipoMovimento", True).First.Text = "2"
                                                 CType(frmTela.Controls.Find("rdTipoConsultaPorMes", True).First, RadioButton).Checked = True
                                                 frmTela.Controls.Find("txtMesAno", True).First.Text = "00/2024"
                                                 ' The click is queued rather than done inside the
                                                 ' tick, so the handler returns first; any box the
                                                 ' click raises is answered by a later tick before
                                                 ' the form is closed.
                                                 frmTela.BeginInvoke(Sub()
                                                                         CType(frmAberta.Controls.Find("btnGerarArquivo", True).First, Button).PerformClick()
                                                                         frmAberta.Close()
                                                                     End Sub)
                                             Case "MessageBoxForm"
                                                 ' The box's text is read by reflection from one of
                                                 ' its non-public instance fields.
                                                 lstMensagens.Add(CStr(frmTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmTela)))
                                                 frmTela.BeginInvoke(Sub() CType(frmAberta.AcceptButton, Button).PerformClick())
                                         End Select
                                     Next
                                 End Sub
        tmrTela.Start()
        Call New negRelatoriosGerenciais(1, "ADMIN").sbChamarTelaMelhoresFornecedoresPorCompra(1, "ADMIN")
        tmrTela.Stop()

        Assert.Contains(lstMensagens, Function(m) m.StartsWith("Erro ao Gerar Arquivo!"))
    End Sub

End Class
