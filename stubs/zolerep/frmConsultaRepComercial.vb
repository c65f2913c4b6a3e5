''' <summary>
''' The screen where the user picks one commercial representative from a list (double click, Enter or OK).
''' </summary>
Public Class frmConsultaRepComercial
    Inherits Form

    Private WithEvents grdRepresentantes As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                                   .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                                                                   .AutoGenerateColumns = False, .RowHeadersVisible = False}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right, .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>The representative on the selected row when the screen closed with OK.</summary>
    Public ReadOnly Property Representante As sa_cad_RepComercial.basRepComercial
        Get
            If grdRepresentantes.CurrentRow Is Nothing Then Return Nothing
            Return CType(grdRepresentantes.CurrentRow.DataBoundItem, sa_cad_RepComercial.basRepComercial)
        End Get
    End Property

    Public Sub New(ByVal p_lstRepresentantes As List(Of sa_cad_RepComercial.basRepComercial))
        Text = "Representantes comerciais"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(420, 360)
        grdRepresentantes.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Código", .DataPropertyName = "Codrepcom"})
        grdRepresentantes.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Razão social", .DataPropertyName = "Razsocial", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        grdRepresentantes.DataSource = p_lstRepresentantes
        Dim pnlBotoes As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlBotoes.Controls.Add(btnOk)
        pnlBotoes.Controls.Add(btnCancelar)
        Controls.Add(grdRepresentantes)
        Controls.Add(pnlBotoes)
        AcceptButton = btnOk
        CancelButton = btnCancelar
    End Sub

    Private Sub grdRepresentantes_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdRepresentantes.CellDoubleClick
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If grdRepresentantes.CurrentRow Is Nothing Then DialogResult = DialogResult.Cancel
    End Sub

End Class
