''' <summary>
''' The instalment screen: a grid of instalments (date shown as dd/MM/yyyy, and value) that must add up to the document's total before
''' it is confirmed.
''' </summary>
Friend Class frmCredito
    Inherits Form

    Private ReadOnly intEmpresa As Integer
    Private ReadOnly dblValorTotal As Double
    Private ReadOnly grdParcelas As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = True}
    Private ReadOnly btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Property Creditos As List(Of basCredito)

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_lstCreditos As List(Of basCredito), ByVal p_dblValorTotal As Double)
        intEmpresa = p_intEmpresa
        dblValorTotal = p_dblValorTotal
        Text = "Duplicatas - total " & p_dblValorTotal.ToString("N2")
        grdParcelas.Columns.Add("Dataparc", "Data")
        grdParcelas.Columns.Add("Valparc", "Valor")
        For Each objCredito As basCredito In p_lstCreditos
            grdParcelas.Rows.Add(sa_glo_FuncoesGlobais.Globais.fnFormatarData(objCredito.Dataparc), objCredito.Valparc.ToString("N2"))
        Next
        Controls.Add(grdParcelas)
        Controls.Add(btnOk)
        AddHandler btnOk.Click, AddressOf sbConfirmar
    End Sub

    ''' <summary>
    ''' The rows become instalments numbered in order, dated yyyyMMdd as the document's instalments (TBCRE) hold them;
    ''' they must add up to the total (to the cent).
    ''' </summary>
    Private Sub sbConfirmar(sender As Object, e As EventArgs)
        Dim lstCreditos As New List(Of basCredito)
        For Each objLinha As DataGridViewRow In grdParcelas.Rows
            If objLinha.IsNewRow Then Continue For
            lstCreditos.Add(New basCredito With {.Empresa = intEmpresa, .Numparc = lstCreditos.Count + 1, .Dataparc = sa_glo_FuncoesGlobais.Globais.fnConverterData(sa_glo_FuncoesGlobais.Globais.fnConverterData(CStr(objLinha.Cells(0).Value))),
                                                 .Valparc = sa_glo_FuncoesGlobais.Globais.fnToDbl(objLinha.Cells(1).Value)})
        Next
        If Math.Round(lstCreditos.Sum(Function(c) c.Valparc) - dblValorTotal, 2) <> 0 Then
            MessageBox.Show("A soma das duplicatas difere do total da nota.", Text)
            Return
        End If
        Creditos = lstCreditos
        DialogResult = DialogResult.OK
    End Sub

End Class
