' Lets the user view and edit a block of observation text in a dialog. The constructor keeps the
' given text trimmed, the Load handler copies it into the text box, and the OK button copies the
' box back, sets DialogResult to OK, confirms and closes. The exit button closes without copying.
' The caller then reads the text through Observacoes.
Imports sa_glo_Componentes
Imports Configuracao.Config


Public Class frmObservacoes
    Private strObservacoes As String

    Public Sub New(ByVal p_strObservacoes As String)

        Try

            ' This call is required by the designer.
            InitializeComponent()
            ' Trim is called on the argument, so the caller must pass a string that is not
            ' Nothing.
            strObservacoes = p_strObservacoes.Trim
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub sbCarregarTela()

        Try
            txtObservacoes.Text = strObservacoes
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try

    End Sub

    Private Sub sbSalvar()
        Try
            strObservacoes = txtObservacoes.Text
            ' Setting OK lets a caller of ShowDialog tell a save apart from a plain exit.
            MyBase.DialogResult = DialogResult.OK
        Catch ex As Exception
            Throw New Exception("Erro ao salvar.", ex)
        End Try
    End Sub

    Private Sub sbSair(ByVal p_blnOK As Boolean)
        Try

            If p_blnOK Then
                Call sbSalvar()
                MostraMsg.sbMsgOk("Alterações salvas com sucesso!", "Observações")
            End If

            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    Private Sub frmObservacoes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Call sbSair(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try

    End Sub

    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            Call sbSair(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Public ReadOnly Property Observacoes As String
        Get
            ' Trimmed again because text typed into the box is stored untrimmed when saved.
            Return strObservacoes.Trim
        End Get
    End Property
End Class
