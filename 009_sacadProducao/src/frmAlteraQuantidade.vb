' Modal dialog for editing one integer quantity, starting from the value passed to the
' constructor. Loading puts that value in the text box. Every text change, OK click or Enter key
' recomputes the new quantity from the text. OK or Enter closes the form with DialogResult.OK, and
' Cancel or Escape closes it with Cancel. Callers read NovaQuantidade after the dialog closes and
' should check the result, because the field follows the typed text even when the user cancels.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Friend Class frmAlteraQuantidade

    ''' <summary>
    ''' Both fields start at the constructor value. The original is the fallback whenever the typed
    ''' text amounts to zero.
    ''' </summary>
    Private intQuantidadeOriginal As Int32
	Private intNovaQuantidade As Int32
    Private blnDistribuicaoAutomatica As String

    Public Sub New(p_intQuantidade As Int32)
        Try
            InitializeComponent()
            intQuantidadeOriginal = p_intQuantidade
			intNovaQuantidade = p_intQuantidade
        Catch ex As Exception
            Throw

        End Try

    End Sub

    Private Sub frmAlteraQuantidade_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call sbCarregar()

        Catch ex As Exception
            ' A load failure is reported and the form closes with Cancel, so the caller never gets
            ' OK in that case.
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            sbSair(False)
        End Try

    End Sub

    Private Sub txtQuantidade_GotFocus(sender As Object, e As EventArgs) Handles txtQuantidade.GotFocus
        Try
            Call sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)

        Catch
            '//fazer nada
        End Try

    End Sub

    Private Sub txtQuantidade_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtQuantidade.KeyPress
        Try
            ' The key is replaced by whatever the helper returns, and errors are ignored so typing
            ' is never interrupted.
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)

        Catch
            ' //Fazer nada
        End Try

    End Sub

    Private Sub txtQuantidade_TextChanged(sender As Object, e As EventArgs) Handles txtQuantidade.TextChanged
        Try
            sbAlteraQuantidade()

        Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            ' Recomputing here makes the returned quantity match the text shown at the moment of
            ' confirming.
            Call sbAlteraQuantidade()
            Call sbSair(True)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Try
            Call sbSair(False)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmAlteraQuantidade_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                Call sbSair(False)
            End If

            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                Call sbAlteraQuantidade()
                Call sbSair(True)
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Public Sub sbCarregar()
        Try
            Titulo.Empresa = Configuracao.Config.Empresa

            ' The Int32 is converted implicitly to text, which fires TextChanged and recomputes
            ' the new quantity from it.
            txtQuantidade.Text = intQuantidadeOriginal

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)

        End Try

    End Sub

    Private Sub sbAlteraQuantidade()
        Try
            ' CInt rounds half to even, so 0.4 and 0.5 both give 0 and fall back to the original
            ' quantity.
            If CInt(Globais.fnToDbl(txtQuantidade.Text)) = 0 Then
                ' The text box is left as typed so editing is not interrupted.
                intNovaQuantidade = intQuantidadeOriginal
            Else
			' The Double is narrowed to Int32 with the same rounding, so 2.5 becomes 2 and 3.5
			' becomes 4.
			intNovaQuantidade = Globais.fnToDbl(txtQuantidade.Text)
            End If

		Catch ex As Exception
            Throw New Exception("Erro ao alterar a quantidade.", ex)
        End Try

    End Sub

    Public Sub sbSair(ByVal p_blnOk As Boolean)
        Try
            If p_blnOk Then
                ' The DialogResult set before Close is what the caller of ShowDialog receives.
                Me.DialogResult = DialogResult.OK

            Else
                Me.DialogResult = DialogResult.Cancel

            End If

            Call Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)

        End Try
    End Sub

    ''' <summary>
    ''' A value set here is overwritten by the next text change or confirmation.
    ''' </summary>
    Public Property NovaQuantidade() As Int32
        Get
            Return intNovaQuantidade

        End Get

        Set(value As Int32)
            intNovaQuantidade = value

        End Set

    End Property

End Class
