' Manages the legal-entity (CNPJ) side of the supplier entry form: it sets up the form for that
' case, fills fields from a CNPJ lookup and a CEP lookup, validates the form and saves the
' supplier. sbConsultaCNPJ copies the returned company data into the text boxes and then calls
' sbBuscarEndereco. sbBuscarEndereco fills the address from the CEP and also writes it straight
' into the shared objFornecedor. sbSalvar checks permission, runs fnValidarDados (which ends with
' fnValidaTelefone), builds the supplier, assigns a code when needed and persists it. Each Sub or
' Function wraps any error in a new Exception with a Portuguese message, keeping the original as
' the inner exception.
Imports BancoDados
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_glo_PaisesCidades
Imports sa_cad_Atividade
Imports sa_cad_Complemento
Imports sa_seg_Seguranca

Partial Public Class fnChamaTelaCapturaUnico
    Inherits System.Windows.Forms.Form


#Region "PESSOA JURIDICA"

    ''' <summary>
    ''' Switches the labels and fields to the CNPJ case. It clears both registration numbers,
    ''' unchecks and re-enables the IPI and Super Simples boxes, and sets the 14-digit CNPJ mask
    ''' before calling sbInscEstadual. cmbTipoInscricao is enabled only after that call.
    ''' </summary>
    Private Sub sbPessoaJuridica()
        Try
            lblRazaoSocial.Text = "Razão Social *"
            lblNomeFantasia.Text = "Nome Fantansia"
            lblCNPJCPF.Text = "CNPJ *"
            lblInscricaoRG.Text = "Inscrição Estadual *"
            txtInscEstadual.MaxLength = 18
            cmbAtividade.Enabled = True
            txtInscMunicipal.Enabled = True

            txtInscEstadual.Text = ""
            txtInscMunicipal.Text = ""

            grpGeral.Enabled = True
            chkIPISemFrete.Checked = False
            chkIPISemFrete.Enabled = True
            chkSuperSimples.Checked = False
            chkSuperSimples.Enabled = True

            btnConsultaCNPJ.Enabled = True

            txtCNPJCPF.Mask = "00,000,000/0000-00"

            sbInscEstadual()
            cmbTipoInscricao.Enabled = True

        Catch ex As Exception
            Throw New Exception("Erro ao configurar Pessoa Jurídica", ex)

        End Try
    End Sub

    Private Sub sbConsultaCNPJ()
        Try
            ' Removes dots, dashes and slashes so only the digits go to the lookup, e.g.
            ' "12.345.678/0001-90" becomes "12345678000190".
            Dim strCNPJ As String = txtCNPJCPF.Text.Replace(".", "").Replace("-", "").Replace("/", "").Trim

            ' With no CNPJ typed, the Sub returns quietly without calling the service or showing
            ' the wait message.
            If (strCNPJ = "") Then
                Exit Sub
            End If

            Dim xmlRetorno As Xml.Linq.XDocument

            Dim objNegConsultaCNPJ As New sa_glo_Browser.negConsultaCNPJ

            MostraMsg.sbIniciaMsgAguarde()

            xmlRetorno = objNegConsultaCNPJ.fnConsultaCNPJSincrono(strCNPJ)

            MostraMsg.sbFinalizaMsgAguarde()

            ' SITUACAO "00" means the lookup succeeded. Any other code shows the service's
            ' MENSAGEM text as an alert and leaves the fields as they were.
            If (xmlRetorno.<RETORNO>.<SITUACAO>.Value.Trim = "00") Then

                ' Each element is copied only when the response contains it, so a missing element
                ' keeps whatever the user already typed in that field.
                If (xmlRetorno.<RETORNO>.<DADOS>.<RazaoSocial>.Value IsNot Nothing) Then
                    txtRazaoSocial.Text = xmlRetorno.<RETORNO>.<DADOS>.<RazaoSocial>.Value.Trim
                End If

                If (xmlRetorno.<RETORNO>.<DADOS>.<NomeFantasia>.Value IsNot Nothing) Then
                    txtNome.Text = xmlRetorno.<RETORNO>.<DADOS>.<NomeFantasia>.Value.Trim
                End If

                If (xmlRetorno.<RETORNO>.<DADOS>.<Logradouro>.Value IsNot Nothing) Then
                    txtEndereco.Text = xmlRetorno.<RETORNO>.<DADOS>.<Logradouro>.Value.Trim
                End If

                If (xmlRetorno.<RETORNO>.<DADOS>.<Numero>.Value IsNot Nothing) Then
                    txtNumero.Text = xmlRetorno.<RETORNO>.<DADOS>.<Numero>.Value.Trim
                End If

                If (xmlRetorno.<RETORNO>.<DADOS>.<Complemento>.Value IsNot Nothing) Then
                    txtComplemento.Text = xmlRetorno.<RETORNO>.<DADOS>.<Complemento>.Value.Trim
                End If

                If (xmlRetorno.<RETORNO>.<DADOS>.<CEP>.Value IsNot Nothing) Then
                    ' The CEP is stored as plain digits, because sbBuscarEndereco strips only
                    ' dashes before its own lookup.
                    txtCep.Text = xmlRetorno.<RETORNO>.<DADOS>.<CEP>.Value.Trim.Replace(".", "").Replace("-", "")
                End If

                If (xmlRetorno.<RETORNO>.<DADOS>.<Bairro>.Value IsNot Nothing) Then
                    txtBairro.Text = xmlRetorno.<RETORNO>.<DADOS>.<Bairro>.Value.Trim
                End If

                ' Runs after the CNPJ data has been copied, so a successful CEP lookup overwrites
                ' the street and district that came from the CNPJ response.
                sbBuscarEndereco()

                ' An inactive registration only produces a warning. The filled-in data stays, and
                ' saving is not blocked here.
                If (xmlRetorno.<RETORNO>.<DADOS>.<SituacaoCadastral>.Value IsNot Nothing) Then
                    If xmlRetorno.<RETORNO>.<DADOS>.<SituacaoCadastral>.Value.Trim.ToUpper <> "ATIVA" Then
                        MostraMsg.sbMsgOk("Fornecedor com CNPJ Inativo na SEFAZ.", "Atenção", ImagemMsg.Alerta)
                    End If
                End If
            Else
                MostraMsg.sbMsgOk(xmlRetorno.<RETORNO>.<MENSAGEM>.Value.Trim, "Atenção", ImagemMsg.Alerta)
                Exit Sub
            End If

        Catch ex As Exception
            Throw New Exception("Ocorreu um erro ao consultar o CNPJ na SEFAZ", ex)
        End Try
    End Sub

    Private Sub sbBuscarEndereco()
        Try
            ' An empty CEP skips the lookup, so the address fields keep their current values.
            If String.IsNullOrEmpty(Replace(txtCep.Text, "-", "").ToString.Trim) Then
                Exit Sub
            End If

            Dim objNegCidade As New CEP
            Dim xmlCEP As Xml.Linq.XDocument = XDocument.Parse(objNegCidade.fnConsultaCEP(Configuracao.Config.Empresa, Configuracao.Config.Usuario, Replace(txtCep.Text, "-", "").ToString.Trim))
            Dim objBasCep As basCEP

            ' "00" fills the address. "23" shows a plain not-found alert. Any other code shows an
            ' error message that carries the service's MENSAGEM and the current user.
            If xmlCEP.<RETORNO>.<SITUACAO>.Value.ToString = "00" Then
                objBasCep = New basCEP(New Xml.Linq.XDocument(xmlCEP.<RETORNO>.<DADOS>))

                txtEndereco.Text = objBasCep.Logradouro.Trim
                txtBairro.Text = objBasCep.Bairro.Trim
                ' The CEP lookup covers Brazilian addresses only, so the country is always set to
                ' BRASIL on success.
                cmbPais.Text = "BRASIL"
                cmbUF.Text = objBasCep.Uf.Trim
                cmbCidade.Text = objBasCep.Cidade.Trim

                ' Copies the address into objFornecedor right away. If objFornecedor is Nothing,
                ' the resulting exception is rewrapped as a CEP error.
                objFornecedor.Cep = txtCep.Text.Replace("-", "").Trim

                objFornecedor.Endereco = txtEndereco.Text.Trim
                objFornecedor.Bairro = txtBairro.Text.Trim
                objFornecedor.Pais = cmbPais.Text.Trim
                objFornecedor.Uf = cmbUF.Text.Trim
                objFornecedor.Cidade = cmbCidade.Text.Trim

                objFornecedor.Codcidade = objBasCep.CodCidade

                ' Moves focus to the house number, because the CEP response does not give one.
                txtNumero.Focus()

            ElseIf (xmlCEP.<RETORNO>.<SITUACAO>.Value.ToString = "23") Then
                MostraMsg.sbMsgOk("Endereço não localizado", "Atenção", ImagemMsg.Alerta)
            Else
                sa_glo_Componentes.MostraMsg.sbMsgErro("Endereço não localizado", "Atenção", xmlCEP.<RETORNO>.<MENSAGEM>.Value.ToString, Configuracao.Config.Usuario)
            End If
        Catch ex As Exception
            Throw New Exception("Ocorreu um erro ao buscar o CEP", ex)
        End Try
    End Sub

#End Region

#Region "BOTÕES"

    ''' <summary>
    ''' Runs the checks in a fixed order. The first failure shows an alert, focuses its control and
    ''' returns False. True is returned only when every check passes and fnValidaTelefone also
    ''' succeeds. cmbPessoa index 0 is validated as CPF and index 1 as CNPJ.
    ''' </summary>
    Private Function fnValidarDados() As Boolean
        fnValidarDados = False

        Try
            If cmbPessoa.SelectedIndex < 0 Then
                MostraMsg.sbMsgOk("Favor selecionar o Tipo de Pessoa", "Atenção", ImagemMsg.Alerta)
                cmbPessoa.Focus()
                Exit Function
            ElseIf String.IsNullOrEmpty(txtRazaoSocial.Text.Trim) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Nome/Razão Social""", "Atenção", ImagemMsg.Alerta)
                txtRazaoSocial.Focus()
                Exit Function
            ElseIf (String.IsNullOrEmpty(fnRetiraMascara(txtCNPJCPF.Text.Trim))) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""CPF/CNPJ""", "Atenção", ImagemMsg.Alerta)
                txtCNPJCPF.Focus()
                Exit Function
            ElseIf (cmbPessoa.SelectedIndex = 0 AndAlso (fnValidaCPF(fnRetiraMascara(txtCNPJCPF.Text.Trim)) = False)) Then
                MostraMsg.sbMsgOk("Favor informar um CPF válido", "Atenção", ImagemMsg.Alerta)
                txtCNPJCPF.Focus()
                Exit Function
            ElseIf (cmbPessoa.SelectedIndex = 1 AndAlso (fnValidaCNPJ(fnRetiraMascara(txtCNPJCPF.Text.Trim)) = False)) Then
                MostraMsg.sbMsgOk("Favor informar um CNPJ válido", "Atenção", ImagemMsg.Alerta)
                txtCNPJCPF.Focus()
                Exit Function
            ElseIf (String.IsNullOrEmpty(txtCep.Text.Trim)) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""CEP""", "Atenção", ImagemMsg.Alerta)
                txtCep.Focus()
                Exit Function
            ElseIf (String.IsNullOrEmpty(txtEndereco.Text.Trim)) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Logradouro""", "Atenção", ImagemMsg.Alerta)
                txtEndereco.Focus()
                Exit Function
            ElseIf (String.IsNullOrEmpty(txtNumero.Text.Trim)) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Número""", "Atenção", ImagemMsg.Alerta)
                txtNumero.Focus()
                Exit Function
            ElseIf (String.IsNullOrEmpty(txtBairro.Text.Trim)) Then
                MostraMsg.sbMsgOk("Favor preencher o campo ""Bairro""", "Atenção", ImagemMsg.Alerta)
                txtBairro.Focus()
                Exit Function
            ElseIf cmbPais.SelectedIndex < 0 Then
                MostraMsg.sbMsgOk("Favor selecionar o País", "Atenção", ImagemMsg.Alerta)
                cmbPais.Focus()
                Exit Function
            ElseIf cmbUF.SelectedIndex < 0 Then
                MostraMsg.sbMsgOk("Favor selecionar o Estado", "Atenção", ImagemMsg.Alerta)
                cmbUF.Focus()
                Exit Function
            ElseIf cmbCidade.SelectedIndex < 0 AndAlso cmbUF.Items.Count > 1 Then
                MostraMsg.sbMsgOk("Favor selecionar a Cidade", "Atenção", ImagemMsg.Alerta)
                cmbCidade.Focus()
                Exit Function
            ElseIf (cmbPessoa.SelectedIndex = 0 AndAlso cmbTipoInscricao.SelectedIndex = 1 AndAlso txtInscEstadual.Text.Trim = "ISENTO" AndAlso fnValidaInscricaoEstadual(txtInscEstadual.Text.Trim, cmbUF.Text.Trim.ToUpper) = False) Then
                MostraMsg.sbMsgOk("Favor informar uma RG válida", "Atenção", ImagemMsg.Alerta)
                txtInscEstadual.Focus()
                Exit Function
            ElseIf (cmbPessoa.SelectedIndex = 1 AndAlso cmbTipoInscricao.SelectedIndex = 0 AndAlso fnValidaInscricaoEstadual(txtInscEstadual.Text.Trim, cmbUF.Text.Trim.ToUpper) = False) Then
                MostraMsg.sbMsgOk("Favor informar uma Inscrição Estadual válida", "Atenção", ImagemMsg.Alerta)
                txtInscEstadual.Focus()
                Exit Function
            ElseIf (cmbPessoa.SelectedIndex = 0 AndAlso cmbTipoInscricao.SelectedIndex = 0 AndAlso (txtInscEstadual.Text.Trim = "ISENTO" Or txtInscEstadual.Text.Trim = "")) Then
                MostraMsg.sbMsgOk("Favor informar uma RG válido", "Atenção", ImagemMsg.Alerta)
                txtInscEstadual.Focus()
                Exit Function
            ElseIf (cmbPessoa.SelectedIndex = 1 AndAlso cmbTipoInscricao.SelectedIndex = 0 AndAlso (txtInscEstadual.Text.Trim = "ISENTO" Or txtInscEstadual.Text.Trim = "")) Then
                MostraMsg.sbMsgOk("Favor informar uma Inscrição Estadual válido", "Atenção", ImagemMsg.Alerta)
                txtInscEstadual.Focus()
                Exit Function
            ElseIf fnValidaTelefone() Then
                fnValidarDados = True
            End If
        Catch ex As Exception
            Throw New Exception("Ocorreu um erro ao validar os dados", ex)
        End Try

    End Function

    ''' <summary>
    ''' Accepts the form when at least one DDD/number pair is fully filled, and every partly filled
    ''' pair has a DDD of at least 2 characters and a number of at least 8 digits once dashes are
    ''' removed. For example, "11" with "3333-444" has only 7 digits and fails. The empty Catch
    ''' makes any exception return False with no message.
    ''' </summary>
    Private Function fnValidaTelefone() As Boolean
        fnValidaTelefone = False

        Try

            ' VB's And binds tighter than Or, so each line tests one pair: both its DDD and its
            ' number must be non-empty.
            If Not String.IsNullOrEmpty(txtDDD1.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone1.Text.Replace("-", "").Trim) _
            Or Not String.IsNullOrEmpty(txtDDD2.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone2.Text.Replace("-", "").Trim) _
            Or Not String.IsNullOrEmpty(txtDDD3.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone3.Text.Replace("-", "").Trim) _
            Or Not String.IsNullOrEmpty(txtDDD4.Text.Trim) And Not String.IsNullOrEmpty(txtTelefone4.Text.Replace("-", "").Trim) Then

                ' A pair fails only when something is typed in it and one part is too short. Pairs
                ' that are completely empty are skipped.
                If (txtDDD1.Text.Trim.Length < 2 Or txtTelefone1.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD1.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone1.Text.Replace("-", "").Trim)) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone1.Focus()
                ElseIf (txtDDD2.Text.Trim.Length < 2 Or txtTelefone2.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD2.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone2.Text.Replace("-", "").Trim)) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone2.Focus()
                ElseIf (txtDDD3.Text.Trim.Length < 2 Or txtTelefone3.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD3.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone3.Text.Replace("-", "").Trim)) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone3.Focus()
                ElseIf (txtDDD4.Text.Trim.Length < 2 Or txtTelefone4.Text.Replace("-", "").Trim.Length < 8) And (Not String.IsNullOrEmpty(txtDDD4.Text.Trim) Or Not String.IsNullOrEmpty(txtTelefone4.Text.Replace("-", "").Trim)) Then
                    MostraMsg.sbMsgOk("Favor informar um DDD/Telefone", "Atenção", ImagemMsg.Alerta)
                    txtTelefone4.Focus()
                Else
                    fnValidaTelefone = True
                End If
            Else
                ' No pair is complete, so focus goes to the first phone type selector.
                MostraMsg.sbMsgOk("Favor informar um Telefone", "Atenção", ImagemMsg.Alerta)
                cmbTipo1.Focus()
            End If
        Catch
        End Try


    End Function


    ''' <summary>
    ''' Both branches do the same work. They differ only in the permission checked: "ATU" when
    ''' objFornecedor already exists, "INC" when it does not.
    ''' </summary>
    Private Sub sbSalvar()
        Try
            If objFornecedor IsNot Nothing Then
                ' AndAlso means validation, and its alerts, run only after the permission check
                ' passes.
                If (negSeguranca.fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "PJOLEFOR", "ATU") = True AndAlso fnValidarDados()) Then

                    sbMontarFornecedor()

                    MostraMsg.sbIniciaMsgAguarde()

                    ' A new code is fetched only when the supplier has none and remote
                    ' registration is "NAO". Otherwise Codforn is persisted as it is.
                    If objFornecedor.Codforn = 0 AndAlso Configuracao.Config.IN_CadastroRemoto.Equals("NAO") Then
                        objFornecedor.Codforn = objNegocio.fnPegaCodFor()
                    End If

                    objNegocio.sbPersistir(objFornecedor)

                    ' Shows the code after persisting, so a code assigned during save is
                    ' displayed.
                    txtCodigo.Text = objFornecedor.Codforn

                    MostraMsg.sbMsgOk("Informações Salvas com sucesso!", "Sucesso", ImagemMsg.Sucesso)

                    ' Refreshes the form from the saved data. In quick-registration mode the form
                    ' then closes.
                    sbPreencherCampos()
                    If (blnCadastroRapido) Then
                        sbSair()
                    End If
                End If
            ElseIf (negSeguranca.fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "PJOLEFOR", "INC") = True AndAlso fnValidarDados()) Then

                sbMontarFornecedor()

                MostraMsg.sbIniciaMsgAguarde()

                If objFornecedor.Codforn = 0 AndAlso Configuracao.Config.IN_CadastroRemoto.Equals("NAO") Then
                    objFornecedor.Codforn = objNegocio.fnPegaCodFor()
                End If

                objNegocio.sbPersistir(objFornecedor)

                txtCodigo.Text = objFornecedor.Codforn

                MostraMsg.sbMsgOk("Informações Salvas com sucesso!", "Sucesso", ImagemMsg.Sucesso)

                sbPreencherCampos()
                If (blnCadastroRapido) Then
                    sbSair()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao salvar.", ex)
        End Try

    End Sub

#End Region

End Class
