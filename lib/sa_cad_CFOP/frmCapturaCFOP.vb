''' <summary>
''' The screen where the user picks one CFOP from a list (double click, Enter or OK).
''' </summary>
Friend Class frmCapturaCFOP
    Inherits Form

    Private WithEvents grdCFOPs As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                          .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                                                          .AutoGenerateColumns = False, .RowHeadersVisible = False}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right, .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>The CFOP on the selected row when the screen closed with OK.</summary>
    Public ReadOnly Property CFOP As basCFOP
        Get
            If grdCFOPs.CurrentRow Is Nothing Then Return Nothing
            Return CType(grdCFOPs.CurrentRow.DataBoundItem, basCFOP)
        End Get
    End Property

    Public Sub New(ByVal p_lstCFOPs As List(Of basCFOP))
        Text = "CFOP"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(420, 360)
        grdCFOPs.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "CFOP", .DataPropertyName = "Codigo"})
        grdCFOPs.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Descrição", .DataPropertyName = "Descricao", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        grdCFOPs.DataSource = p_lstCFOPs
        Dim pnlBotoes As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlBotoes.Controls.Add(btnOk)
        pnlBotoes.Controls.Add(btnCancelar)
        Controls.Add(grdCFOPs)
        Controls.Add(pnlBotoes)
        AcceptButton = btnOk
        CancelButton = btnCancelar
    End Sub

    Private Sub grdCFOPs_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdCFOPs.CellDoubleClick
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If grdCFOPs.CurrentRow Is Nothing Then DialogResult = DialogResult.Cancel
    End Sub

End Class
