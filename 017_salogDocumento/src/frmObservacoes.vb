' Modal dialog for editing a document's observations: the caller passes the current text, shows
' the form with ShowDialog and then reads Observacoes. The stored text changes only when OK is
' pressed; closing any other way returns the trimmed text the dialog was opened with.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports BancoDados
Imports Configuracao

Public Class frmObservacoes

    Private strObservacoes As String 'Observações

#Region " Metodos Public "

    'CTR
    Public Sub New(ByVal p_strObs As String)

        InitializeComponent()

        ' Kept trimmed so an unchanged dialog still returns trimmed text, while the box shows the
        ' text exactly as given.
        strObservacoes = p_strObs.Trim()

        txtObs1.Text = p_strObs

    End Sub

#End Region


#Region " Eventos "

    Private Sub frmObservacoes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            sbCarregartela()
        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try

            sbSalvar()
        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub frmObservacoes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Try

            ' Escape with no Shift, Ctrl or Alt closes without saving.
            If e.Modifiers = 0 AndAlso e.KeyCode = Keys.Escape Then sbSair()

        Catch ex As Exception

            Throw

        End Try

    End Sub

#End Region

#Region " Métodos Private "

    Private Sub sbCarregartela()

        Try

            Titulo1.Empresa = Config.Empresa
            ' Shows the file version of the executing assembly in the title header.
            Titulo1.sbAlteraMensagem(1, "Versão: " & Diagnostics.FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)

        Catch ex As Exception

            Throw New Exception("Erro ao carregar tela.", ex)

        End Try

    End Sub

    Private Sub sbSalvar()

        Try

            ' Both boxes are joined with one space and trimmed, so two empty boxes give "". Next time the
            ' whole text opens in the first box.
            strObservacoes = (txtObs1.Text & " " & txtObs2.Text).Trim()

            ' Closing here ends ShowDialog, after which the caller reads Observacoes.
            sbSair()

        Catch ex As Exception

            Throw New Exception("Erro ao salvar observações.", ex)

        End Try
    End Sub

    Private Sub sbSair()

        Try

            Me.Close()


        Catch ex As Exception

            Throw New Exception("Erro ao sair.", ex)

        End Try

    End Sub

#End Region

#Region " Proprieades Public "

    Public ReadOnly Property Observacoes() As String
        Get
            Return strObservacoes
        End Get

    End Property

#End Region


End Class
