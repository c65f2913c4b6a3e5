''' <summary>
''' Configuração inicial da conexão com o banco de dados: servidor, banco, usuário e senha. OK grava em
''' Config (IN_Servidor, IN_Banco, IN_UsuarioBanco, IN_SenhaBanco) e no registro, para o próximo início.
''' </summary>
Public Class frmConfigInicial
    Inherits Form

    Friend WithEvents txtServidor As New TextBox
    Friend WithEvents txtBanco As New TextBox
    Friend WithEvents txtUsuario As New TextBox
    Friend WithEvents txtSenha As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Dim objTabela As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        Dim arrCampos As New List(Of KeyValuePair(Of String, TextBox)) From {
            New KeyValuePair(Of String, TextBox)("Servidor", txtServidor),
            New KeyValuePair(Of String, TextBox)("Banco de dados", txtBanco),
            New KeyValuePair(Of String, TextBox)("Usuário", txtUsuario),
            New KeyValuePair(Of String, TextBox)("Senha", txtSenha)}
        For Each objCampo In arrCampos
            objTabela.Controls.Add(New Label With {.Text = objCampo.Key, .AutoSize = True, .Anchor = AnchorStyles.Left})
            objCampo.Value.Width = 220
            objTabela.Controls.Add(objCampo.Value)
        Next
        objTabela.Controls.Add(btnOk)
        objTabela.Controls.Add(btnCancelar)
        Me.Controls.Add(objTabela)
        Me.Text = "Configuração do banco de dados"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(360, 170)
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancelar
        txtServidor.Text = IN_Servidor
        txtBanco.Text = IN_Banco
        txtUsuario.Text = IN_UsuarioBanco
        txtSenha.Text = IN_SenhaBanco
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        IN_Servidor = txtServidor.Text.Trim
        IN_Banco = txtBanco.Text.Trim
        IN_UsuarioBanco = txtUsuario.Text.Trim
        IN_SenhaBanco = txtSenha.Text
        sbGravarConexao()
    End Sub

End Class
