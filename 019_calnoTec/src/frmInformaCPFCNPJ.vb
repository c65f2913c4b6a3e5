' A modal dialog asks for a CPF or a CNPJ, chosen with two radio buttons, and hands back the typed
' text only when it passes the matching check. On load, focus goes to the text box. The OK button,
' Enter and Ctrl+O run the accept path, while the exit button, Escape and Ctrl+S run the cancel
' path. Accepted text is copied into a field read through CPFCNPJ, so the caller should read it
' only after DialogResult is OK.
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao

Public Class frmInformaCPFCNPJ

  ''' <summary>
  ''' Stays empty unless sbSair accepts a valid entry, so a cancelled dialog returns an empty
  ''' CPFCNPJ.
  ''' </summary>
  Private strCpfCnpf As String = ""

  Public Sub New(p_intEmpresa As Int32, p_strUsuario As String)
    Try
      InitializeComponent()
    Catch ex As Exception
      Throw
    End Try
  End Sub

  Public ReadOnly Property CPFCNPJ() As String
    Get
      Return strCpfCnpf
    End Get
  End Property

  Private Sub sbCarregarTela()
    Try
      txtCpfCnpj.Focus()
    Catch ex As Exception
      Throw New Exception("Erro ao carregar tela.", ex)
    End Try
  End Sub

  Private Function sbValidarCpfCnpj() As Boolean
    Try
      Dim blnCpfCnpjValido As Boolean = False

      ' Any state other than CPF checked, including neither button checked, falls through to the
      ' CNPJ check.
      If rbCpf.Checked = True Then
        blnCpfCnpjValido = fnValidaCPF(txtCpfCnpj.Text)
      Else
        blnCpfCnpjValido = fnValidaCNPJ(txtCpfCnpj.Text)
      End If
      Return blnCpfCnpjValido
    Catch ex As Exception
      Throw New Exception("Erro ao validar CPF/CNPJ.", ex)
    End Try
  End Function

  Private Sub sbSair(p_blnOk As Boolean)
    Try
      Dim blnCpfCnpjValido As Boolean

      ' The validator runs before the branch below, so cancelling also validates whatever text is
      ' typed.
      blnCpfCnpjValido = sbValidarCpfCnpj()

      If p_blnOk = False Then
        Me.Close()
        DialogResult = Windows.Forms.DialogResult.Abort
      ElseIf p_blnOk And blnCpfCnpjValido <> False Then
        strCpfCnpf = txtCpfCnpj.Text
        ' When the form is shown with ShowDialog, assigning DialogResult closes it and leaves OK
        ' for the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
      ElseIf p_blnOk And blnCpfCnpjValido = False Then
        ' An invalid entry leaves the dialog open and the field unchanged, so the user can retype.
        sbMsgOk("CPF/CNPJ Inválido digite novamente!", "Erro", sa_glo_Componentes.ImagemMsg.Erro)
      End If
    Catch ex As Exception
      Throw New Exception("Erro ao sair.", ex)
    End Try
  End Sub

  Private Sub frmInformaCPFCNPJ_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      sbCarregarTela()
    Catch ex As Exception
      sbMsgErro(ex, Config.Usuario)
    End Try
  End Sub

  Private Sub frmInformaCPFCNPJ_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    Try
      If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
        sbSair(False)
      ElseIf e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
        sbSair(True)
      ElseIf e.KeyCode = Keys.S And e.Modifiers = Keys.Control Then
        sbSair(False)
      ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.O Then
        sbSair(True)
      End If
    Catch ex As Exception
      sbMsgErro(ex, Config.Usuario)
    End Try
  End Sub

  ''' <summary>
  ''' Both radio buttons share this handler.
  ''' </summary>
  Private Sub rbCpf_CheckedChanged(sender As Object, e As EventArgs) Handles rbCnpj.CheckedChanged, rbCpf.CheckedChanged
    Try
      If rbCpf.Checked = True Then
        ' The limits 11 and 14 are the digit counts of a CPF and a CNPJ without punctuation.
        ' Switching type does not clear text already typed.
        txtCpfCnpj.MaxLength = 11
      Else
        txtCpfCnpj.MaxLength = 14
      End If
    Catch ex As Exception
    End Try
  End Sub

  Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
    Try
      sbSair(True)
    Catch ex As Exception
      sbMsgErro(ex, Config.Usuario)
    End Try
  End Sub

  Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
    Try
      sbSair(False)
    Catch ex As Exception
      sbMsgErro(ex, Config.Usuario)
    End Try
  End Sub

End Class
