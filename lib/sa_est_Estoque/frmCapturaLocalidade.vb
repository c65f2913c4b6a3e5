''' <summary>
''' The screen where the user picks one stock locality from a list (double click, Enter or OK).
''' </summary>
Public Class frmCapturaLocalidade
    Inherits Form

    Private WithEvents grdLocalidades As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                               .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                                                               .AutoGenerateColumns = False, .RowHeadersVisible = False}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right, .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>The locality on the selected row when the screen closed with OK.</summary>
    Public ReadOnly Property Localidade As basLocalidade
        Get
            If grdLocalidades.CurrentRow Is Nothing Then Return Nothing
            Return CType(grdLocalidades.CurrentRow.DataBoundItem, basLocalidade)
        End Get
    End Property

    Public Sub New(ByVal p_lstLocalidades As List(Of basLocalidade))
        Text = "Localidades"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(420, 360)
        grdLocalidades.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Código", .DataPropertyName = "Codigo"})
        grdLocalidades.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Descrição", .DataPropertyName = "Descricao", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        grdLocalidades.DataSource = p_lstLocalidades
        Dim pnlBotoes As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlBotoes.Controls.Add(btnOk)
        pnlBotoes.Controls.Add(btnCancelar)
        Controls.Add(grdLocalidades)
        Controls.Add(pnlBotoes)
        AcceptButton = btnOk
        CancelButton = btnCancelar
    End Sub

    Private Sub grdLocalidades_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdLocalidades.CellDoubleClick
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If grdLocalidades.CurrentRow Is Nothing Then DialogResult = DialogResult.Cancel
    End Sub

End Class
