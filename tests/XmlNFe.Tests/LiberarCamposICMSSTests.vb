Partial Public Class NegXmlNfeTests

    ''' <summary>
    ''' On the importer, a user allowed to (ADMIN) picks NF-e Simplificado (Alt+L) and confirms unlocking the values:
    ''' the note's and the item's value boxes become editable and the values count as adjusted by hand; the simplified
    ''' importer opens, as the entry's name says.
    ''' </summary>
    <Fact>
    Public Sub Importador_libera_os_campos_de_valores_confirmados()
        Dim strLiberados As String = ""
        Dim lstMensagens = fnConduz(Sub() Call New NegXmlNfe(1, "ADMIN").sbAbreTelaImportadorXml(1, "ADMIN"),
            fnPasso("frmImportarXml", Sub(f)
                                          Dim mnuLiberar As ToolStripMenuItem = f.GetType.GetProperty("NFeSimplificadoToolStripMenuItem1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                                          f.BeginInvoke(Sub() mnuLiberar.PerformClick())
                                      End Sub),
            fnPasso("MessageBoxForm", Sub(f) sbClica(f, "Yes")),
            fnPasso("frmImportarXmlSimplificado", Sub(f) f.Close()),
            fnPasso("frmImportarXml", Sub(f)
                                          strLiberados = String.Join(" ", {"txBaseICMSSItem", "txValorICMSSItem", "txCSTItem", "txBaseICMSSTotal", "txValorICMSSTotal", "txValorTotalNota"}.
                                              Select(Function(n) CType(f.Controls.Find(n, True).First, TextBox).ReadOnly)) & " " &
                                              CStr(f.GetType.GetField("blnAjusteManualICMSS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                          f.Close()
                                      End Sub))
        Assert.Equal("False False False False False False True", strLiberados)
    End Sub

End Class
