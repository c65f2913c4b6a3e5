''' <summary>
''' The login screen: user and password, checked against the users table. With a project and a
''' task it only accepts a user allowed that task.
''' </summary>
Friend Class frmLogin

    Private strProjeto As String
    Private strCodigo As String
    Private strUsuario As String = ""

    Public Sub New(p_strProjeto As String, p_strCodigo As String)
        InitializeComponent()
        strProjeto = p_strProjeto
        strCodigo = p_strCodigo
        If strProjeto.Trim <> "" Then
            Me.Text = "Autorização: " & strProjeto.Trim & "/" & strCodigo.Trim
        End If
    End Sub

    ''' <summary>
    ''' The code of the user who logged in, "" until one did.
    ''' </summary>
    Public ReadOnly Property Usuario As String
        Get
            Return strUsuario
        End Get
    End Property

    Private Sub btnEntrar_Click(sender As Object, e As EventArgs) Handles btnEntrar.Click
        Try
            Dim strCodusr As String = ""
            Dim strMensagem As String = negSeguranca.fnValidaLogin(txtUsuario.Text, txtSenha.Text, strProjeto, strCodigo, strCodusr)

            If strMensagem = "" Then
                strUsuario = strCodusr
                Me.DialogResult = DialogResult.OK
            Else
                lblMensagem.Text = strMensagem
                txtSenha.Clear()
                txtSenha.Focus()
            End If
        Catch ex As Exception
            lblMensagem.Text = ex.Message
        End Try
    End Sub

End Class
