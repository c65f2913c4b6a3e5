Imports sa_log_Credito

''' <summary>The instalment screen as invoice entry (017) opens it: with the document's total and its issue date shown as
''' dd/MM/yyyy, and then again on the instalments it gave back.</summary>
Public Class TelaCreditoTests

    <Fact>
    Public Sub Parcelas_voltam_com_a_data_como_o_documento_a_guarda()
        Dim lstVistas As New List(Of String)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "frmCredito" AndAlso f.Tag Is Nothing).ToList
                                         frmTela.Tag = "visto"
                                         lstVistas.Add(CStr(frmTela.Controls.OfType(Of DataGridView).First.Rows(0).Cells(0).Value))
                                         frmTela.Controls.OfType(Of Button).First.PerformClick()
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            Dim lstParcelas As List(Of basCredito) = negCredito.fnAbreTela(1, "TESTE", 100, "15/12/2026")
            Assert.Equal("20261215", Assert.Single(lstParcelas).Dataparc)
            Assert.Equal("20261215", Assert.Single(negCredito.fnAbreTela(1, "TESTE", lstParcelas, 100, "15/12/2026")).Dataparc)
        Finally
            tmrTela.Stop()
        End Try
        Assert.Equal({"15/12/2026", "15/12/2026"}, lstVistas.ToArray)
    End Sub

End Class
