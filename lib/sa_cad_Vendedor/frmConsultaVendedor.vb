''' <summary>
''' The screen where the user picks one seller from a list (double click, Enter or OK).
''' </summary>
Public Class frmConsultaVendedor
    Inherits Form

    Private WithEvents grdVendedores As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                               .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                                                               .AutoGenerateColumns = False, .RowHeadersVisible = False}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right, .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>The seller on the selected row when the screen closed with OK.</summary>
    Public ReadOnly Property Vendedor As basVendedor
        Get
            If grdVendedores.CurrentRow Is Nothing Then Return Nothing
            Return CType(grdVendedores.CurrentRow.DataBoundItem, basVendedor)
        End Get
    End Property

    Public Sub New(ByVal p_lstVendedores As List(Of basVendedor))
        Text = "Vendedores"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(420, 360)
        grdVendedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Código", .DataPropertyName = "Codvend"})
        grdVendedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Nome", .DataPropertyName = "Nome", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        grdVendedores.DataSource = p_lstVendedores
        Dim pnlBotoes As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlBotoes.Controls.Add(btnOk)
        pnlBotoes.Controls.Add(btnCancelar)
        Controls.Add(grdVendedores)
        Controls.Add(pnlBotoes)
        AcceptButton = btnOk
        CancelButton = btnCancelar
    End Sub

    Private Sub grdVendedores_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdVendedores.CellDoubleClick
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If grdVendedores.CurrentRow Is Nothing Then DialogResult = DialogResult.Cancel
    End Sub

End Class
