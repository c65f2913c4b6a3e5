' A modal dialog that collects a user name and password, requires both to be non-blank, and
' returns them through the read-only Usuario and Senha properties. Load clears both fields and
' focuses the user box. Enter in the user box moves to the password box. Enter in the password
' box, or the OK button, runs the confirmation. Escape or Cancel closes with DialogResult.Cancel.
' Callers should read the properties only after DialogResult.OK, because otherwise they still hold
' the empty strings set at load.
Imports sa_glo_Componentes

Public Class frmSenha
#Region "Variaveis"
    Private strUsuario As String
    Private strSenha As String
#End Region

    Public Sub New()
        Try
            InitializeComponent()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Eventos"
    ''' <summary>
    ''' Only a bare Escape cancels, so Alt, Shift or Ctrl combinations with Escape are ignored here.
    ''' </summary>
    Private Sub frmSenha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try

            If e.Alt = False And e.Shift = False And e.Control = False Then
                If e.KeyCode = Keys.Escape Then
                    sbSair(False)
                End If
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmSenha_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            sbCarregaTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmSenha_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try

            ' The border is redrawn on every paint through a Graphics made from the window handle,
            ' and any drawing error is silently ignored.
            Dim objCor As Color = New System.Drawing.ColorConverter().ConvertFromString("128;128;255")
            Using objPen As New Pen(objCor, 6), objGrafico As Graphics = Graphics.FromHwnd(Me.Handle)

                ' A 6-pixel pen is centred on the rectangle edge, so only part of its width falls
                ' inside the client area.
                objGrafico.DrawRectangle(objPen, 0, 0, Me.Width, Me.Height)
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try

            sbConfirmar()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Try

            sbSair(False)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtUsuario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsuario.KeyDown
        Try

            If e.Alt = False And e.Control = False And e.Shift = False Then
                If e.KeyCode = Keys.Enter Then
                    Me.txtSenha.Focus()
                End If
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtSenha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSenha.KeyDown
        Try

            If e.Alt = False And e.Control = False And e.Shift = False Then
                If e.KeyCode = Keys.Enter Then
                    sbConfirmar()
                End If
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Rotinas"
    ''' <summary>
    ''' Resetting the backing fields means a cancelled dialog reports empty credentials instead of
    ''' Nothing.
    ''' </summary>
    Private Sub sbCarregaTela()
        Try
            strSenha = ""
            strUsuario = ""
            txtSenha.Text = ""
            txtUsuario.Text = ""
            txtUsuario.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbConfirmar()
        Try
            ' The user name is checked before the password, so with both blank only the user
            ' message appears and focus returns to the user box.
            If txtUsuario.Text.Trim() <> "" Then
                If txtSenha.Text.Trim() <> "" Then
                    ' Dots and dashes are stripped from the user name. For example, "
                    ' 123.456.789-00 " becomes "12345678900", while the password is only trimmed.
                    strUsuario = txtUsuario.Text.Trim.Replace(".", "").Replace("-", "").Trim
                    strSenha = txtSenha.Text.Trim
                    sbSair(True)
                Else
                    MostraMsg.sbMsgOk("Campo senha deve ser informado.", "Usuário e Senha ISS.net", ImagemMsg.Erro)
                    txtSenha.Focus()
                End If
            Else
                MostraMsg.sbMsgOk("Campo usuário deve ser informado.", "Usuário e Senha ISS.net", ImagemMsg.Erro)
                txtUsuario.Focus()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao confirmar", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult before Close tells the caller of ShowDialog which way the dialog ended.
    ''' The rethrown exception carries no inner exception.
    ''' </summary>
    Private Sub sbSair(ByVal p_blnOk As Boolean)
        Try
            If p_blnOk = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If

            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair.")
        End Try
    End Sub
#End Region

#Region "Propriedades"
    Public ReadOnly Property Usuario() As String
        Get
            Usuario = strUsuario
        End Get
    End Property

    Public ReadOnly Property Senha() As String
        Get
            Senha = strSenha
        End Get
    End Property
#End Region

End Class
