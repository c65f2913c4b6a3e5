' Asks the user for a description of a change. It hands the text back through Informacao with
' DialogResult.OK, or ends with DialogResult.Cancel. Setting DialogResult closes a form shown with
' ShowDialog, so every exit path only sets that value.
Imports BancoDados
Imports System.Data.SqlClient
Imports Configuracao.Config

Public Class frmInfoAtu
    Dim strInformacao As String

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            ' Any non-empty text passes, even spaces only; empty text shows a message and leaves
            ' the dialog open.
            If Me.txtInfAtu.Text <> "" Then
                sbRetorno("OK")
            Else
                sa_glo_Componentes.MostraMsg.sbMsgOk("Digite a modificação", "Ordem De Produção")
                Exit Sub
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub frmInfoAtu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            'ESC fecha a tela
            If e.KeyCode = Keys.Escape And
                e.Modifiers = Keys.None Then
                ' Escape cancels directly without going through sbRetorno, so Informacao is left
                ' unchanged.
                Me.DialogResult = DialogResult.Cancel
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnCancela_Click(sender As Object, e As EventArgs) Handles btnCancela.Click
        Try
            sbRetorno("CANCEL")
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub
    Sub sbRetorno(p_valor As String)
        Try
            ' Only OK copies the text; a value other than OK or CANCEL changes nothing.
            If p_valor = "OK" Then
                Me.Informacao = Me.txtInfAtu.Text
                Me.DialogResult = DialogResult.OK
            ElseIf p_valor = "CANCEL" Then
                Me.DialogResult = DialogResult.Cancel
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Holds Nothing until an OK confirms the typed text.
    ''' </summary>
    Public Property Informacao As String
        Get
            Return strInformacao
        End Get
        Set(ByVal value As String)
            strInformacao = value
        End Set
    End Property
End Class
