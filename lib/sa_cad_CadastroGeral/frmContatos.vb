' Lets a user edit, in a grid, the contacts of one register entry chosen by company, type and key.
' Load reads them through repContato_SqlServer into a DataTable bound to the grid, and Salvar
' hands that same table back to be stored. Each step creates its own repository and disposes it in
' Finally. Salvar relies on dtbContatos having been filled at Load.
Imports sa_glo_Componentes

''' <summary>
''' The contacts of one register entry in a grid: rows can be added, changed and deleted; Salvar
''' stores them all.
''' </summary>
Friend Class frmContatos
    Inherits System.Windows.Forms.Form

    Private WithEvents dgvContatos As New DataGridView
    Private WithEvents btnSalvar As New Button
    Private WithEvents btnSair As New Button

    Private intEmpresa As Integer
    Private strUsuario As String
    Private strChave As String
    Private strTipo As String
    ''' <summary>
    ''' Bound to the grid, so additions, edits and deletions in the grid land here.
    ''' </summary>
    Private dtbContatos As DataTable

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strChave As String, p_strNome As String, p_strTipo As String)
        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
        strChave = p_strChave
        strTipo = p_strTipo

        Me.Text = "Contatos - " & p_strNome.Trim
        Me.ClientSize = New Size(640, 320)
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Fixed bounds plus anchors: the grid grows with the form while the buttons stay at the
        ' bottom right.
        dgvContatos.SetBounds(8, 8, 624, 268)
        dgvContatos.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        btnSalvar.SetBounds(476, 284, 75, 28)
        btnSalvar.Text = "Salvar"
        btnSalvar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnSair.SetBounds(557, 284, 75, 28)
        btnSair.Text = "Sair"
        btnSair.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.Controls.AddRange({dgvContatos, btnSalvar, btnSair})
        Me.CancelButton = btnSair
    End Sub

    Private Sub frmContatos_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim objRepositorio As New repContato_SqlServer
        Try
            dtbContatos = objRepositorio.fnConsulta(intEmpresa, strTipo, strChave)
            dgvContatos.DataSource = dtbContatos
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, strUsuario)
        Finally
            objRepositorio.Dispose()
        End Try
    End Sub

    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        Dim objRepositorio As New repContato_SqlServer
        Try
            ' Commits the cell still being edited into the DataTable; without it the last value
            ' typed would not be saved.
            dgvContatos.EndEdit()
            objRepositorio.sbGravar(intEmpresa, strTipo, strChave, dtbContatos)
            MostraMsg.sbMsgOk("Contatos gravados.", Me.Text, ImagemMsg.Sucesso)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, strUsuario)
        Finally
            objRepositorio.Dispose()
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Me.Close()
    End Sub

End Class
