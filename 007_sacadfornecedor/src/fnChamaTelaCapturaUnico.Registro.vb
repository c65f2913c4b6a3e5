' Part of the supplier registration form. It copies the screen controls into the shared
' objFornecedor object, and it moves between records through objNegocio unless quick-register mode
' is on. It also fills the combo boxes and chains the country, state and city selections. It opens
' the buyer, contacts, complement, duplicates and map screens, and it maps the form's keyboard
' shortcuts. sbCarregaCombos must run before the selection routines, because they use the combo
' indexes as positions in objPaisesCidades.Paises. The sb routines wrap their errors and throw
' them, and the event handlers at the end show those errors to the user.
Imports Configuracao.Config
Imports sa_cad_Atividade.negAtividade
Imports sa_cad_Cliente
Imports sa_cad_CadastroGeral
Imports sa_cad_Complemento
Imports sa_cad_Empresa
Imports sa_cad_fornecedor.negFornecedor
Imports sa_cad_Vendedor
Imports sa_glo_Browser
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_Componentes.ValidaCampos
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_PaisesCidades.negPaisesCidades
Imports sa_seg_Seguranca

Partial Public Class fnChamaTelaCapturaUnico
    Inherits Form

    ''' <summary>
    ''' Copies every editable field from the controls into objFornecedor, so the object matches the
    ''' screen before it is saved. Fields with no valid selection (activity, inscription type, city
    ''' code) are either blanked or left at their previous value, as noted on each step.
    ''' </summary>
    Private Sub sbMontarFornecedor()

        Try
            objFornecedor.Empresa = Empresa

            objFornecedor.Codforn = txtCodigo.Text
            objFornecedor.Razsocial = txtRazaoSocial.Text.Trim

            ' An empty trade name falls back to the trimmed company name, so the stored name is
            ' never blank when a company name was typed.
            If txtNome.Text.Trim = "" Then
                objFornecedor.Nomefant = txtRazaoSocial.Text.Trim
            Else
                objFornecedor.Nomefant = txtNome.Text.Trim
            End If

            ' Index 1 is "Jurídica" in the item order set by sbCarregaCombos. Index 0, and also no
            ' selection (-1), are stored as "F".
            If cmbPessoa.SelectedIndex = 1 Then
                objFornecedor.Fisjurid = "J"
            Else
                objFornecedor.Fisjurid = "F"
            End If

            ' Removes the CNPJ/CPF mask characters, so "12.345.678/0001-90" is stored as
            ' "12345678000190".
            objFornecedor.Cgccpf = txtCNPJCPF.Text.Replace(".", "").Replace("/", "").Replace("-", "").Trim

            ' With no activity selected, an empty string is stored instead of reading
            ' SelectedValue.
            If cmbAtividade.SelectedIndex <> -1 Then
                objFornecedor.Atividade = cmbAtividade.SelectedValue
            Else
                objFornecedor.Atividade = ""
            End If

            ' The state inscription is stored trimmed and upper-cased, so a typed "isento" becomes
            ' "ISENTO".
            objFornecedor.Inscestad = IIf(txtInscEstadual.Text.Trim.ToUpper = "ISENTO", "ISENTO", txtInscEstadual.Text.Trim.ToUpper)

            ' Maps the combo position to a stored code: CONTRIBUINTE gives "1", NÃO CONTRIBUINTE
            ' gives "9" and ISENTO gives "2". With no selection (-1), TipoInscricao keeps whatever
            ' value it already had.
            If cmbTipoInscricao.SelectedIndex = 0 Then
                objFornecedor.TipoInscricao = "1"
            ElseIf cmbTipoInscricao.SelectedIndex = 1 Then
                objFornecedor.TipoInscricao = "9" 'Não contribuinte, porém, é obrigatório preencher
            ElseIf cmbTipoInscricao.SelectedIndex = 2 Then
                objFornecedor.TipoInscricao = "2" 'Isento
            End If

            ' Inscredcom receives the same upper-cased state inscription text as Inscestad.
            objFornecedor.Inscredcom = IIf(txtInscEstadual.Text.Trim.ToUpper = "ISENTO", "ISENTO", txtInscEstadual.Text.Trim.ToUpper)

            objFornecedor.Inscmun = IIf(txtInscMunicipal.Text.Trim.ToUpper = "ISENTO", "ISENTO", txtInscMunicipal.Text.Trim.ToUpper)

            ' The phone type is stored as the combo index, except "Outros" (index 6), which is
            ' stored as 9. For example, "Celular" stores 5, "Outros" stores 9, and no selection
            ' stores -1. The four phone blocks below follow the same rule.
            objFornecedor.Tipo1 = IIf(cmbTipo1.SelectedIndex <> 6, cmbTipo1.SelectedIndex, 9)
            objFornecedor.Ddi1 = txtDDI1.Text
            objFornecedor.Ddd1 = txtDDD1.Text
            ' Only hyphens are removed from phone numbers. DDI, DDD and extension are stored
            ' exactly as typed.
            objFornecedor.Telefone1 = txtTelefone1.Text.Replace("-", "").Trim
            objFornecedor.Ramal1 = txtRamal1.Text
            objFornecedor.Tipo2 = IIf(cmbTipo2.SelectedIndex <> 6, cmbTipo2.SelectedIndex, 9)
            objFornecedor.Ddi2 = txtDDI2.Text
            objFornecedor.Ddd2 = txtDDD2.Text
            objFornecedor.Telefone2 = txtTelefone2.Text.Replace("-", "").Trim
            objFornecedor.Ramal2 = txtRamal2.Text
            objFornecedor.Tipo3 = IIf(cmbTipo3.SelectedIndex <> 6, cmbTipo3.SelectedIndex, 9)
            objFornecedor.Ddi3 = txtDDI3.Text
            objFornecedor.Ddd3 = txtDDD3.Text
            objFornecedor.Telefone3 = txtTelefone3.Text.Replace("-", "").Trim
            objFornecedor.Ramal3 = txtRamal3.Text
            objFornecedor.Tipo4 = IIf(cmbTipo4.SelectedIndex <> 6, cmbTipo4.SelectedIndex, 9)
            objFornecedor.Ddi4 = txtDDI4.Text
            objFornecedor.Ddd4 = txtDDD4.Text
            objFornecedor.Telefone4 = txtTelefone4.Text.Replace("-", "").Trim
            objFornecedor.Ramal4 = txtRamal4.Text

            objFornecedor.Cep = txtCep.Text.Replace("-", "").Trim
            objFornecedor.Endereco = txtEndereco.Text.Trim
            objFornecedor.Bairro = txtBairro.Text.Trim
            objFornecedor.Numero = txtNumero.Text.Trim
            objFornecedor.Pais = cmbPais.Text.Trim
            objFornecedor.Uf = cmbUF.Text.Trim
            objFornecedor.Cidade = cmbCidade.Text.Trim
            ' The city code is copied only when a city row is selected and its value is numeric.
            ' Otherwise Codcidade keeps its previous value, even though the city name above is
            ' updated.
            If cmbCidade.SelectedIndex >= 0 And IsNumeric(cmbCidade.SelectedValue) Then
                objFornecedor.Codcidade = cmbCidade.SelectedValue
            End If

            objFornecedor.Classabc = txtClassABC.Text.Trim
            objFornecedor.Limcred = txtLimiteCred.Text.Trim
            objFornecedor.Autorizald = txtCodImune.Text.Trim
            objFornecedor.Ctacontab = txtContaContabil.Text.Trim
            objFornecedor.Complemento = txtComplemento.Text.Trim
            ' The IPI flag is numeric (1/0), while the Simples flag below is stored as the text
            ' "1"/"0".
            If chkIPISemFrete.Checked Then
                objFornecedor.Flagipi = 1
            Else
                objFornecedor.Flagipi = 0
            End If
            If chkSuperSimples.Checked Then
                objFornecedor.Simples = "1"
            Else
                objFornecedor.Simples = "0"
            End If
            objFornecedor.Codcompr = txtCodigoComprador.Text.Trim
            objFornecedor.Nomecompr = txtNomeComprador.Text.Trim

            objFornecedor.Obs = txtObservacao.Text.Trim

            ' Keys the complementary data to this supplier (type 0). sbCarregaCombos compares
            ' these keys later to decide whether to reload. DadosComplementares must already exist
            ' here; otherwise the access fails and is wrapped by the Catch below.
            objFornecedor.DadosComplementares.Empresa = objFornecedor.Empresa
            objFornecedor.DadosComplementares.Tipo = 0
            objFornecedor.DadosComplementares.Codigo = objFornecedor.Codforn

        Catch ex As Exception
            Throw New Exception("Erro ao tentar montar o vendedor", ex)
        End Try

    End Sub

    'Rotina do primeiro registro
    Private Sub sbPrimeiroRegistro()
        Try

            ' In quick-register mode, navigation does nothing. Otherwise the first record of the
            ' company replaces objFornecedor, and the screen is cleared before it is refilled from
            ' the new object.
            If Not blnCadastroRapido Then
                objFornecedor = objNegocio.fnConsultaPrimeiroRegistro(Empresa)

                sbLimparCampos()
                sbPreencherCampos()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o primeiro cliente", ex)
        End Try
    End Sub

    'Rotina do proximo registro
    Private Sub sbProximoRegistro()
        Try
            ' Uses the code of the record shown now as the anchor for the lookup, so objFornecedor
            ' must hold a loaded record.
            If Not blnCadastroRapido Then
                objFornecedor = objNegocio.fnConsultaProximoRegistro(Empresa, objFornecedor.Codforn)
                sbLimparCampos()
                sbPreencherCampos()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o próximo cliente", ex)
        End Try
    End Sub

    'Rotina de registro anterior
    Private Sub sbRegistroAnterior()
        Try
            ' Same anchor rule as the next-record routine, looking backwards from the current
            ' Codforn.
            If Not blnCadastroRapido Then
                objFornecedor = objNegocio.fnConsultaRegistroAnterior(Empresa, objFornecedor.Codforn)

                sbLimparCampos()
                sbPreencherCampos()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o cliente anterior", ex)
        End Try
    End Sub

    'Rotina do ultimo registro
    Private Sub sbUltimoRegistro()
        Try
            ' Loads the last record of the company and redraws the screen, unless quick-register
            ' mode is on.
            If Not blnCadastroRapido Then
                objFornecedor = objNegocio.fnConsultaUltimoRegistro(Empresa)
                sbLimparCampos()
                sbPreencherCampos()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o último cliente", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens an external buyer-selection screen through COM and copies the chosen code and name
    ''' into both the text boxes and objFornecedor.
    ''' </summary>
    Private Sub sbTelaComprador()
        Try
            Dim retorno As Short
            Dim varCodVendedor As Integer = 0
            Dim varNomeVendedor As String = ""
            Dim varEmpresa As Short
            Dim strUsuario As String
            Dim intTipoOperacao As Short = 2
            Dim intTotalRegistros As Integer = 0
            Dim varMsgErro As String = ""
            Dim strUF As String = ""
            ' Late-bound COM object created from its ProgID. ZProcessa fills varCodVendedor,
            ' varNomeVendedor, retorno and varMsgErro through its arguments.
            Dim objzolcad01 = CreateObject("zoleven.vendedor")

            varEmpresa = Empresa
            strUsuario = Usuario
            objzolcad01.ZProcessa(varEmpresa, strUsuario, strUF, intTipoOperacao, varCodVendedor, varNomeVendedor, intTotalRegistros, retorno, varMsgErro)
            ' A return of 0 means a buyer was chosen. Any other value raises an exception carrying
            ' the COM message, which this routine's own Catch then wraps again.
            If retorno = 0 Then

                Me.txtCodigoComprador.Text = varCodVendedor
                Me.txtNomeComprador.Text = varNomeVendedor

                objFornecedor.Codcompr = varCodVendedor
                objFornecedor.Nomecompr = varNomeVendedor
            Else
                Throw New Exception("Erro ao abrir a tela de comprador: " & varMsgErro)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir a tela de comprador.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills every combo box. The item order set here is what the index checks in
    ''' sbMontarFornecedor and sbInscEstadual depend on.
    ''' </summary>
    Private Sub sbCarregaCombos()
        Try
            Dim objAtividade As New sa_cad_Atividade.negAtividade(Empresa, Usuario)

            objAtividades = objAtividade.fnConsulta01(1)
            If objAtividades IsNot Nothing Then
                ' Sorts activities by trimmed, upper-cased description, so the list is
                ' alphabetical regardless of case or padding.
                objAtividades.Sort(Function(Atv1 As sa_cad_Atividade.basAtividade, Atv2 As sa_cad_Atividade.basAtividade) Atv1.Descricao.Trim.ToUpper.CompareTo(Atv2.Descricao.Trim.ToUpper))
            End If
            objAtividade = Nothing

            ' DataSource is cleared before Items.Clear, because WinForms does not allow changing
            ' Items while the combo is data-bound.
            cmbAtividade.DataSource = Nothing
            cmbAtividade.Items.Clear()

            If objAtividades IsNot Nothing Then
                cmbAtividade.DataSource = objAtividades
                cmbAtividade.DisplayMember = "Descricao"
                cmbAtividade.ValueMember = "Codigo"
            End If

            cmbPessoa.Items.Clear()
            cmbPessoa.Items.Add("Fisica")
            cmbPessoa.Items.Add("Jurídica")

            objPaisesCidades = sa_glo_PaisesCidades.negPaisesCidades.fnCriarInstancia(Empresa, Usuario)

            cmbPais.DataSource = Nothing
            cmbPais.Items.Clear()

            cmbPais.DataSource = objPaisesCidades.Paises
            cmbPais.DisplayMember = "Pais"
            ' Preselects the country whose trimmed, upper-cased name is "BRASIL". If no such
            ' country exists, FindIndex returns -1 and no country is selected.
            cmbPais.SelectedIndex = objPaisesCidades.Paises.FindIndex(Function(n) n.Pais.Trim.ToUpper = "BRASIL")

            cmbTipo1.Items.Clear()
            cmbTipo1.Items.Add("Fone")
            cmbTipo1.Items.Add("Fax")
            cmbTipo1.Items.Add("Fone/Fax")
            cmbTipo1.Items.Add("Pabx")
            cmbTipo1.Items.Add("Telex")
            cmbTipo1.Items.Add("Celular")
            ' "Outros" must stay at position 6 in all four phone-type lists, because
            ' sbMontarFornecedor turns index 6 into code 9.
            cmbTipo1.Items.Add("Outros")

            cmbTipo2.Items.Clear()
            cmbTipo2.Items.Add("Fone")
            cmbTipo2.Items.Add("Fax")
            cmbTipo2.Items.Add("Fone/Fax")
            cmbTipo2.Items.Add("Pabx")
            cmbTipo2.Items.Add("Telex")
            cmbTipo2.Items.Add("Celular")
            cmbTipo2.Items.Add("Outros")

            cmbTipo3.Items.Clear()
            cmbTipo3.Items.Add("Fone")
            cmbTipo3.Items.Add("Fax")
            cmbTipo3.Items.Add("Fone/Fax")
            cmbTipo3.Items.Add("Pabx")
            cmbTipo3.Items.Add("Telex")
            cmbTipo3.Items.Add("Celular")
            cmbTipo3.Items.Add("Outros")

            cmbTipo4.Items.Clear()
            cmbTipo4.Items.Add("Fone")
            cmbTipo4.Items.Add("Fax")
            cmbTipo4.Items.Add("Fone/Fax")
            cmbTipo4.Items.Add("Pabx")
            cmbTipo4.Items.Add("Telex")
            cmbTipo4.Items.Add("Celular")
            cmbTipo4.Items.Add("Outros")

            ' Item order here fixes the codes stored by sbMontarFornecedor: 0 gives "1", 1 gives
            ' "9" and 2 gives "2".
            cmbTipoInscricao.Items.Clear()
            cmbTipoInscricao.Items.Add("CONTRIBUINTE")
            cmbTipoInscricao.Items.Add("NÃO CONTRIBUINTE")
            cmbTipoInscricao.Items.Add("ISENTO")

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the state combo to the states of the selected country. It uses the country's combo
    ''' index as the position in objPaisesCidades.Paises, which relies on cmbPais being bound to
    ''' that same list.
    ''' </summary>
    Private Sub sbSelecionaPais()
        Try
            If cmbPais.SelectedIndex <> -1 Then
                cmbUF.Enabled = True

                cmbUF.DataSource = Nothing
                cmbUF.Items.Clear()
                cmbUF.DataSource = objPaisesCidades.Paises(cmbPais.SelectedIndex).Estados
                cmbUF.DisplayMember = "Sigla"
                ' Selects the first state of the new list.
                cmbUF.SelectedIndex = 0

            Else
                ' With no country selected, both dependent combos are disabled, but their current
                ' contents are left in place.
                cmbUF.Enabled = False
                cmbCidade.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Loads the cities of the selected state, found by walking Paises and Estados with the two
    ''' combo indexes. States without cities leave the city combo empty and disabled.
    ''' </summary>
    Private Sub sbSelecionaEstado()
        Try
            If cmbUF.SelectedIndex <> -1 Then
                If objPaisesCidades.Paises(cmbPais.SelectedIndex).Estados(cmbUF.SelectedIndex).Cidades.Count > 0 Then
                    cmbCidade.Enabled = True

                    cmbCidade.DataSource = Nothing
                    cmbCidade.Items.Clear()

                    cmbCidade.DataSource = objPaisesCidades.Paises(cmbPais.SelectedIndex).Estados(cmbUF.SelectedIndex).Cidades
                    cmbCidade.DisplayMember = "Nomecidade"
                    ' The value member is the city code. sbSelecionaCidade and sbMontarFornecedor
                    ' copy it into Codcidade.
                    cmbCidade.ValueMember = "CodCIDADE"
                    cmbCidade.SelectedIndex = 0
                Else

                    cmbCidade.DataSource = Nothing
                    cmbCidade.Items.Clear()
                    cmbCidade.Enabled = False
                End If
            Else
                cmbCidade.DataSource = Nothing
                cmbCidade.Items.Clear()
                cmbCidade.Enabled = False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSelecionaCidade()
        Try
            ' Same guard as in sbMontarFornecedor: the code is taken only when a city row is
            ' selected and its value is numeric.
            If cmbCidade.SelectedIndex >= 0 And IsNumeric(cmbCidade.SelectedValue) Then
                objFornecedor.Codcidade = cmbCidade.SelectedValue
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try

            ' A supplier code of 0 is treated as an unsaved record. The user must confirm before
            ' the form closes, and answering No keeps the form open.
            If objFornecedor.Codforn = 0 Then
                If sbMsgSimNao("Deseja sair sem salvar?", "Cadastro de Fornecedores", 0) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure objFornecedor.DadosComplementares belongs to the current supplier. It reuses the
    ''' loaded object when company and code match, and queries type-0 complements only when they do
    ''' not.
    ''' </summary>
    Private Sub sbCarregaComplemento()
        Try
            If objFornecedor.Codforn <> 0 Then
                If objFornecedor.DadosComplementares Is Nothing _
                   OrElse (objFornecedor.Codforn <> objFornecedor.DadosComplementares.Codigo _
                   Or objFornecedor.Empresa <> objFornecedor.DadosComplementares.Empresa) Then
                    Dim objNegocio As New sa_cad_Complemento.negComplemento(Empresa, Usuario)
                    Dim DadosComplementares = objNegocio.fnConsulta01(Empresa, 0, objFornecedor.Codforn)
                    If DadosComplementares.Count = 0 Then
                        objFornecedor.DadosComplementares = New sa_cad_Complemento.basComplemento
                    Else
                        ' The first result is cloned, so later edits through objFornecedor do not
                        ' change the item in the returned list.
                        objFornecedor.DadosComplementares = DadosComplementares(0).Clone
                    End If
                End If
            Else
                ' A supplier with code 0 has nothing to load, so it gets a new, empty complement
                ' object.
                objFornecedor.DadosComplementares = New sa_cad_Complemento.basComplemento
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbAbreTelaComplemento()
        Try
            ' The complement dialog receives objFornecedor itself and is modal. The dialog is
            ' disposed after it closes.
            Dim objComplemento As New frmComplemento(objFornecedor)

            objComplemento.ShowDialog()
            objComplemento.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de complemento.")
        End Try
    End Sub

    Public Sub sbBuscaVendedor()
        Dim objNegocio As negVendedor
        Dim lstVendedor As List(Of basVendedor)

        Try
            ' Looks up the buyer only when the typed code differs from the one already stored. For
            ' example, typing "15" while Codcompr is 15 skips the query.
            If CLng(fnToDbl(Me.txtCodigoComprador.Text)) <> objFornecedor.Codcompr Then
                With Me
                    objNegocio = New negVendedor(Empresa, Usuario)

                    lstVendedor = objNegocio.fnConsulta01(Empresa, CLng(fnToDbl(.txtCodigoComprador.Text)))

                    ' The first match supplies the code and name. With no match, the stored buyer
                    ' is reset to code 0 and an empty name, while the typed code stays in the text
                    ' box.
                    If lstVendedor.Count > 0 Then
                        .txtNomeComprador.Text = lstVendedor(0).Nome.Trim

                        objFornecedor.Codcompr = lstVendedor(0).Codvend
                        objFornecedor.Nomecompr = lstVendedor(0).Nome
                    Else
                        .txtNomeComprador.Text = ""

                        objFornecedor.Codcompr = 0
                        objFornecedor.Nomecompr = ""
                    End If
                End With
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao buscar comprador.", ex)
        End Try
    End Sub

    Private Sub txtNumero_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNumero.KeyPress
    End Sub

    Private Sub sbVisualizarEndereco()
        Dim strEndereco As String = String.Empty

        Try
            ' Sends country, state, city and street from the screen to the map screen. Errors are
            ' shown to the user here instead of being rethrown.
            Call fnChamaTelaGMaps(IN_CodEmpresa, Usuario, cmbPais.Text.Trim, cmbUF.Text.Trim, cmbCidade.Text.Trim, txtEndereco.Text.Trim)
        Catch ex As Exception
            sbMsgErro("Ocorreu um erro ao localizar o endereço.", "Atenção", ex, Usuario)
        End Try
    End Sub

    Private Sub sbChamarTelaContatos()
        Try
            Dim objzolecon001 = CreateObject("zolecon.contato")
            ' Opens the external contacts screen through COM for this supplier. The code is passed
            ' as text, together with the company name.
            objzolecon001.Zprocessa(CShort(Empresa), Usuario.Trim, "", "0", CStr(objFornecedor.Codforn), objFornecedor.Razsocial, CShort(0), "")
        Catch ex As Exception
            Throw New Exception("Erro ao chamar tela de contatos.", ex)
        End Try
    End Sub

    Private Sub sbChamaTelaDuplicatas()
        Dim objFrmDuplicatas As frmDuplicatas
        Try
            ' The duplicates dialog is modal and receives the current objFornecedor. It is closed
            ' and disposed once ShowDialog returns.
            objFrmDuplicatas = New frmDuplicatas(Empresa, Usuario, objFornecedor)
            objFrmDuplicatas.ShowDialog()
            objFrmDuplicatas.Close()
            objFrmDuplicatas.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao tentar chamar a tela de duplicatas " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the text and enabled state of the state-inscription box from the person type and the
    ''' inscription type. The text is rebuilt from objFornecedor.Inscestad, not from what is typed
    ''' in the box. With no person type selected, nothing changes.
    ''' </summary>
    Private Sub sbInscEstadual()
        Try
            With objFornecedor
                Select Case cmbPessoa.SelectedIndex
                    Case 0
                        'Física
                        txtInscEstadual.Text = IIf(.Inscestad.Trim.ToUpper = "" Or .Inscestad.Trim.ToUpper = "ISENTO", "", .Inscestad.Trim)
                        txtInscEstadual.Enabled = True
                    Case 1
                        'Jurídica
                        Select Case cmbTipoInscricao.SelectedIndex
                            ' A contributor company shows its stored inscription, with "ISENTO"
                            ' blanked, so a real number can be typed.
                            Case 0
                                cmbTipoInscricao.SelectedIndex = 0
                                txtInscEstadual.Text = IIf(.Inscestad.Trim.ToUpper = "" Or .Inscestad.Trim.ToUpper = "ISENTO", "", .Inscestad.Trim)
                                txtInscEstadual.Enabled = True

                            Case 1
                                'Não Contribuiente, limpar o numero de cadastro e manter desabilitado para digitação.
                                cmbTipoInscricao.SelectedIndex = 1
                                txtInscEstadual.Text = ""
                                txtInscEstadual.Enabled = False

                            Case 2
                                'Não inf.Inscrição Estadual , carrega "ISENTO" e desabilita para digitação
                                cmbTipoInscricao.SelectedIndex = 2
                                txtInscEstadual.Text = "ISENTO"
                                txtInscEstadual.Enabled = False
                        End Select
                End Select
            End With
        Catch ex As Exception
            Throw New Exception("Erro ao configurar Inscrição Estadual/ RG", ex)
        End Try
    End Sub

    Private Sub frmCadastroFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try

            If e.KeyCode = Keys.[Escape] And e.Modifiers = Keys.None Then

                'Sair
                sbSair()

            ElseIf e.KeyCode = Keys.F7 And e.Modifiers = Keys.Control Then

                'Primeiro registro
                sbPrimeiroRegistro()

            ElseIf e.KeyCode = Keys.F7 And e.Modifiers = Keys.None Then

                'Registro anterior
                sbRegistroAnterior()

            ElseIf e.KeyCode = Keys.F8 And e.Modifiers = Keys.None Then

                'Proximo registro
                sbProximoRegistro()

            ElseIf e.KeyCode = Keys.F8 And e.Modifiers = Keys.Control Then

                'Ultimo registro
                sbUltimoRegistro()

            ElseIf e.KeyCode = Keys.A And e.Modifiers = Keys.Control Then

                'Alterar
                sbSalvar()
            ElseIf e.KeyCode = Keys.I And e.Modifiers = Keys.Control Then
                'Incluir
                sbSalvar()
            ElseIf e.KeyCode = Keys.S And e.Modifiers = Keys.Control Then
                'Salvar
                sbSalvar()
            ElseIf e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then

                'Buscar Maiores
                objFornecedor = New basTBFORExtendido
                ' Ctrl+M replaces the current supplier with a new, empty extended object before
                ' the screen is reloaded, so the previous record is no longer held by the form.
                sbCarregaTela()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub


    Private Sub Titulo1_MenuClick(sender As Object, e As EventArgs) Handles Titulo1.MenuClick
        Try
            ' Opens the main menu just below the title control, 5 pixels in from the form's left
            ' edge, using the form's screen position.
            mnuPrincipal.Show(Me.Left + 5, Me.Top + Titulo1.Height + 2)
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The menu exit option uses the same unsaved-record confirmation as the Esc key.
    ''' </summary>
    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click
        Try
            'Sair
            sbSair()
        Catch ex As Exception
            ' Any error from the exit routine is shown in a message box.
            sbMsgErro(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The "Início" menu option loads the first record, the same as Ctrl+F7.
    ''' </summary>
    Private Sub InicioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InicioToolStripMenuItem.Click
        Try
            'Primeiro registro
            sbPrimeiroRegistro()

        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

End Class
