''' <summary>
''' The screen where the user picks one movement type from a list (double click, Enter or OK).
''' </summary>
Public Class frmCapturaTipoMovimento
    Inherits Form

    Private WithEvents grdTipos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                          .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                                                          .AutoGenerateColumns = False, .RowHeadersVisible = False}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right, .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>The type on the selected row when the screen closed with OK.</summary>
    Public ReadOnly Property TipoMovimento As basTipoMovimento
        Get
            If grdTipos.CurrentRow Is Nothing Then Return Nothing
            Return CType(grdTipos.CurrentRow.DataBoundItem, basTipoMovimento)
        End Get
    End Property

    ''' <summary>The types on the selected rows, in list order (several rows when MultiplaSelecao).</summary>
    Public ReadOnly Property TiposMovimento As List(Of basTipoMovimento)
        Get
            Return grdTipos.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(Linha) Linha.Index).Select(Function(Linha) CType(Linha.DataBoundItem, basTipoMovimento)).ToList
        End Get
    End Property

    Public Property MultiplaSelecao As Boolean
        Get
            Return grdTipos.MultiSelect
        End Get
        Set(value As Boolean)
            grdTipos.MultiSelect = value
        End Set
    End Property

    Public Sub New(ByVal p_lstTipos As List(Of basTipoMovimento))
        Text = "Tipos de Movimento"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(420, 360)
        grdTipos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Código", .DataPropertyName = "Codigo"})
        grdTipos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "E/S", .DataPropertyName = "Flges"})
        grdTipos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Modelo", .DataPropertyName = "Nfemiss"})
        grdTipos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Tipo Doc.", .DataPropertyName = "Tipodoc"})
        grdTipos.DataSource = p_lstTipos
        Dim pnlBotoes As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlBotoes.Controls.Add(btnOk)
        pnlBotoes.Controls.Add(btnCancelar)
        Controls.Add(grdTipos)
        Controls.Add(pnlBotoes)
        AcceptButton = btnOk
        CancelButton = btnCancelar
    End Sub

    Private Sub grdTipos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdTipos.CellDoubleClick
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If grdTipos.CurrentRow Is Nothing Then DialogResult = DialogResult.Cancel
    End Sub

End Class
