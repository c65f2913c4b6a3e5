''' <summary>
''' Read-only list of situations or taxations, one row per record, opened by NegCalculo.
''' </summary>
Public Class frmConsultaCalculo
    Inherits Form

    Private ReadOnly grdLista As New DataGridView

    Public Sub New(ByVal p_strTitulo As String, ByVal p_objLista As Object)
        Me.Text = p_strTitulo
        Me.Size = New Size(900, 500)
        Me.StartPosition = FormStartPosition.CenterScreen
        ' KeyPreview lets the form see Escape before the focused grid does, so OnKeyDown can close
        ' it.
        Me.KeyPreview = True
        grdLista.Dock = DockStyle.Fill
        grdLista.ReadOnly = True
        grdLista.AllowUserToAddRows = False
        grdLista.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' The grid builds its columns from the public properties of the list's elements, one row
        ' per element.
        grdLista.DataSource = p_objLista
        Me.Controls.Add(grdLista)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then Me.Close()
        MyBase.OnKeyDown(e)
    End Sub

End Class
