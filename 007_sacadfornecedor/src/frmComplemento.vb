' Edits a supplier's banking details, payment document type and complementary contact data (three
' e-mails and a URL) on an object passed in by the caller. The constructor keeps a reference to
' that object. Load copies its values into the controls. Leaving through OK or a bare Escape
' writes the controls back into the same object and then closes the form, so the caller sees the
' edits through its own reference. Neither of these exits discards changes.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class frmComplemento

    ''' <summary>
    ''' Shared with the caller; this form changes it in place and does not return a copy.
    ''' </summary>
    Private objFornecedor As basTBFORExtendido

    Public Sub New(ByRef p_objFornecedor As basTBFORExtendido)

        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            objFornecedor = p_objFornecedor

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Sub frmComplemento_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only Escape with no modifier counts, and it saves before closing rather than
            ' cancelling.
            If e.Modifiers = Keys.None And e.KeyCode = Keys.Escape Then
                SbSair()
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmComplemento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            SbSair()

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail1.GotFocus, txtEmail2.GotFocus, txtEmail3.GotFocus, txtCodigoBanco.GotFocus, txtCodigoAgencia.GotFocus, txtContaCorrente.GotFocus, txtURL.GotFocus
        Try
            ' Any failure while selecting the text is ignored without showing a message.
            Globais.sbSelecionaTudo(sender)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub sbTAB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles radCobranca.KeyDown, radDeposito.KeyDown, txtContaCorrente.KeyDown, txtCodigoAgencia.KeyDown, txtCodigoBanco.KeyDown, txtEmail1.KeyDown, txtEmail2.KeyDown, txtEmail3.KeyDown, txtURL.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Moves forward in tab order, counting only tab stops, entering nested controls
                ' and wrapping from the last control back to the first.
                Call Me.SelectNextControl(CType(sender, Control), True, True, True, True)
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtApenasValor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigoBanco.KeyPress, txtCodigoAgencia.KeyPress, txtContaCorrente.KeyPress
        Try
            ' Setting Handled to True discards the key, so these boxes accept only typed digits
            ' and backspace.
            e.Handled = fnApenasValor(e)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Function fnApenasValor(ByVal e As KeyPressEventArgs) As Boolean
        Dim blnReturn As Boolean = False
        Try
            ' For example, '7' passes IsNumeric and is kept, 'a' is rejected, and Chr(8), the
            ' backspace key, is allowed through.
            If Not IsNumeric(e.KeyChar.ToString()) And e.KeyChar <> Chr(8) Then blnReturn = True
            Return blnReturn
        Catch ex As Exception
            ' If the check itself fails, the key is rejected.
            Return True
        End Try
    End Function

    Private Sub sbCarregarTela()
        Try
            txtCodigoBanco.Text = objFornecedor.Codbco
            txtCodigoAgencia.Text = objFornecedor.Codage
            txtContaCorrente.Text = objFornecedor.Codcta
            ' Only the text "1" checks the deposit option; any other value leaves it unchecked.
            radDeposito.Checked = IIf(objFornecedor.Tipodoc = "1", True, False)
            ' The e-mails are trimmed for display but the URL is not, so trimmed e-mails are what
            ' later get written back.
            txtEmail1.Text = objFornecedor.DadosComplementares.Email1.Trim
            txtEmail2.Text = objFornecedor.DadosComplementares.Email2.Trim
            txtEmail3.Text = objFornecedor.DadosComplementares.Email3.Trim
            txtURL.Text = objFornecedor.DadosComplementares.Url
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela", ex)
        End Try
    End Sub

    Private Sub sbConfirmar()
        Try

            objFornecedor.Codbco = txtCodigoBanco.Text
            objFornecedor.Codage = txtCodigoAgencia.Text
            objFornecedor.Codcta = txtContaCorrente.Text
            If radDeposito.Checked Then
                ' Stored as the number 1 or 0, matching the "1" test used when loading.
                objFornecedor.Tipodoc = 1 '"Deposito"
            Else
                objFornecedor.Tipodoc = 0 '"Cobrança"
            End If
            ' Re-keys the complementary record to this supplier's company and code, with Tipo 0,
            ' whatever it held before.
            objFornecedor.DadosComplementares.Empresa = objFornecedor.Empresa
            objFornecedor.DadosComplementares.Tipo = 0
            objFornecedor.DadosComplementares.Codigo = objFornecedor.Codforn
            objFornecedor.DadosComplementares.Email1 = txtEmail1.Text
            objFornecedor.DadosComplementares.Email2 = txtEmail2.Text
            objFornecedor.DadosComplementares.Email3 = txtEmail3.Text
            objFornecedor.DadosComplementares.Url = txtURL.Text

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub SbSair()
        Try
            'Confirmar os dados alterados antes de fechar a tela
            sbConfirmar()

            ' Reached only if the write-back succeeded; otherwise the form stays open and the
            ' wrapped error goes to the calling handler.
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub
End Class
