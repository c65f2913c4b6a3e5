''' <summary>
''' Lists the registered companies with a check box each; Ok returns the checked ones.
''' </summary>
Friend Class frmCapturaEmpresa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Items are added in the same order as objEmpresas, so an item's index is its company's index
    ''' in that list.
    ''' </summary>
    Private WithEvents clbEmpresas As New CheckedListBox
    Private WithEvents btnOk As New Button
    Private WithEvents btnCancelar As New Button
    Private objEmpresas As List(Of basEmpresa)

    Public Sub New(p_objEmpresas As List(Of basEmpresa))
        objEmpresas = p_objEmpresas

        Me.Text = "Seleção de empresas"
        Me.ClientSize = New Size(400, 300)
        Me.StartPosition = FormStartPosition.CenterScreen
        clbEmpresas.SetBounds(8, 8, 384, 248)
        ' With CheckOnClick, a single click toggles an item's check.
        clbEmpresas.CheckOnClick = True
        btnOk.SetBounds(236, 264, 75, 28)
        btnOk.Text = "Ok"
        ' The buttons' DialogResult closes the modal dialog with that result. AcceptButton and
        ' CancelButton map Enter and Esc to the same results.
        btnOk.DialogResult = DialogResult.OK
        btnCancelar.SetBounds(317, 264, 75, 28)
        btnCancelar.Text = "Cancelar"
        btnCancelar.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange({clbEmpresas, btnOk, btnCancelar})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancelar

        For Each objEmpresa As basEmpresa In objEmpresas
            ' An item reads as code, " - " and trimmed name, so 3 with "Matriz   " shows "3 -
            ' Matriz".
            clbEmpresas.Items.Add(objEmpresa.Empresa & " - " & objEmpresa.Razsocial.Trim)
        Next
    End Sub

    ''' <summary>
    ''' The checked companies, in the list's order.
    ''' </summary>
    Public ReadOnly Property Selecionadas As List(Of basEmpresa)
        Get
            ' CheckedIndices are mapped back through objEmpresas. With nothing checked, this gives
            ' an empty list.
            Return clbEmpresas.CheckedIndices.Cast(Of Integer).Select(Function(intIndice) objEmpresas(intIndice)).ToList
        End Get
    End Property

End Class
