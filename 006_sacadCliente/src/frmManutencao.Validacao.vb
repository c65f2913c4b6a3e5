' Drives the field rules of the customer maintenance form: it switches the layout between
' individual entry (cmbPessoa index 0) and company entry (index 1), loads the
' state-registration/RG box from objCliente, validates the input, and fills address fields from
' CNPJ and CEP lookup services that answer in XML. sbPessoaFisica and sbPessoaJuridica each call
' sbInscEstadual, which branches on cmbPessoa, so that combo must already hold the chosen index.
' fnValidarDados checks fields top to bottom and lets fnValidaTelefone decide the result only when
' every other check passes. sbConsultaCNPJ writes the CEP and then calls sbBuscarEndereco, which
' can overwrite street and neighbourhood and stores the address, including Codcidade, into
' objCliente. sbSelecionaCidade also writes Codcidade, so whichever of the two runs last decides
' it.
Imports System.Xml
Imports System.Runtime.Serialization.Json

Imports sa_glo_Componentes
Imports sa_cad_Empresa
Imports sa_cad_Vendedor
Imports sa_cad_RepComercial
Imports sa_fin_PlanoPagamento

Partial Friend Class frmManutencao
    Inherits System.Windows.Forms.Form


#Region "Métodos"

    ''' <summary>
    ''' Copies the chosen city code into objCliente only when the combo has a selection and that
    ''' selection's value is numeric; otherwise objCliente keeps its previous code.
    ''' </summary>
    Private Sub sbSelecionaCidade()
        Try
            ' só carrega dados da cidade caso já exista a cidade cadastrada
            If cmbCidade.SelectedIndex <> -1 And IsNumeric(cmbCidade.SelectedValue) Then
                ' SelectedValue is an Object, so this relies on VB's implicit conversion; the
                ' IsNumeric test above keeps that conversion from failing.
                objCliente.Codcidade = cmbCidade.SelectedValue
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Faz ajustes visuais caso seja pessoa fisica
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbPessoaFisica()
        Try

            lblRazaoSocial.Text = "Nome Completo *"
            lblNomeFantasia.Text = "Apelido"
            lblCFPCNPJ.Text = "CPF *"
            lblInscricaoRG.Text = "RG"
            ' In this layout txtInscricaoEstadual holds the RG, so its limit drops to 7
            ' characters; sbPessoaJuridica raises it back to 18.
            txtInscricaoEstadual.MaxLength = 7

            cmbAtividade.Enabled = True
            ' Individuals have no municipal registration, so the box is forced to ISENTO and
            ' locked.
            txtInscricaoMunincipal.Text = "ISENTO"
            txtInscricaoMunincipal.Enabled = False

            grpInformacoesFiscais.Enabled = True

            chkConsumidorFinal.Enabled = True

            ' These options apply to companies only: each is cleared and locked here, and
            ' sbPessoaJuridica clears them and unlocks them. chkReterISS is cleared but its
            ' Enabled state is not touched.
            chkEmZonaEspecial.Checked = False
            chkEmZonaEspecial.Enabled = False
            chkFranquia.Checked = False
            chkFranquia.Enabled = False
            chkSuperSimples.Checked = False
            chkSuperSimples.Enabled = False
            chkReterISS.Checked = False

            btnConsultaCNPJ.Enabled = False

            ' Informações Pessoais
            dtpDataNascimento.Enabled = True
            cmbSexo.Enabled = True
            cmbEstadoCivil.Enabled = True
            cmbEscolaridade.Enabled = True
            txtProfissao.Enabled = True

            ' Faz a mascara do CPF ficar correta.
            txtCPFCNPJ.Mask = "000,000,000-00"
            ' Runs while cmbPessoa is still at index 0, so only the RG branch of sbInscEstadual
            ' applies. The registration type is forced to index 1 and locked only after that call.
            sbInscEstadual()

            cmbTipoInscricao.SelectedIndex = 1
            cmbTipoInscricao.Enabled = False


        Catch ex As Exception
            Throw New Exception("Erro ao configurar Pessoa Fisica", ex)
        End Try

    End Sub


    ''' <summary>
    ''' Faz ajustes visuais caso seja pessoa juridica
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbPessoaJuridica()
        Try

            lblRazaoSocial.Text = "Razão Social *"
            lblNomeFantasia.Text = "Nome Fantansia"
            lblCFPCNPJ.Text = "CNPJ *"
            lblInscricaoRG.Text = "Inscrição Estadual *"
            txtInscricaoEstadual.MaxLength = 18

            cmbAtividade.Enabled = True
            ' Unlike the individual layout, the municipal registration text is not reset here. It
            ' keeps whatever was there, including ISENTO after a switch from the individual
            ' layout.
            txtInscricaoMunincipal.Enabled = True

            grpInformacoesFiscais.Enabled = True

            ' Informações Pessoais
            dtpDataNascimento.Enabled = False
            cmbSexo.Enabled = False
            cmbEstadoCivil.Enabled = False
            cmbEscolaridade.Enabled = False
            txtProfissao.Enabled = False

            chkEmZonaEspecial.Checked = False
            chkEmZonaEspecial.Enabled = True
            chkFranquia.Checked = False
            chkFranquia.Enabled = True
            chkReterISS.Checked = False
            chkSuperSimples.Checked = False
            chkSuperSimples.Enabled = True

            btnConsultaCNPJ.Enabled = True

            ' Faz a mascara do CNPJ ficar correta.
            txtCPFCNPJ.Mask = "00,000,000/0000-00"

            ' For companies the registration box depends on cmbTipoInscricao, so its current index
            ' decides how sbInscEstadual fills and locks the box. The combo is unlocked afterwards
            ' so the user can change it.
            sbInscEstadual()
            cmbTipoInscricao.Enabled = True

        Catch ex As Exception
            Throw New Exception("Erro ao configurar Pessoa Jurídica", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills and locks txtInscricaoEstadual from objCliente.Inscestad according to the person type
    ''' and, for companies, the registration type. Any other pair of indexes, including no selection
    ''' (-1), leaves the box unchanged.
    ''' </summary>
    Private Sub sbInscEstadual()
        Try

            With objCliente
                If cmbPessoa.SelectedIndex = 0 Then
                    ' A stored value that is blank or ISENTO in any case shows as empty; for
                    ' example " isento " trims and upper-cases to ISENTO, so the box is cleared.
                    ' IIf evaluates both branches, so a Nothing Inscestad fails here and is
                    ' wrapped below.
                    txtInscricaoEstadual.Text = IIf((.Inscestad.Trim.ToUpper = "" Or .Inscestad.Trim.ToUpper = "ISENTO"), "", .Inscestad.Trim)
                    txtInscricaoEstadual.Enabled = True
                ElseIf cmbPessoa.SelectedIndex = 1 Then
                    If cmbTipoInscricao.SelectedIndex = 0 Then
                        cmbTipoInscricao.SelectedIndex = 0
                        txtInscricaoEstadual.Text = IIf((.Inscestad.Trim.ToUpper = "" Or .Inscestad.Trim.ToUpper = "ISENTO"), "", .Inscestad.Trim)
                        txtInscricaoEstadual.Enabled = True
                    ElseIf cmbTipoInscricao.SelectedIndex = 1 Then
                        cmbTipoInscricao.SelectedIndex = 1
                        txtInscricaoEstadual.Text = ""
                        txtInscricaoEstadual.Enabled = False
                    ElseIf cmbTipoInscricao.SelectedIndex = 2 Then
                        cmbTipoInscricao.SelectedIndex = 2
                        txtInscricaoEstadual.Text = "ISENTO"
                        txtInscricaoEstadual.Enabled = False
                    End If
                End If

            End With
        Catch ex As Exception
            Throw New Exception("Erro ao configurar Inscrição Estadual/ RG", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the checks in screen order. The first failure shows an alert, focuses the offending
    ''' control and leaves through Exit Try. The Finally block always copies blnRetorno to the
    ''' result, so any early exit returns False.
    ''' </summary>
    Private Function fnValidarDados() As Boolean
        Dim blnRetorno As Boolean
        blnRetorno = False
        Try
            If cmbPessoa.SelectedIndex < 0 Then
                MostraMsg.sbMsgOk("Favor selecionar o Tipo de Pessoa", "Atenção", ImagemMsg.Alerta)
                cmbPessoa.Focus()
                Exit Try
            End If

            If String.IsNullOrEmpty(txtRazSocial.Text.Trim) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Nome/Razão Social""", "Atenção", ImagemMsg.Alerta)
                txtRazSocial.Focus()
                Exit Try
            End If

            If String.IsNullOrEmpty(txtCPFCNPJ.Text.Trim) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""CPF/CNPJ""", "Atenção", ImagemMsg.Alerta)
                txtCPFCNPJ.Focus()
                Exit Try
            Else
                ' The CPF and CNPJ validators receive the masked text as shown, with its literals.
                If cmbPessoa.SelectedIndex = 0 AndAlso Not sa_glo_FuncoesGlobais.Globais.fnValidaCPF(txtCPFCNPJ.Text.Trim) Then
                    MostraMsg.sbMsgOk("Favor informar um CPF válido", "Atenção", ImagemMsg.Alerta)
                    txtCPFCNPJ.Focus()
                    Exit Try
                ElseIf cmbPessoa.SelectedIndex = 1 AndAlso Not sa_glo_FuncoesGlobais.Globais.fnValidaCNPJ(txtCPFCNPJ.Text.Trim) Then
                    MostraMsg.sbMsgOk("Favor informar um CNPJ válido", "Atenção", ImagemMsg.Alerta)
                    txtCPFCNPJ.Focus()
                    Exit Try
                End If
            End If

            ' This check also runs for companies, whose birth date picker sbPessoaJuridica
            ' disables. The result of fnConverterData is compared as a string with today's date in
            ' yyyyMMdd form.
            If sa_glo_FuncoesGlobais.Globais.fnConverterData(dtpDataNascimento.Value) > Format(Now(), "yyyyMMdd") Then
                MostraMsg.sbMsgOk("A data de nascimento não pode ser maior que a data atual.", "Atenção", ImagemMsg.Alerta)
                dtpDataNascimento.Focus()
                Exit Try
            End If

            If String.IsNullOrEmpty(txtCEP.Text.Trim) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""CEP""", "Atenção", ImagemMsg.Alerta)
                txtCEP.Focus()
                Exit Try
            End If

            If String.IsNullOrEmpty(txtLogradouro.Text.Trim) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Logradouro""", "Atenção", ImagemMsg.Alerta)
                txtLogradouro.Focus()
                Exit Try
            End If

            If String.IsNullOrEmpty(txtNumero.Text.Trim) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Número""", "Atenção", ImagemMsg.Alerta)
                txtNumero.Focus()
                Exit Try
            End If

            If String.IsNullOrEmpty(txtBairro.Text.Trim) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Bairro""", "Atenção", ImagemMsg.Alerta)
                txtBairro.Focus()
                Exit Try
            End If

            If cmbPais.SelectedIndex < 0 Then
                MostraMsg.sbMsgOk("Favor selecionar o País", "Atenção", ImagemMsg.Alerta)
                cmbPais.Focus()
                Exit Try
            End If

            If cmbUF.SelectedIndex < 0 Then
                MostraMsg.sbMsgOk("Favor selecionar o Estado", "Atenção", ImagemMsg.Alerta)
                cmbUF.Focus()
                Exit Try
            End If

            ' só valida, caso existam itens no combo
            If cmbCidade.SelectedIndex < 0 AndAlso cmbCidade.Items.Count > 1 Then
                MostraMsg.sbMsgOk("Favor selecionar a Cidade", "Atenção", ImagemMsg.Alerta)
                cmbCidade.Focus()
                Exit Try
            End If

            If cmbSituacao.SelectedIndex < 0 Then
                MostraMsg.sbMsgOk("Favor selecionar a Situação", "Atenção", ImagemMsg.Alerta)
                cmbSituacao.Focus()
                Exit Try
            End If

            ' The four registration branches are tested in order. Branch 1 covers an individual
            ' with type 1 whose box reads ISENTO and fails the state-specific validator. Branch 2
            ' covers any company with type 0 whose value fails the validator for the chosen UF.
            ' Branches 3 and 4 reject a type 0 registration left blank or ISENTO; for companies,
            ' branch 4 is reached only if the validator accepted that text.
            If cmbPessoa.SelectedIndex = 0 AndAlso cmbTipoInscricao.SelectedIndex = 1 AndAlso txtInscricaoEstadual.Text.Trim = "ISENTO" AndAlso Not sa_glo_FuncoesGlobais.Globais.fnValidaInscricaoEstadual(txtInscricaoEstadual.Text.Trim, cmbUF.Text.Trim.ToUpper) Then
                MostraMsg.sbMsgOk("Favor informar uma RG válida", "Atenção", ImagemMsg.Alerta)
                txtInscricaoEstadual.Focus()
                Exit Try

            ElseIf cmbPessoa.SelectedIndex = 1 AndAlso cmbTipoInscricao.SelectedIndex = 0 AndAlso Not sa_glo_FuncoesGlobais.Globais.fnValidaInscricaoEstadual(txtInscricaoEstadual.Text.Trim, cmbUF.Text.Trim.ToUpper) Then
                MostraMsg.sbMsgOk("Favor informar uma Inscrição Estadual válida", "Atenção", ImagemMsg.Alerta)
                txtInscricaoEstadual.Focus()
                Exit Try

            ElseIf cmbPessoa.SelectedIndex = 0 AndAlso cmbTipoInscricao.SelectedIndex = 0 AndAlso (txtInscricaoEstadual.Text.Trim = "ISENTO" Or txtInscricaoEstadual.Text.Trim = "") Then
                MostraMsg.sbMsgOk("Favor informar uma RG válido", "Atenção", ImagemMsg.Alerta)
                txtInscricaoEstadual.Focus()
                Exit Try

            ElseIf cmbPessoa.SelectedIndex = 1 AndAlso cmbTipoInscricao.SelectedIndex = 0 AndAlso (txtInscricaoEstadual.Text.Trim = "ISENTO" Or txtInscricaoEstadual.Text.Trim = "") Then
                MostraMsg.sbMsgOk("Favor informar uma Inscrição Estadual válido", "Atenção", ImagemMsg.Alerta)
                txtInscricaoEstadual.Focus()
                Exit Try
            ElseIf fnValidaTelefone() Then
                blnRetorno = True
            End If
        Catch ex As Exception
            Throw New Exception("Ocorreu um erro ao validar os campos", ex)
        Finally
            fnValidarDados = blnRetorno
        End Try
    End Function

    ''' <summary>
    ''' True only for the word ISENTO, ignoring case and surrounding spaces; for example " Isento "
    ''' gives True. A Nothing argument fails on Trim and the exception is rethrown.
    ''' </summary>
    Private Function fnValidaInscricaoEstadualISENTO(ByVal p_strIE As String) As Boolean
        Try
            If p_strIE.Trim.ToUpper = "ISENTO" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Requires at least one of the four DDD/number pairs to be completely filled. Any pair that is
    ''' partly or too shortly filled is then rejected, with pairs 1 to 4 checked in order. Any
    ''' exception is swallowed, so the result stays False with no message.
    ''' </summary>
    Private Function fnValidaTelefone() As Boolean
        Dim blnRetorno As Boolean
        blnRetorno = False
        Try
            ' Hyphens from the number mask are removed before testing, so a number counts as
            ' present only if something besides '-' and spaces was typed.
            If (Not String.IsNullOrEmpty(txtDDD1.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone1.Text.Replace("-", "").Trim)) Or
                (Not String.IsNullOrEmpty(txtDDD2.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone2.Text.Replace("-", "").Trim)) Or
                (Not String.IsNullOrEmpty(txtDDD3.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone3.Text.Replace("-", "").Trim)) Or
                (Not String.IsNullOrEmpty(txtDDD4.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone4.Text.Replace("-", "").Trim)) Then
                ' A pair fails when either part is non-empty but the DDD has fewer than 2
                ' characters or the number has fewer than 8. For example, DDD "11" with "1234-567"
                ' leaves 7 characters and is rejected. A pair with both parts empty passes.
                If ((txtDDD1.Text.Trim.Length < 2 Or txtTelefone1.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD1.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone1.Text.Replace("-", "").Trim))) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone1.Focus()
                    Exit Try
                ElseIf ((txtDDD2.Text.Trim.Length < 2 Or txtTelefone2.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD2.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone2.Text.Replace("-", "").Trim))) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone2.Focus()
                    Exit Try
                ElseIf ((txtDDD3.Text.Trim.Length < 2 Or txtTelefone3.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD3.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone3.Text.Replace("-", "").Trim))) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone3.Focus()
                    Exit Try
                ElseIf ((txtDDD4.Text.Trim.Length < 2 Or txtTelefone4.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD4.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone4.Text.Replace("-", "").Trim))) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone4.Focus()
                    Exit Try
                Else
                    blnRetorno = True
                End If
            Else
                ' No pair is complete, so focus goes to the first phone's type combo rather than
                ' its number.
                MostraMsg.sbMsgOk("Favor informar um Telefone", "Atenção", ImagemMsg.Alerta)
                cmbTipo1.Focus()
                Exit Try
            End If

        Catch ex As Exception

        End Try
        Return blnRetorno
    End Function

    ''' <summary>
    ''' Queries the CNPJ typed on the form and copies the returned company data into the form. A
    ''' blank CNPJ does nothing and shows no message.
    ''' </summary>
    Private Sub sbConsultaCNPJ()
        Dim xml As XDocument
        Dim strCNPj As String
        Try
            ' Removes the mask literals so that only the digits are sent to the service.
            strCNPj = txtCPFCNPJ.Text.Replace(".", "").Replace("-", "").Replace("/", "").Trim
            If strCNPj <> "" Then
                Dim objConsultaCNPJ As New sa_glo_Browser.negConsultaCNPJ

                MostraMsg.sbIniciaMsgAguarde(-1, -1, "Consultando o CNPJ na SEFAZ")

                ' The inner Finally closes the wait message even when the synchronous query
                ' throws; the exception still reaches the outer Catch.
                Try
                    xml = objConsultaCNPJ.fnConsultaCNPJSincrono(strCNPj)
                Finally
                    MostraMsg.sbFinalizaMsgAguarde()
                End Try

                ' SITUACAO 00 is the only success path. A missing SITUACAO element yields Nothing,
                ' so Trim fails and the outer Catch wraps the error.
                If xml.<RETORNO>.<SITUACAO>.Value.Trim = "00" Then
                    ' VB XML axis properties return Nothing for an absent element, so each field
                    ' is copied only when the response carries it and otherwise keeps what the
                    ' user typed.
                    If xml.<RETORNO>.<DADOS>.<RazaoSocial>.Value IsNot Nothing Then
                        txtRazSocial.Text = xml.<RETORNO>.<DADOS>.<RazaoSocial>.Value.Trim
                    End If

                    If xml.<RETORNO>.<DADOS>.<NomeFantasia>.Value IsNot Nothing Then
                        txtNomeFantasia.Text = xml.<RETORNO>.<DADOS>.<NomeFantasia>.Value.Trim
                    End If

                    If xml.<RETORNO>.<DADOS>.<Logradouro>.Value IsNot Nothing Then
                        txtLogradouro.Text = xml.<RETORNO>.<DADOS>.<Logradouro>.Value.Trim
                    End If

                    If xml.<RETORNO>.<DADOS>.<Numero>.Value IsNot Nothing Then
                        txtNumero.Text = xml.<RETORNO>.<DADOS>.<Numero>.Value.Trim
                    End If

                    If xml.<RETORNO>.<DADOS>.<Complemento>.Value IsNot Nothing Then
                        txtComplemento.Text = xml.<RETORNO>.<DADOS>.<Complemento>.Value.Trim
                    End If

                    If xml.<RETORNO>.<DADOS>.<CEP>.Value IsNot Nothing Then
                        ' The CEP is stored without '.' or '-' so that sbBuscarEndereco can send
                        ' it straight to the CEP service.
                        txtCEP.Text = xml.<RETORNO>.<DADOS>.<CEP>.Value.Trim.Replace(".", "").Replace("-", "")
                    End If

                    If xml.<RETORNO>.<DADOS>.<Bairro>.Value IsNot Nothing Then
                        txtBairro.Text = xml.<RETORNO>.<DADOS>.<Bairro>.Value.Trim
                    End If

                    ' Runs after the CEP is filled. If the CEP lookup succeeds, its street and
                    ' neighbourhood replace the CNPJ values set just above, and country, UF, city
                    ' and objCliente are filled as well.
                    sbBuscarEndereco()

                    If xml.<RETORNO>.<DADOS>.<SituacaoCadastral>.Value IsNot Nothing Then
                        ' Any registration status other than ATIVA, in any case, only warns; the
                        ' data already copied stays on the form.
                        If xml.<RETORNO>.<DADOS>.<SituacaoCadastral>.Value.Trim.ToUpper <> "ATIVA" Then
                            MostraMsg.sbMsgOk("Cliente com CNPJ Inativo na SEFAZ.", "Atenção", ImagemMsg.Alerta, ImagemMsg.Alerta)
                        End If
                    End If
                Else
                    MostraMsg.sbMsgOk(xml.<RETORNO>.<MENSAGEM>.Value.Trim, "Atenção", ImagemMsg.Alerta, ImagemMsg.Alerta)
                End If


            End If

        Catch ex As Exception
            Throw New Exception("Ocorreu um erro ao consultar o CNPJ na SEFAZ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed CEP. On success it fills the address controls and mirrors them into
    ''' objCliente, then moves focus to txtNumero, since the house number is not filled by this
    ''' lookup.
    ''' </summary>
    Private Sub sbBuscarEndereco()
        Dim xmlRetorno As XDocument
        Dim objNegCEP As sa_glo_PaisesCidades.basCEP

        Try
            If Not String.IsNullOrEmpty(Replace(txtCEP.Text, "-", "").ToString.Trim) Then
                ' The service returns XML text, which is parsed here. A blank CEP, once hyphens
                ' are removed, skips the whole lookup.
                xmlRetorno = XDocument.Parse(New sa_glo_PaisesCidades.CEP().fnConsultaCEP(Configuracao.Config.Empresa, Configuracao.Config.Usuario, Replace(txtCEP.Text, "-", "").ToString.Trim))
                If xmlRetorno.<RETORNO>.<SITUACAO>.Value.ToString = "00" Then
                    ' The DADOS element is wrapped in its own document because basCEP is built
                    ' from an XDocument.
                    objNegCEP = New sa_glo_PaisesCidades.basCEP(New XDocument(xmlRetorno.<RETORNO>.<DADOS>))
                    'Carrega os dados do Endereço
                    txtLogradouro.Text = objNegCEP.Logradouro.Trim
                    txtBairro.Text = objNegCEP.Bairro.Trim
                    ' The country is always set to BRASIL on a successful lookup. Assigning Text
                    ' to each combo is meant to select the matching item.
                    cmbPais.Text = "BRASIL"
                    cmbUF.Text = objNegCEP.Uf.Trim
                    cmbCidade.Text = objNegCEP.Cidade.Trim

                    objCliente.Cep = txtCEP.Text.Replace("-", "").Trim
                    objCliente.Endereco = txtLogradouro.Text.Trim
                    objCliente.Bairro = txtBairro.Text.Trim
                    objCliente.Pais = cmbPais.Text.Trim
                    objCliente.Uf = cmbUF.Text.Trim
                    objCliente.Cidade = cmbCidade.Text.Trim
                    ' The city code comes from the CEP service rather than from the cmbCidade
                    ' selection, and it overwrites any code set by sbSelecionaCidade.
                    objCliente.Codcidade = objNegCEP.CodCidade

                    txtNumero.Focus()
                ElseIf xmlRetorno.<RETORNO>.<SITUACAO>.Value.ToString = "23" Then
                    MostraMsg.sbMsgOk("Endereço não localizado", "Atenção", ImagemMsg.Alerta)
                Else
                    MostraMsg.sbMsgErro("Endereço não localizado", "Atenção", xmlRetorno.<RETORNO>.<MENSAGEM>.Value.ToString, Configuracao.Config.Usuario, "sbBuscarEndereco", 0, "")
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Ocorreu um erro ao buscar o CEP", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the map screen for the current country, UF, city and street; the house number is not
    ''' passed. Unlike the other methods here, errors are shown to the user and not rethrown.
    ''' </summary>
    Private Sub sbVisualizarEndereco()
        Try
            Call sa_glo_Browser.negGMaps.fnChamaTelaGMaps(Configuracao.Config.IN_CodEmpresa, Configuracao.Config.Usuario, cmbPais.Text.Trim, cmbUF.Text.Trim, cmbCidade.Text.Trim, txtLogradouro.Text.Trim)
        Catch ex As Exception
            MostraMsg.sbMsgErro("Ocorreu um erro ao localizar o endereço.", "Atenção", ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

End Class
