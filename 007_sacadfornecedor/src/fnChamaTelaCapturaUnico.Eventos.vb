' Event handling for a supplier capture form. Menu items, buttons and field events pass control to
' helper routines for navigation, saving, loading the screen, address and CPF/CNPJ lookups and
' sub-screens, and show any exception through MostraMsg.sbMsgErro with the current user. The
' record being edited is held in objFornecedor. The Clear menu item replaces it with a new
' basTBFORExtendido, a CPF/CNPJ lookup may replace it, and FornecedorCapturado exposes it. Two
' flags, blnConsultandoCEP and blnConsultandoCPFCNPJ, are set when the CEP or CPF/CNPJ field loses
' focus and are cleared by the GotFocus handlers of other fields, which limits how often each
' lookup repeats. Other handlers filter typed characters, move focus on Enter, and normalize or
' blank invalid registration and number entries when focus leaves.
Imports System.Data.OleDb
Imports sa_glo_Componentes.Conexao
Imports BancoDados
Imports sa_glo_Componentes.ValidaCadastro
Imports sa_glo_PaisesCidades

Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao
Imports Configuracao.Config
Imports sa_glo_Componentes
Imports sa_cad_Vendedor
Imports sa_glo_Browser
Imports sa_seg_Seguranca
Imports sa_cad_Atividade
Imports sa_cad_Complemento


Partial Public Class fnChamaTelaCapturaUnico
    Inherits System.Windows.Forms.Form

#Region "Declaração"

#End Region

#Region "Menu"

    ''' <summary>
    ''' The navigation and save menu handlers only delegate. Any exception is reported to the user
    ''' instead of propagating out of the event.
    ''' </summary>
    Private Sub RetornaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RetornaToolStripMenuItem.Click
        Try
            sbRegistroAnterior()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub AvançaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvançaToolStripMenuItem.Click
        Try
            sbProximoRegistro()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub FinalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FinalToolStripMenuItem.Click
        Try
            sbUltimoRegistro()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub AlteraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlteraToolStripMenuItem.Click
        Try
            sbSalvar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' The edited record is replaced with a fresh, empty basTBFORExtendido before sbCarregaTela
    ''' runs, the same routine the Load event uses.
    ''' </summary>
    Private Sub LimpaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LimpaToolStripMenuItem.Click
        Try
            objFornecedor = New basTBFORExtendido
            sbCarregaTela()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Eventos"

    Private Sub frmCadastroFornecedor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub cmbPessoa_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPessoa.SelectedIndexChanged
        ' The document number is cleared on every person-type change, so a number typed under the
        ' previous type is discarded. Index 0 selects the individual (física) layout and any other
        ' index selects the company (jurídica) layout.
        txtCNPJCPF.Text = ""
        If cmbPessoa.SelectedIndex = 0 Then
            sbPessoaFisica()
        Else
            sbPessoaJuridica()
        End If
    End Sub

    ''' <summary>
    ''' Country, state and city changes each call their own selection routine. Errors from those
    ''' routines are shown, not thrown.
    ''' </summary>
    Private Sub cmbPais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPais.SelectedIndexChanged
        Try
            sbSelecionaPais()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub cmbUF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUF.SelectedIndexChanged

        Try
            sbSelecionaEstado()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub cmbCidade_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCidade.SelectedIndexChanged

        Try
            sbSelecionaCidade()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try


    End Sub

    Private Sub btnConsultaCNPJ_Click(sender As System.Object, e As System.EventArgs) Handles btnConsultaCNPJ.Click
        Try
            sbConsultaCNPJ()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnVisualizarEndereco_Click(sender As System.Object, e As System.EventArgs) Handles btnVisualizarEndereco.Click
        Try
            sbVisualizarEndereco()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnComplemento_Click(sender As System.Object, e As System.EventArgs) Handles btnComplemento.Click
        Try
            sbAbreTelaComplemento()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtLimiteCred_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtLimiteCred.KeyPress
        Try
            ' The character returned by fnSoValor replaces the typed one; Handled is not used
            ' here. The catch rethrows unchanged, so unlike most handlers here no message is
            ' shown.
            e.KeyChar = fnSoValor(sender, e.KeyChar, True, False)
        Catch
            Throw
        End Try
    End Sub

    Private Sub txtCodigoComprador_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCodigoComprador.KeyDown
        Try
            ' Only Right arrow with no modifier opens the buyer screen; Shift+Right or Ctrl+Right
            ' is ignored.
            If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then
                sbTelaComprador()
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Funções"

    ''' <summary>
    ''' Entering any of these fields clears both lookup flags, so the next exit from the CEP or
    ''' CPF/CNPJ field runs its lookup again. The text is selected for overtyping, and any error is
    ''' silently ignored.
    ''' </summary>
    Private Sub txtGeral_GotFocus(sender As Object, e As System.EventArgs) Handles _
        txtNumero.GotFocus, txtCaixaPostal.GotFocus, _
        txtBairro.GotFocus, txtComplemento.GotFocus, _
        txtEndereco.GotFocus, txtInscMunicipal.GotFocus, _
        txtInscEstadual.GotFocus, txtRazaoSocial.GotFocus, _
        txtNome.GotFocus, txtRamal4.GotFocus, _
        txtTelefone4.GotFocus, txtDDD4.GotFocus, _
        txtDDI4.GotFocus, txtRamal3.GotFocus, _
        txtTelefone3.GotFocus, txtDDD3.GotFocus, _
        txtDDI3.GotFocus, txtRamal2.GotFocus, _
        txtTelefone2.GotFocus, txtDDD2.GotFocus, _
        txtDDI2.GotFocus, txtRamal1.GotFocus, _
        txtTelefone1.GotFocus, txtDDD1.GotFocus, _
        txtDDI1.GotFocus, txtContaContabil.GotFocus, _
        txtCodImune.GotFocus, txtLimiteCred.GotFocus, _
        txtClassABC.GotFocus, txtNomeComprador.GotFocus, _
        txtCodigoComprador.GotFocus, txtObservacao.GotFocus

        Try
            blnConsultandoCEP = False
            blnConsultandoCPFCNPJ = False

            Call sbSelecionaTudo(sender)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Combo boxes clear both flags the same way but select no text.
    ''' </summary>
    Private Sub cmbGeral_GotFocus(sender As Object, e As System.EventArgs) Handles _
        cmbPessoa.GotFocus, cmbPais.GotFocus, _
        cmbUF.GotFocus, cmbCidade.GotFocus, _
        cmbTipo1.GotFocus, cmbTipo2.GotFocus, _
        cmbTipo3.GotFocus, cmbTipo4.GotFocus, _
        cmbAtividade.GotFocus

        Try
            blnConsultandoCEP = False
            blnConsultandoCPFCNPJ = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the CPF/CNPJ flag is cleared here. Returning to the CEP field leaves blnConsultandoCEP
    ''' as set by the last search, so the address search repeats only after focus has passed through
    ''' a field that clears it.
    ''' </summary>
    Private Sub txtCep_GotFocus(sender As Object, e As System.EventArgs) Handles _
        txtCep.GotFocus

        Try
            blnConsultandoCPFCNPJ = False

            Call sbSelecionaTudo(sender)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This mirrors the CEP handler: the CPF/CNPJ field keeps its own flag, so re-entering it
    ''' directly does not re-enable the document lookup.
    ''' </summary>
    Private Sub txtCNPJCPF_GotFocus(sender As Object, e As System.EventArgs) Handles _
        txtCNPJCPF.GotFocus

        Try
            blnConsultandoCEP = False

            Call sbSelecionaTudo(sender)
        Catch
        End Try
    End Sub

    Private Sub txtCep_LostFocus(sender As Object, e As System.EventArgs) Handles txtCep.LostFocus
        Try
            ' The flag is raised before sbBuscarEndereco runs, so a LostFocus raised while the
            ' search is in progress does not start a second search.
            If Not blnConsultandoCEP Then
                blnConsultandoCEP = True

                sbBuscarEndereco()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCNPJCPF_LostFocus(sender As Object, e As System.EventArgs) Handles txtCNPJCPF.LostFocus
        Try
            ' The mask characters '.', '/' and '-' are stripped before testing and querying; for
            ' example, '123.456.789-00' becomes '12345678900'. An entry that is empty after
            ' stripping skips the lookup and leaves the flag unchanged.
            If Not blnConsultandoCPFCNPJ And Not String.IsNullOrEmpty(txtCNPJCPF.Text.Replace(".", "").Replace("/", "").Replace("-", "").Trim) Then
                blnConsultandoCPFCNPJ = True

                Dim objRetorno As basTBFORExtendido
                objRetorno = objNegocio.fnConsultaCPFCNPJ(txtCNPJCPF.Text.Replace(".", "").Replace("/", "").Replace("-", "").Trim)

                ' A result of Nothing means no match, and the screen keeps what was typed.
                If Not objRetorno Is Nothing Then
                    ' The prompt treats a result with Codforn 0 as a document already registered
                    ' as a customer. AndAlso asks the question only in that case. Answering No
                    ' leaves the screen untouched, with the flag still set.
                    If objRetorno.Codforn = 0 AndAlso MostraMsg.sbMsgSimNao("Já existe um CPF/CNPJ cadastrado como Cliente no sistema. Deseja carrega-lo na tela?", "Fornecedor", ImagemMsg.Pergunta, 0) = MsgBoxResult.No Then
                        Exit Sub
                    End If

                    ' The found record becomes the edited record. The fields are cleared before
                    ' filling, so nothing from the previous entry survives in a field that
                    ' sbPreencherCampos does not set.
                    objFornecedor = objRetorno

                    Call sbLimparCampos()
                    Call sbPreencherCampos()
                End If
            End If
        Catch ex As Exception
            ' On failure the document text is blanked, while the flag stays set until another
            ' field clears it.
            txtCNPJCPF.Text = ""
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCodigoComprador_LostFocus(sender As Object, e As System.EventArgs) Handles txtCodigoComprador.LostFocus
        Try
            ' The buyer search runs on every exit from the code field, with no flag guarding it
            ' like the CEP and CPF/CNPJ lookups have.
            sbBuscaVendedor()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub sbTAB_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRazaoSocial.KeyDown, _
        txtCaixaPostal.KeyDown, txtCep.KeyDown, cmbUF.KeyDown, _
        cmbPais.KeyDown, txtNumero.KeyDown, cmbCidade.KeyDown, _
        txtBairro.KeyDown, txtComplemento.KeyDown, txtEndereco.KeyDown, _
        txtCNPJCPF.KeyDown, txtInscMunicipal.KeyDown, txtInscEstadual.KeyDown, _
        cmbAtividade.KeyDown, cmbTipo1.KeyDown, txtTelefone1.KeyDown, _
        txtRamal1.KeyDown, txtDDI1.KeyDown, txtDDD1.KeyDown, _
        cmbTipo2.KeyDown, txtTelefone2.KeyDown, txtRamal2.KeyDown, _
        txtDDI2.KeyDown, txtDDD2.KeyDown, cmbTipo3.KeyDown, _
        txtTelefone3.KeyDown, txtRamal3.KeyDown, txtDDI3.KeyDown, _
        txtDDD3.KeyDown, cmbTipo4.KeyDown, txtTelefone4.KeyDown, _
        txtRamal4.KeyDown, txtDDI4.KeyDown, txtDDD4.KeyDown, _
        txtNome.KeyDown, chkSuperSimples.KeyDown, chkIPISemFrete.KeyDown, _
        txtContaContabil.KeyDown, txtCodImune.KeyDown, txtLimiteCred.KeyDown, _
        txtClassABC.KeyDown, txtCodigoComprador.KeyDown, txtObservacao.KeyDown

        Try
            ' Enter acts like Tab. SelectNextControl moves forward among tab-stop controls,
            ' including nested ones, and wraps from the last control to the first.
            ' txtCodigoComprador also has the Right-arrow handler, so both handlers run for each
            ' of its keys.
            If e.KeyCode = Keys.Enter Then
                Me.SelectNextControl(sender, True, True, True, True)
            End If

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtApenasValor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles _
        txtCaixaPostal.KeyPress, txtContaContabil.KeyPress, _
        txtCodImune.KeyPress, txtCodigoComprador.KeyPress

        Try
            ' Setting Handled to True discards the key before it reaches the text box.
            e.Handled = fnApenasValor(e)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Function fnApenasValor(e As KeyPressEventArgs) As Boolean
        Dim blReturn As Boolean = False
        Try
            ' Any character that IsNumeric rejects is blocked, except Backspace. For example, '7'
            ' returns False and is accepted, while 'a' returns True and is discarded. An error
            ' also returns True, so the key is dropped rather than accepted.
            If (Not IsNumeric(e.KeyChar.ToString) And e.KeyChar <> Convert.ToChar(Keys.Back)) Then
                blReturn = True
            End If
            Return blReturn
        Catch
            Return True
        End Try
    End Function

    Private Sub txtApenasLetraValor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtInscMunicipal.KeyPress
        Try
            e.Handled = fnApenasLetraValor(e)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Function fnApenasLetraValor(e As KeyPressEventArgs) As Boolean
        Dim blReturn As Boolean = False
        Try
            ' Letters and digits pass, and Backspace is allowed. Spaces and punctuation return
            ' True and are discarded.
            If (Not Char.IsLetterOrDigit(e.KeyChar.ToString) And e.KeyChar <> Convert.ToChar(Keys.Back)) Then
                blReturn = True
            End If
            Return blReturn
        Catch
            Return True
        End Try
    End Function

    Private Sub txtInscEstadual_LostFocus(sender As Object, e As System.EventArgs) Handles txtInscEstadual.LostFocus
        Try
            ' An empty entry, a numeric entry, or ISENTO in any case is kept; anything else is
            ' blanked. For example, ' isento ' becomes 'ISENTO', '12A' becomes empty, and '123' is
            ' left as typed.
            If txtInscEstadual.Text <> "" AndAlso txtInscEstadual.Text.Trim.ToUpper <> "ISENTO" AndAlso Not IsNumeric(txtInscEstadual.Text.Trim) Then
                txtInscEstadual.Text = ""
            ElseIf txtInscEstadual.Text.Trim.ToUpper = "ISENTO" Then
                txtInscEstadual.Text = "ISENTO"
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtInscricaoEstadual_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtInscEstadual.KeyPress
        Try
            ' fnSoValor is called here with False as its first flag, where the credit limit field
            ' passes True.
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch
            Throw
        End Try
    End Sub
    Private Sub txtInscMunicipal_LostFocus(sender As Object, e As System.EventArgs) Handles txtInscMunicipal.LostFocus
        Try
            ' The rule matches the state registration. Because the key filter lets letters
            ' through, the only text with letters that survives is ISENTO. Non-short-circuit And
            ' evaluates all three tests, with the same result.
            If txtInscMunicipal.Text.Trim <> "" And txtInscMunicipal.Text.Trim.ToUpper <> "ISENTO" And Not IsNumeric(txtInscMunicipal.Text.Trim) Then
                txtInscMunicipal.Text = ""
            Else
                If txtInscMunicipal.Text.Trim.ToUpper = "ISENTO" Then
                    txtInscMunicipal.Text = "ISENTO"
                End If
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        Try
            sbSalvar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtNumero_Validated(sender As Object, e As EventArgs) Handles txtNumero.Validated
        Try
            ' Only 'SN' (in any case) or a numeric value is kept, and it is uppercased: 'sn'
            ' becomes 'SN' and '12b' is cleared. This runs on Validated, so it applies only after
            ' validation succeeds when focus leaves the field.
            If txtNumero.Text.ToUpper <> "SN" AndAlso Not IsNumeric(txtNumero.Text) Then
                txtNumero.Text = ""
            Else
                txtNumero.Text = txtNumero.Text.ToUpper
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub btnContatos_Click(sender As System.Object, e As System.EventArgs) Handles btnContatos.Click
        Try
            sbChamarTelaContatos()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnDuplicatas_Click(sender As System.Object, e As System.EventArgs) Handles btnDuplicatas.Click
        Try
            sbChamaTelaDuplicatas()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub cmbInscricaoEstadual_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbTipoInscricao.SelectedIndexChanged
        Try
            sbInscEstadual()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


#End Region

#Region "Propriedades"
    ''' <summary>
    ''' The property reads and replaces the same objFornecedor that Clear and the CPF/CNPJ lookup
    ''' reassign. Setting it does not by itself refresh the screen.
    ''' </summary>
    Public Property FornecedorCapturado() As basTBFORExtendido
        Get
            Return objFornecedor
        End Get
        Set(ByVal value As basTBFORExtendido)
            objFornecedor = value
        End Set
    End Property
#End Region

End Class
