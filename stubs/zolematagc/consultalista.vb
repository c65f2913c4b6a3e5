Imports System.Runtime.InteropServices
Imports BancoDados

''' <summary>
''' Stand-in for the legacy VB6 COM server zolematagc.consultalista, the screen that picks a product group (TBMATAG),
''' which can't be had here; CreateObject finds it by its ProgId. ZProcessa lists the company's groups and gives back
''' the code of the one picked in p_intCodGrupo (left as it was when the screen is closed without a choice).
''' </summary>
<ProgId("zolematagc.consultalista"), ComVisible(True)>
Public Class consultalista

    Public Sub ZProcessa(p_intEmpresa As Short, p_strUsuario As String, p_strFiltro As String, p_intModo As Integer, ByRef p_intCodGrupo As Integer,
                         p_strTipo As String, ByRef p_intCodListaPreco As Integer, ByRef p_intId As Short, ByRef p_intCodTipoLista As Short,
                         ByRef p_intIdEmpresa As Short, ByRef p_strCodCondPagamento As String)
        Dim objDados As New Dados
        Dim tabGrupos As DataTable
        Try
            tabGrupos = objDados.fnExecutaComando("Select Distinct CODIGO, NOME From TBMATAG Where EMPRESA = @EMPRESA Order By CODIGO",
                                                  New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}}).Tables(0)
        Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            tabGrupos = New DataTable
        Finally
            objDados.sbFechaBanco()
        End Try
        Using frmTela As New Form With {.Text = "Agrupamentos", .StartPosition = FormStartPosition.CenterParent, .Size = New Size(420, 360)}
            Dim grdGrupos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = tabGrupos,
                                                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False}
            Dim btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            AddHandler grdGrupos.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then frmTela.DialogResult = DialogResult.OK
            frmTela.Controls.Add(grdGrupos)
            frmTela.Controls.Add(btnOk)
            frmTela.AcceptButton = btnOk
            If frmTela.ShowDialog = DialogResult.OK AndAlso grdGrupos.CurrentRow IsNot Nothing Then
                p_intCodGrupo = CInt(grdGrupos.CurrentRow.Cells("CODIGO").Value)
            End If
        End Using
    End Sub

End Class
