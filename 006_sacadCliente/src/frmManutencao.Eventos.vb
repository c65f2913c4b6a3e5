' Handles the events of the customer maintenance form and routes each user action to routines of
' the same partial class: load, the title menu, keyboard shortcuts, field focus and key handling,
' and the button bar. Two shared flags, blnConsultandoCPFCNPJ and blnConsultandoCEP, gate the
' lookups run when txtCPFCNPJ and txtCEP lose focus. A flag is set when its lookup starts and
' cleared only when another field gets focus, so each lookup runs at most once per visit. Country,
' state and city combos cascade into each other through sbCarregarEstados, sbCarregarCidades and
' sbSelecionaCidade. Most handlers catch every exception and report it through MostraMsg.sbMsgErro
' with the configured user, so errors do not leave the event.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Configuracao

Partial Friend Class frmManutencao
    Inherits System.Windows.Forms.Form

#Region " Declarações "

#End Region

#Region " Form "

    ''' <summary>
    ''' Fills the screen through sbCarregarTela when the form loads; a failure there is shown to the
    ''' user instead of leaving the Load event.
    ''' </summary>
    Private Sub frmAlterar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Titulo "

    Private Sub Titulo_MenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Titulo.MenuClick
        Try
            ' Places the menu 5 pixels in from the form's left edge and 2 pixels below the title
            ' bar. For a form at Left 100 and Top 50 with a Titulo 30 high, the menu opens at
            ' (105, 82).
            mnuPrincipal.Show(Me.Left + 5, Me.Top + Titulo.Height + 2)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub SairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairToolStripMenuItem.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Eventos dos Componentes "

    ''' <summary>
    ''' Clears only the CEP flag and leaves blnConsultandoCPFCNPJ as it is. After a lookup, going
    ''' back into this field and out again starts no second lookup until some other field has had
    ''' focus.
    ''' </summary>
    Private Sub txtCPFCNPJ_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCPFCNPJ.GotFocus
        Try
            blnConsultandoCEP = False
            Globais.sbSelecionaTudo(sender)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the CPF/CNPJ field, the other way round: only the CPF/CNPJ flag is cleared, so
    ''' the CEP lookup is not repeated by re-entering the CEP field.
    ''' </summary>
    Private Sub txtCEP_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCEP.GotFocus
        Try
            blnConsultandoCPFCNPJ = False
            Globais.sbSelecionaTudo(sender)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txtCodigoCliente.GotFocus, txtNomeFantasia.GotFocus, txtRazSocial.GotFocus, _
        txtInscricaoMunincipal.GotFocus, txtInscricaoEstadual.GotFocus, txtNacionalidade.GotFocus, _
        txtNaturalidade.GotFocus, txtProfissao.GotFocus, txtCaixaPostal.GotFocus, _
        txtBairro.GotFocus, txtComplemento.GotFocus, txtNumero.GotFocus, _
        txtLogradouro.GotFocus, txtContaContabil.GotFocus, txtRamal4.GotFocus, _
        txtTelefone4.GotFocus, txtDDD4.GotFocus, txtDDI4.GotFocus, txtRamal3.GotFocus, _
        txtTelefone3.GotFocus, txtDDD3.GotFocus, txtDDI3.GotFocus, txtRamal2.GotFocus, _
        txtTelefone2.GotFocus, txtDDD2.GotFocus, txtDDI2.GotFocus, txtRamal1.GotFocus, _
        txtTelefone1.GotFocus, txtDDD1.GotFocus, txtDDI1.GotFocus, txtClasseABC.GotFocus, _
        txtCodVendedor.GotFocus, txtCodRepresentanteCom.GotFocus

        ' Entering any of these general fields re-arms both lookups, so the next exit from
        ' txtCPFCNPJ or txtCEP queries again.
        Try
            blnConsultandoCPFCNPJ = False
            blnConsultandoCEP = False
            Globais.sbSelecionaTudo(sender)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub cmbGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        cmbAtividade.GotFocus, cmbEscolaridade.GotFocus, cmbEstadoCivil.GotFocus, _
        cmbPessoa.GotFocus, cmbSexo.GotFocus, cmbPais.GotFocus, cmbCidade.GotFocus, _
        cmbUF.GotFocus, cmbSituacao.GotFocus, cmbTipo4.GotFocus, cmbTipo3.GotFocus, _
        cmbTipo2.GotFocus, cmbTipo1.GotFocus

        ' The combos re-arm both lookups the same way. They do not call sbSelecionaTudo.
        Try
            blnConsultandoCPFCNPJ = False
            blnConsultandoCEP = False
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the state registration blank, numeric, or exactly "ISENTO". For example, " isento "
    ''' becomes "ISENTO", "12A3" is cleared, "123" stays as typed, and blank text matches neither
    ''' branch.
    ''' </summary>
    Private Sub txtInscricaoEstadual_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInscricaoEstadual.LostFocus
        Try
            If txtInscricaoEstadual.Text.Trim() <> "" AndAlso txtInscricaoEstadual.Text.Trim().ToUpper() <> "ISENTO" AndAlso Not IsNumeric(txtInscricaoEstadual.Text.Trim()) Then
                txtInscricaoEstadual.Text = ""
            ElseIf txtInscricaoEstadual.Text.Trim().ToUpper() = "ISENTO" Then
                txtInscricaoEstadual.Text = "ISENTO"
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same normalisation for the municipal registration. The KeyPress handler below already limits
    ''' typing here to letters, digits and backspace.
    ''' </summary>
    Private Sub txtInscricaoMunincipal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInscricaoMunincipal.LostFocus
        Try
            If txtInscricaoMunincipal.Text.Trim() <> "" And txtInscricaoMunincipal.Text.Trim().ToUpper() <> "ISENTO" And Not IsNumeric(txtInscricaoMunincipal.Text.Trim()) Then
                txtInscricaoMunincipal.Text = ""
            ElseIf txtInscricaoMunincipal.Text.Trim().ToUpper() = "ISENTO" Then
                txtInscricaoMunincipal.Text = "ISENTO"
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Enter acts like Tab. SelectNextControl moves forward through tab stops, including nested
    ''' containers, and wraps from the last control back to the first.
    ''' </summary>
    Private Sub sbTAB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        txtCPFCNPJ.KeyDown, cmbAtividade.KeyDown, txtNomeFantasia.KeyDown, txtRazSocial.KeyDown, _
        txtInscricaoMunincipal.KeyDown, txtInscricaoEstadual.KeyDown, cmbEscolaridade.KeyDown, _
        txtNacionalidade.KeyDown, txtNaturalidade.KeyDown, cmbEstadoCivil.KeyDown, txtProfissao.KeyDown, _
        dtpDataNascimento.KeyDown, cmbSexo.KeyDown, cmbPais.KeyDown, txtCaixaPostal.KeyDown, _
        txtCEP.KeyDown, cmbCidade.KeyDown, cmbUF.KeyDown, txtBairro.KeyDown, txtComplemento.KeyDown, _
        txtNumero.KeyDown, txtLogradouro.KeyDown, chkFranquia.KeyDown, chkEmZonaEspecial.KeyDown, _
        chkSuperSimples.KeyDown, txtContaContabil.KeyDown, cmbSituacao.KeyDown, cmbTipo4.KeyDown, _
        txtRamal4.KeyDown, txtTelefone4.KeyDown, txtDDD4.KeyDown, txtDDI4.KeyDown, cmbTipo3.KeyDown, _
        txtRamal3.KeyDown, txtTelefone3.KeyDown, txtDDD3.KeyDown, txtDDI3.KeyDown, cmbTipo2.KeyDown, _
        txtRamal2.KeyDown, txtTelefone2.KeyDown, txtDDD2.KeyDown, txtDDI2.KeyDown, cmbTipo1.KeyDown, _
        txtRamal1.KeyDown, txtTelefone1.KeyDown, txtDDD1.KeyDown, txtDDI1.KeyDown, _
        chkConsumidorFinal.KeyDown, txtClasseABC.KeyDown, txtCodVendedor.KeyDown, _
        txtCodRepresentanteCom.KeyDown, chkReterISS.KeyDown

        Try
            If e.KeyCode = Keys.Enter Then
                Me.SelectNextControl(sender, True, True, True, True)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtCPFCNPJ_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCPFCNPJ.LostFocus
        Try
            ' Mask literals are stripped and the rest trimmed, so an empty mask like "   .   .   -
            ' " counts as blank and starts no lookup. The number the record already holds (as the
            ' save's wait message takes the focus) starts none either.
            Dim strCPFCNPJ As String = txtCPFCNPJ.Text.Replace(".", "").Replace("/", "").Replace("-", "").Trim()
            ' Three conditions must hold: no lookup is pending for this visit, the stripped number
            ' is not blank, and it differs from the Cgccpf of the loaded record. A screen with no
            ' record (objCliente Nothing) always passes the last test.
            If Not blnConsultandoCPFCNPJ And Not String.IsNullOrEmpty(strCPFCNPJ) And (objCliente Is Nothing OrElse strCPFCNPJ <> Trim(objCliente.Cgccpf)) Then
                ' The flag is raised before the query and its dialog run, so a focus change while
                ' they run does not start a second lookup.
                blnConsultandoCPFCNPJ = True

                ' The query also receives objClienteCAD and objClienteCB. A Nothing result means
                ' no match, and the screen keeps what the user typed.
                Dim objClienteConsulta As basCliente = objNegocio.fnConsultaCPFCNPJ(strCPFCNPJ, objClienteCAD, objClienteCB)
                If objClienteConsulta IsNot Nothing Then
                    ' A match with Codcliente 0 is treated as a supplier-only record, and the user
                    ' must confirm loading it. Answering No exits with the screen unchanged and
                    ' the flag still set.
                    If objClienteConsulta.Codcliente = 0 Then
                        If MostraMsg.sbMsgSimNao("Já existe um CPF/CNPJ cadastrado como Fornecedor no sistema. Deseja carrega-lo na tela?", "Cliente", ImagemMsg.Alerta, 0) = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If

                    ' The found record becomes the current objCliente before the screen is cleared
                    ' and refilled from it. Saving afterwards therefore works on the found record,
                    ' not on the one shown before.
                    objCliente = objClienteConsulta
                    sbLimparCampos()
                    sbPreencherCampos()
                End If
            End If
        Catch ex As Exception
            ' On any lookup error the typed number is wiped. Because blank text starts no lookup,
            ' leaving the field again does not repeat the failing query.
            txtCPFCNPJ.Text = ""
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmAlterar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Esc exits only when pressed alone, so combinations such as Shift+Esc do nothing.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If

            If e.Modifiers = Keys.Control Then
                If e.KeyCode = Keys.A OrElse e.KeyCode = Keys.A OrElse e.KeyCode = Keys.I OrElse e.KeyCode = Keys.S Then
                    sbSalvarCliente()
                End If
            End If

            ' Ctrl+M runs the same sequence as the "Limpar campos" menu, without asking first. The
            ' objects are reset, a new empty basCliente replaces the current one, and the screen
            ' is reloaded for it.
            If e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then
                sbLimparObjetos()
                objCliente = New basCliente
                sbCarregarTela()
            End If

            If e.KeyCode = Keys.F7 And e.Modifiers = Keys.Control Then
                sbPrimeiroRegistro()
            End If

            If e.KeyCode = Keys.F7 And e.Modifiers = Keys.None Then
                sbRegistroAnterior()
            End If

            If e.KeyCode = Keys.F8 And e.Modifiers = Keys.None Then
                sbProximoRegistro()
            End If

            If e.KeyCode = Keys.F8 And e.Modifiers = Keys.Control Then
                sbUltimoRegistro()
            End If

            If e.KeyCode = Keys.E And e.Modifiers = Keys.Control Then
                ' Only a Yes answer calls sbExcluirCliente; the prompt says the customer's status
                ' will change to "Cancelado".
                If MostraMsg.sbMsgSimNao("A situação do cliente será alterada para ""Cancelado"". Você deseja continuar?", "Atenção", ImagemMsg.Alerta, 0) = MsgBoxResult.Yes Then
                    sbExcluirCliente()
                End If
            End If

            If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                sbImprimirCliente()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the country reloads the state list. That can in turn change cmbUF's selection and
    ''' so reload the cities below.
    ''' </summary>
    Private Sub cmbPais_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPais.SelectedIndexChanged
        Try
            sbCarregarEstados()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' A new state reloads the city list for it.
    ''' </summary>
    Private Sub cmbUF_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUF.SelectedIndexChanged
        Try
            sbCarregarCidades()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub cmbCidade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCidade.SelectedIndexChanged
        Try
            sbSelecionaCidade()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub cmbPessoa_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPessoa.SelectedIndexChanged
        Try
            ' The CPF/CNPJ text is cleared whenever the person type changes, so a number typed
            ' under one type never carries over to the other. Index 0 selects individual-person
            ' handling, and every other index selects company handling.
            txtCPFCNPJ.Text = ""

            If cmbPessoa.SelectedIndex = 0 Then
                sbPessoaFisica()
            Else
                sbPessoaJuridica()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtCEP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCEP.LostFocus
        Try
            ' The CEP lookup runs once per visit to the field. The flag is cleared again only when
            ' txtCPFCNPJ, a general text field or a combo gets focus.
            If Not blnConsultandoCEP Then
                blnConsultandoCEP = True

                sbBuscarEndereco()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub LimparCamposToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparCamposToolStripMenuItem.Click
        Try
            ' Same reset as Ctrl+M, but only after the user confirms.
            If MostraMsg.sbMsgSimNao("Tem certeza que deseja limpar os campos?", "Atenção", ImagemMsg.Alerta, 0) = MsgBoxResult.Yes Then
                sbLimparObjetos()
                objCliente = New basCliente
                sbCarregarTela()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub AlterarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SalvarToolStripMenuItem.Click
        Try
            sbSalvarCliente()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnVisualizarEndereco_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVisualizarEndereco.Click
        Try
            sbVisualizarEndereco()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The four navigation menu items call the same routines as Ctrl+F7, F7, F8 and Ctrl+F8.
    ''' </summary>
    Private Sub PrimeiroToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrimeiroToolStripMenuItem.Click
        Try
            sbPrimeiroRegistro()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub PróximoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PróximoToolStripMenuItem.Click
        Try
            sbProximoRegistro()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub AnteriorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnteriorToolStripMenuItem.Click
        Try
            sbRegistroAnterior()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub UltimoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltimoToolStripMenuItem.Click
        Try
            sbUltimoRegistro()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same confirmation and cancellation path as Ctrl+E.
    ''' </summary>
    Private Sub ExcluirToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcluirToolStripMenuItem.Click
        Try
            If MostraMsg.sbMsgSimNao("A situação do cliente será alterada para ""Cancelado"". Você deseja continuar?", "Atenção", ImagemMsg.Alerta, 0) = MsgBoxResult.Yes Then
                sbExcluirCliente()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub ImprimirToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImprimirToolStripMenuItem.Click
        Try
            sbImprimirCliente()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Right arrow opens the sales-representative picker. The COM object is created late-bound by
    ''' its ProgID, and its method is resolved at run time.
    ''' </summary>
    Private Sub txtCodRepresentanteCom_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodRepresentanteCom.KeyDown
        Try
            Dim intCodVendedor As Integer
            Dim strNomeVendedor As String = ""
            Dim strIDTag As String = ""

            If e.KeyCode = Keys.Right Then
                Dim dllRepresentante As Object
                dllRepresentante = CreateObject("zolerep.repcomercial")

                ' The company is passed as a Short, so a company number above 32767 raises an
                ' overflow that the Catch reports. The code treats intCodVendedor and
                ' strNomeVendedor as outputs filled by the call.
                dllRepresentante.ZProcessa(CShort(Config.Empresa), "", "", 2, "", intCodVendedor, strNomeVendedor, 0, strIDTag)

                ' The integer is written as its decimal text. If the call leaves the code at its
                ' initial 0, the field shows "0".
                txtCodRepresentanteCom.Text = intCodVendedor
                txtNomeRepresentante.Text = strNomeVendedor
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCodVendedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodVendedor.KeyDown
        Try
            Dim intCodVendedor As Integer
            Dim strNomeVendedor As String = ""
            Dim shoFilial As Int16
            Dim strIDTag As String = ""

            ' The seller picker opens only on Right with no modifier keys held. The representative
            ' picker above opens on Right with any modifiers.
            If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then
                Dim dllVendedor As Object
                dllVendedor = CreateObject("zoleven.vendedor")

                ' This component takes the code and name in fifth and sixth place, and a branch
                ' value in shoFilial. Their order differs from the representative call above.
                dllVendedor.ZProcessa(CShort(Config.Empresa), "", "", 2, intCodVendedor, strNomeVendedor, 0, shoFilial, strIDTag)

                txtCodVendedor.Text = intCodVendedor
                txtNomeVendedor.Text = strNomeVendedor
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Each keystroke in these numeric fields is passed to Globais.fnSoValor, and the character it
    ''' returns replaces the one typed.
    ''' </summary>
    Private Sub txtApenasValor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles _
        txtCaixaPostal.KeyPress, txtContaContabil.KeyPress, txtCodVendedor.KeyPress, txtCodRepresentanteCom.KeyPress

        Try
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True, meaning "reject this key", for any character that is neither a digit nor
    ''' backspace (character 8); an error also returns True. So '7' gives False, 'x' gives True and
    ''' backspace gives False.
    ''' </summary>
    Private Function fnApenasValor(ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        Dim blnCancela As Boolean = False

        Try
            If Not (IsNumeric(e.KeyChar.ToString())) And (e.KeyChar <> Convert.ToChar(8)) Then
                blnCancela = True
            End If

            fnApenasValor = blnCancela
        Catch ex As Exception
            fnApenasValor = True
        End Try
    End Function

    Private Sub txtApenasLetraValor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtInscricaoMunincipal.KeyPress
        Try
            ' Setting Handled to True drops the key, so the municipal registration accepts only
            ' letters, digits and backspace.
            e.Handled = fnApenasLetraValor(e)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Function fnApenasLetraValor(ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        Dim blnCancela As Boolean = False

        Try
            ' Letters, accented ones included, and digits pass, as does backspace. A key such as
            ' '-' or '/' returns True and is rejected. Any error also rejects the key.
            If Not (Char.IsLetterOrDigit(e.KeyChar.ToString())) And (e.KeyChar <> Convert.ToChar(8)) Then
                blnCancela = True
            End If

            fnApenasLetraValor = blnCancela
        Catch ex As Exception
            fnApenasLetraValor = True
        End Try
    End Function

    ''' <summary>
    ''' A non-numeric code is cleared. A failed lookup is reported and the name is cleared.
    ''' </summary>
    Private Sub txtCodRepresentanteCom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodRepresentanteCom.LostFocus
        Try
            ' The numeric test uses the trimmed text, and CInt converts the raw text. A code typed
            ' as " 15 " is looked up as 15 for the configured company.
            If IsNumeric(txtCodRepresentanteCom.Text.Trim()) Then
                txtNomeRepresentante.Text = objNegocio.fnConsultaNomeRepresentante(Config.Empresa, CInt(txtCodRepresentanteCom.Text))
            Else
                txtCodRepresentanteCom.Text = ""
            End If
        Catch ex As Exception
            txtNomeRepresentante.Text = ""
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCodVendedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodVendedor.LostFocus
        Try
            ' A non-numeric seller code clears only the name and leaves the code text in place. In
            ' the representative handler, the code itself is cleared.
            If IsNumeric(txtCodVendedor.Text.Trim()) Then
                txtNomeVendedor.Text = objNegocio.fnConsultaNomeVendedor(Config.Empresa, CInt(txtCodVendedor.Text))
            Else
                txtNomeVendedor.Text = ""
            End If
        Catch ex As Exception
            txtNomeVendedor.Text = ""
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Botões "

    Private Sub btnConsultaCNPJ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConsultaCNPJ.Click
        Try
            ' Runs sbConsultaCNPJ on demand, independently of the automatic lookup when the
            ' CPF/CNPJ field loses focus.
            sbConsultaCNPJ()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCobranca_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCobranca.Click
        Try
            ' The Cobrança, Duplicata, Complemento and Observação buttons each open their own
            ' sub-screen through an sbChamaTela routine. Errors are reported the same way as in
            ' the other handlers.
            sbChamaTelaCobranca()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnDuplicata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDuplicata.Click
        Try
            sbChamaTelaDuplicatas()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnComplemento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComplemento.Click
        Try
            sbChamaTelaComplemento()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtNumero_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumero.Validated
        Try
            ' The street number must be numeric or "SN" in any letter case. "sn" becomes "SN",
            ' "12B" is cleared, "45" stays as it is, and blank text also ends up blank.
            If (txtNumero.Text.ToUpper <> "SN") AndAlso (IsNumeric(txtNumero.Text) = False) Then
                txtNumero.Text = ""
            Else
                txtNumero.Text = txtNumero.Text.ToUpper
            End If
        Catch ex As Exception
            ' Unlike the other handlers, this one rethrows the exception to the caller instead of
            ' showing it.
            Throw
        End Try
    End Sub

    Private Sub btnObservacao_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnObservacao.Click
        Try
            sbChamaTelaObservacao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

End Class
