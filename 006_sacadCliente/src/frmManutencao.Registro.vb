' Handles the client maintenance form's record operations: saving as insert or update, logical
' deletion, moving between records, printing a client sheet, and opening the cobrança,
' complemento, duplicatas, observation and contact dialogs. Form controls flow into the shared
' objCliente through sbMontarCliente. objCliente is then handed to objNegocio.sbPersistir together
' with its linked cobrança (objClienteCB) and complemento (objClienteCAD) objects. Those two
' objects are loaded by client code only when needed, either during save or when their dialog
' opens, and each dialog's result replaces the form field so the next save carries the edits.
' Navigation methods replace objCliente and redisplay it through sbLimparObjetos, sbLimparCampos
' and sbPreencherCampos, and do nothing while blnCadastroRapido is True. Save and delete first
' check a permission ("INC", "ATU" or "EXC") with fnChecaSeguranca, and each method rethrows
' failures wrapped in a new Exception with a Portuguese message.
Imports sa_seg_Seguranca.negSeguranca
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais

Partial Class frmManutencao
    Inherits Form

    ''' <summary>
    ''' Saves the form as a client, taking the update path when objCliente already holds a record
    ''' and the insert path when it is Nothing, each guarded by its own permission and by
    ''' fnValidarDados. Both paths build the client from the controls, prepare the cobrança and
    ''' complemento objects, persist all three together, then show the code and refill the screen. A
    ''' denied permission or failed validation returns without saving, and this method itself shows
    ''' nothing in that case.
    ''' </summary>
    Private Sub sbSalvarCliente()
        Try
            If objCliente IsNot Nothing Then
                If fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "PJOLECLI", "ATU") Then
                    'valida os dados do cliente
                    If fnValidarDados() Then
                        sbMontarCliente()
                        ' Each save leaves both status fields at "PENDENTE", whatever they held
                        ' before.
                        objCliente.STATUSCALCES = "PENDENTE"
                        objCliente.STATUSVertis = "PENDENTE"
                        ' The cobrança record is looked up only when none is held yet and only for
                        ' a positive client code; FirstOrDefault leaves it Nothing when the query
                        ' returns no rows.
                        If objClienteCB Is Nothing AndAlso objCliente.Codcliente > 0 Then objClienteCB = objNegocioCB.fnConsulta01(Configuracao.Config.Empresa, objCliente.Codcliente).FirstOrDefault
                        'realiza a migração automática de dados de cliente para client cobrança
                        If objClienteCB IsNot Nothing Then
                            ' An existing cobrança record keeps its own address; only its company
                            ' is aligned with the client.
                            objClienteCB.Empresa = objCliente.Empresa
                        Else
                            ' A new cobrança record is seeded from the address fields just built
                            ' by sbMontarCliente, so this must run after that call.
                            objClienteCB = New basClienteCB
                            objClienteCB.Cep = objCliente.Cep
                            objClienteCB.Pais = objCliente.Pais
                            objClienteCB.Uf = objCliente.Uf
                            objClienteCB.Cidade = objCliente.Cidade
                            objClienteCB.Codcidade = objCliente.Codcidade
                            objClienteCB.Bairro = objCliente.Bairro
                            objClienteCB.Endereco = objCliente.Endereco
                            objClienteCB.Empresa = objCliente.Empresa
                            objClienteCB.Codcliente = objCliente.Codcliente
                        End If
                        'realiza a migração automática de dados de cliente para client complemento
                        If objClienteCAD IsNot Nothing Then
                            ' The complemento record is only updated when it already exists, as
                            ' after sbChamaTelaComplemento; otherwise it reaches sbPersistir as
                            ' Nothing.
                            objClienteCAD.Empresa = objCliente.Empresa
                            objClienteCAD.Codigo = objCliente.Codcliente
                        End If

                        sbIniciaMsgAguarde()
                        ' One call persists client, complemento and cobrança, after every link
                        ' field above has been set.
                        objNegocio.sbPersistir(objCliente, objClienteCAD, objClienteCB)
                        ' The code is read back after persisting, so the box shows whatever code
                        ' objCliente holds once sbPersistir returns.
                        txtCodigoCliente.Text = objCliente.Codcliente

                        sbMsgOk("Informações Salvas com sucesso!", "Sucesso")

                        sbPreencherCampos()

                        ' When blnCadastroRapido is True, sbSair is called right after a
                        ' successful save.
                        If blnCadastroRapido = True Then
                            sbSair()
                            Exit Sub
                        End If
                    End If
                End If
            Else
                If fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "PJOLECLI", "INC") Then
                    'valida os dados do cliente
                    If fnValidarDados() Then
                        ' The new basCliente is created only after validation passes, so a failed
                        ' validation leaves objCliente as Nothing and the next save takes this
                        ' branch again.
                        objCliente = New basCliente
                        sbMontarCliente()
                        objCliente.STATUSCALCES = "PENDENTE"
                        objCliente.STATUSVertis = "PENDENTE"
                        'realiza a migração automática de dados de cliente para client cobrança
                        If objClienteCB IsNot Nothing Then
                            objClienteCB.Empresa = objCliente.Empresa
                        Else
                            objClienteCB = New basClienteCB
                            objClienteCB.Cep = objCliente.Cep
                            objClienteCB.Pais = objCliente.Pais
                            objClienteCB.Uf = objCliente.Uf
                            objClienteCB.Cidade = objCliente.Cidade
                            objClienteCB.Codcidade = objCliente.Codcidade
                            objClienteCB.Bairro = objCliente.Bairro
                            objClienteCB.Endereco = objCliente.Endereco
                            objClienteCB.Empresa = objCliente.Empresa
                            ' Codcliente comes from the new object as filled by sbMontarCliente,
                            ' which never assigns Codcliente.
                            objClienteCB.Codcliente = objCliente.Codcliente
                        End If
                        'realiza a migração automática de dados de cliente para client complemento
                        If objClienteCAD IsNot Nothing Then
                            objClienteCAD.Empresa = objCliente.Empresa
                            objClienteCAD.Codigo = objCliente.Codcliente
                        End If
                        ' Overwrites the inclusion date set by sbMontarCliente with today's date
                        ' without its time part.
                        objCliente.DtIncCli = fnConverterData(Now.Date)
                        sbIniciaMsgAguarde()
                        objNegocio.sbPersistir(objCliente, objClienteCAD, objClienteCB)
                        txtCodigoCliente.Text = objCliente.Codcliente

                        sbMsgOk("Informações Salvas com sucesso!", "Sucesso")

                        sbPreencherCampos()

                        If blnCadastroRapido = True Then
                            sbSair()
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            ' A failure in either branch is rethrown with this message, keeping the original error
            ' as InnerException.
            Throw New Exception("Erro ao atualizar o cliente", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the editable controls into the current objCliente, which the caller must have set;
    ''' nothing is persisted here. Text is trimmed, combo indexes become stored codes, and check
    ''' boxes become "1"/"0" or "SIM"/"NAO". When a conditional assignment's test fails, the object
    ''' keeps its previous value.
    ''' </summary>
    Private Sub sbMontarCliente()

        Try
            objCliente.Empresa = Configuracao.Config.Empresa
            objCliente.Bairro = txtBairro.Text.Trim
            objCliente.Cxapostal = txtCaixaPostal.Text.Trim
            ' Only dashes are removed, e.g. "01234-567" becomes "01234567".
            objCliente.Cep = txtCEP.Text.Replace("-", "").Trim
            objCliente.Complemento = txtComplemento.Text.Trim
            objCliente.Ctacontab = txtContaContabil.Text.Trim
            ' Dots, slashes and dashes are stripped, e.g. "12.345.678/0001-90" becomes
            ' "12345678000190".
            objCliente.Cgccpf = txtCPFCNPJ.Text.Replace(".", "").Replace("/", "").Replace("-", "").Trim
            ' Both IIf branches yield the trimmed upper-case text, so " isento " is stored as
            ' "ISENTO" and any other entry is upper-cased too.
            objCliente.Inscestad = IIf(txtInscricaoEstadual.Text.Trim.ToUpper = "ISENTO",
                                       "ISENTO",
                                       txtInscricaoEstadual.Text.Trim.ToUpper)
            'o campo tipo inscrição vai de acordo com o select
            '1 = contribuinte ICMS
            '9 = Não contribuinte
            '2 = contribuinte isento
            If cmbTipoInscricao.SelectedIndex = 0 Then
                ' SelectedIndex 0, 1 and 2 map to "1", "9" and "2"; with no selection (-1),
                ' TipoInscricao keeps its previous value.
                objCliente.TipoInscricao = "1"
            ElseIf cmbTipoInscricao.SelectedIndex = 1 Then
                objCliente.TipoInscricao = "9"
            ElseIf cmbTipoInscricao.SelectedIndex = 2 Then
                objCliente.TipoInscricao = "2"
            End If
            ' Inscredcom receives the same text from txtInscricaoEstadual as Inscestad.
            objCliente.Inscredcom = IIf(txtInscricaoEstadual.Text.Trim.ToUpper = "ISENTO",
                                        "ISENTO",
                                        txtInscricaoEstadual.Text.Trim.ToUpper)
            objCliente.Inscmun = IIf(txtInscricaoMunincipal.Text.Trim.ToUpper = "ISENTO",
                                     "ISENTO",
                                     txtInscricaoMunincipal.Text.Trim.ToUpper)
            objCliente.Endereco = txtLogradouro.Text.Trim
            objCliente.Nacional = txtNacionalidade.Text.Trim
            objCliente.Natural = txtNaturalidade.Text.Trim
            objCliente.Nomefant = txtNomeFantasia.Text.Trim
            objCliente.Numero = txtNumero.Text.Trim
            objCliente.Profissao = txtProfissao.Text.Trim
            objCliente.Razsocial = txtRazSocial.Text.Trim
            ' The change date is refreshed on every build, using the current date and time.
            objCliente.Dtatcli = fnConverterData(Date.Now)
            ' An inclusion date already on the object is kept, and only an empty one is set to
            ' now, so saving a loaded client preserves its inclusion date.
            If objCliente.DtIncCli <> "" Then
                objCliente.DtIncCli = objCliente.DtIncCli
            Else
                objCliente.DtIncCli = fnConverterData(Date.Now)
            End If
            ' Non-numeric text leaves Codvend or Codrepcom unchanged rather than clearing it;
            ' IsNumeric tests the untrimmed text.
            If IsNumeric(txtCodVendedor.Text) Then objCliente.Codvend = txtCodVendedor.Text.Trim
            If IsNumeric(txtCodRepresentanteCom.Text) Then objCliente.Codrepcom = txtCodRepresentanteCom.Text.Trim
            objCliente.Classabc = txtClasseABC.Text.Trim
            ' Sttr and Localzona both come from chkEmZonaEspecial, so they always hold the same
            ' flag after a build.
            objCliente.Sttr = IIf(chkEmZonaEspecial.Checked, "1", "0")
            objCliente.Localzona = IIf(chkEmZonaEspecial.Checked, "1", "0")
            objCliente.Franquia = IIf(chkFranquia.Checked, "1", "0")
            objCliente.Simples = IIf(chkSuperSimples.Checked, "1", "0")
            objCliente.Clientefinal = IIf(chkConsumidorFinal.Checked, "1", "0")
            ' RetemImposto uses "SIM"/"NAO", unlike the "1"/"0" of the other flags.
            objCliente.RetemImposto = IIf(chkReterISS.Checked, "SIM", "NAO")
            objCliente.Dtnasc = fnConverterData(dtpDataNascimento.Value)
            ' Each of the four phone slots is written only when its number box is not blank; a
            ' blank box leaves that slot's type, DDI, DDD, number and extension as they were. The
            ' type text becomes a code through objNegocio.fnRetornarCodigoTipoTelefone, and dashes
            ' leave the number, e.g. "3333-4444" becomes "33334444".
            If Not String.IsNullOrEmpty(txtTelefone1.Text.Trim) Then
                objCliente.Tipo1 = objNegocio.fnRetornarCodigoTipoTelefone(cmbTipo1.Text.Trim)
                objCliente.Ddi1 = txtDDI1.Text.Trim
                objCliente.Ddd1 = txtDDD1.Text.Trim
                objCliente.Telefone1 = txtTelefone1.Text.Trim.Replace("-", "")
                objCliente.Ramal1 = txtRamal1.Text.Trim
            End If
            If Not String.IsNullOrEmpty(txtTelefone2.Text.Trim) Then
                objCliente.Tipo2 = objNegocio.fnRetornarCodigoTipoTelefone(cmbTipo2.Text.Trim)
                objCliente.Ddi2 = txtDDI2.Text.Trim
                objCliente.Ddd2 = txtDDD2.Text.Trim
                objCliente.Telefone2 = txtTelefone2.Text.Trim.Replace("-", "")
                objCliente.Ramal2 = txtRamal2.Text.Trim
            End If
            If Not String.IsNullOrEmpty(txtTelefone3.Text.Trim) Then
                objCliente.Tipo3 = objNegocio.fnRetornarCodigoTipoTelefone(cmbTipo3.Text.Trim)
                objCliente.Ddi3 = txtDDI3.Text.Trim
                objCliente.Ddd3 = txtDDD3.Text.Trim
                objCliente.Telefone3 = txtTelefone3.Text.Trim.Replace("-", "")
                objCliente.Ramal3 = txtRamal3.Text.Trim
            End If
            If Not String.IsNullOrEmpty(txtTelefone4.Text.Trim) Then
                objCliente.Tipo4 = objNegocio.fnRetornarCodigoTipoTelefone(cmbTipo4.Text.Trim)
                objCliente.Ddi4 = txtDDI4.Text.Trim
                objCliente.Ddd4 = txtDDD4.Text.Trim
                objCliente.Telefone4 = txtTelefone4.Text.Trim.Replace("-", "")
                objCliente.Ramal4 = txtRamal4.Text.Trim
            End If
            ' Atividade stores the combo's SelectedValue, while city, country and UF store the
            ' displayed text.
            If cmbAtividade.SelectedIndex >= 0 Then
                objCliente.Atividade = cmbAtividade.SelectedValue
            End If

            If cmbCidade.SelectedIndex >= 0 Then
                objCliente.Cidade = cmbCidade.Text.Trim
            End If
            If cmbEscolaridade.SelectedIndex >= 0 Then
                ' The code is the index plus one, e.g. index 2 gives 3, which sbImprimirCliente
                ' prints as "Segundo Grau Incompleto".
                objCliente.Escola = cmbEscolaridade.SelectedIndex + 1
            End If

            If cmbEstadoCivil.SelectedIndex >= 0 Then
                ' Indexes 0 to 3 become 1 to 4 and index 4 becomes 9, the codes sbImprimirCliente
                ' decodes; any other index leaves Estcivil unchanged.
                Select Case cmbEstadoCivil.SelectedIndex
                    Case 0
                        objCliente.Estcivil = 1
                    Case 1
                        objCliente.Estcivil = 2
                    Case 2
                        objCliente.Estcivil = 3
                    Case 3
                        objCliente.Estcivil = 4
                    Case 4
                        objCliente.Estcivil = 9
                End Select
            End If

            If cmbPais.SelectedIndex >= 0 Then
                objCliente.Pais = cmbPais.Text.Trim
            End If

            If cmbPessoa.SelectedIndex >= 0 Then
                ' Index 0 gives "F" and every other index "J".
                objCliente.Fisjurid = IIf(cmbPessoa.SelectedIndex = 0, "F", "J")
            End If

            If cmbSexo.SelectedIndex >= 0 Then
                ' Index 0 gives "M" and every other index "F".
                objCliente.Sexo = IIf(cmbSexo.SelectedIndex = 0, "M", "F")
            End If

            If cmbSituacao.SelectedIndex >= 0 Then
                ' The index is stored directly as the code, 0, 1 or 2, which sbImprimirCliente
                ' prints as OK, Com Restrição or Cancelado.
                objCliente.Sitcli = cmbSituacao.SelectedIndex
            End If

            If cmbUF.SelectedIndex >= 0 Then
                objCliente.Uf = cmbUF.Text.Trim
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao tentar montar o cliente", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the company's first client through objNegocio and redisplays it, unless
    ''' blnCadastroRapido is True; intIndiceCliente is not changed here.
    ''' </summary>
    Private Sub sbPrimeiroRegistro()
        Try

            If blnCadastroRapido = False Then
                objCliente = objNegocio.fnConsultaPrimeiroRegistro(Configuracao.Config.Empresa)
                sbLimparObjetos()
                sbLimparCampos()
                sbPreencherCampos()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o primeiro cliente", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Moves to the next client whose Sitcli is "0" or "1", skipping any other situation such as
    ''' "2", by asking objNegocio again for the record after the last code seen.
    ''' </summary>
    Private Sub sbProximoRegistro()
        Try
            If blnCadastroRapido = False Then

                Dim intCliente As Integer = objCliente.Codcliente
                Dim objClienteTemp As basCliente = objNegocio.fnConsultaProximoRegistro(Configuracao.Config.Empresa, objCliente.Codcliente)

                ' The loop stops when a query returns the code it was asked from, which is taken
                ' as no further record, or a client with an accepted situation. For example, from
                ' 10, if 11 is "2" and 12 is "0", it asks from 11, receives 12 and stops.
                Do Until objClienteTemp.Codcliente = intCliente Or (objClienteTemp.Sitcli = "0" Or objClienteTemp.Sitcli = "1")
                    intCliente = objClienteTemp.Codcliente
                    objClienteTemp = objNegocio.fnConsultaProximoRegistro(Configuracao.Config.Empresa, intCliente)
                Loop
                ' Differing codes mean an accepted client was found, e.g. 11 against 12, so
                ' objCliente becomes client 12; a walk ending on equal codes leaves objCliente on
                ' the current client.
                If intCliente <> objClienteTemp.Codcliente Then
                    objCliente = objClienteTemp
                End If
                sbLimparObjetos()
                sbLimparCampos()
                ' After the redisplay, intIndiceCliente is increased by one on every call, even
                ' when objCliente did not change.
                sbPreencherCampos()

                'Incrementa o indice do cliente
                intIndiceCliente += 1

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o próximo cliente", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors sbProximoRegistro backwards through fnConsultaRegistroAnterior. Clients with a
    ''' situation other than "0" or "1" are skipped, reaching the start leaves objCliente unchanged,
    ''' and intIndiceCliente drops by one on every call.
    ''' </summary>
    Private Sub sbRegistroAnterior()
        Try
            If blnCadastroRapido = False Then

                Dim intCliente As Integer = objCliente.Codcliente
                Dim objClienteTemp As basCliente = objNegocio.fnConsultaRegistroAnterior(Configuracao.Config.Empresa, objCliente.Codcliente)

                ' For example, from 10, if 9 is "2" and 8 is "1", the loop asks from 9, receives 8
                ' and stops, and objCliente becomes client 8.
                Do Until objClienteTemp.Codcliente = intCliente Or (objClienteTemp.Sitcli = "0" Or objClienteTemp.Sitcli = "1")
                    intCliente = objClienteTemp.Codcliente
                    objClienteTemp = objNegocio.fnConsultaRegistroAnterior(Configuracao.Config.Empresa, intCliente)
                Loop
                If intCliente <> objClienteTemp.Codcliente Then
                    objCliente = objClienteTemp
                End If

                sbLimparObjetos()
                sbLimparCampos()
                sbPreencherCampos()

                'Decrementa o indice do cliente
                intIndiceCliente -= 1

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o cliente anterior", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the company's last client and redisplays it, unless blnCadastroRapido is True.
    ''' </summary>
    Private Sub sbUltimoRegistro()
        Try

            If blnCadastroRapido = False Then
                objCliente = objNegocio.fnConsultaUltimoRegistro(Configuracao.Config.Empresa)
                sbLimparObjetos()
                sbLimparCampos()
                sbPreencherCampos()
                ' The index points at the last position of objClientes, e.g. 25 entries give 24.
                intIndiceCliente = objClientes.Count - 1
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao tentar carregar o último cliente", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletion is logical: with the "EXC" permission Sitcli becomes "2" and STATUSCALCES
    ''' "PENDENTE", and only objCliente is persisted, without the cobrança or complemento objects.
    ''' The navigation methods then skip this client.
    ''' </summary>
    Private Sub sbExcluirCliente()
        Try
            If fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "PJOLECLI", "EXC") Then
                objCliente.Sitcli = "2"
                objCliente.STATUSCALCES = "PENDENTE"
                objNegocio.sbPersistir(objCliente)
                sbMsgOk("Cliente excluido com sucesso!", "Exclusão realizada")
                ' Index 2 is the combo entry for code 2, so the screen matches the stored state
                ' without reloading.
                cmbSituacao.SelectedIndex = 2
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao tentar excluir o cliente", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a basRelatorioDeCliente from objCliente, turning stored codes back into text in
    ''' reverse of sbMontarCliente, then prints it with or without preview. It reads objCliente, not
    ''' the controls, so edits not yet copied in by sbMontarCliente do not appear.
    ''' </summary>
    Private Sub sbImprimirCliente()
        Try
            Dim objImpressao As New negRelatorioRelatorioDeCliente
            Dim objDados As New basRelatorioDeCliente
            'Montagem do cabeçalho
            Dim objEmpresa As sa_cad_Empresa.basEmpresa
            Dim objNegEmpresa As New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            ' The header shows the company code, " - ", then the company's trimmed Razsocial.
            objEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            objDados.Dados.Empresa = Configuracao.Config.Empresa & " - " & objEmpresa.Razsocial.Trim
            objDados.Dados.Data = fnFormatarData(Now)
            objDados.Dados.Hora = fnFormatarHora(Now)
            objDados.Dados.Pagina = "001"
            objDados.Dados.Codigo = objCliente.Codcliente
            objDados.Dados.RazaoSocial = objCliente.Razsocial.Trim
            objDados.Dados.NomeFantasia = objCliente.Nomefant.Trim
            objDados.Dados.InscricaoEstadual = objCliente.Inscestad.Trim
            objDados.Dados.InscricaoEstadualReduzida = objCliente.Inscredcom.Trim
            objDados.Dados.CNAE = ""
            objDados.Dados.CNPJ = objCliente.Cgccpf.Trim
            ' Both "17530101" and an empty value print as a blank birth date; any other value goes
            ' through fnFormatarData.
            If objCliente.Dtnasc.Trim = "17530101" Or objCliente.Dtnasc.Trim = "" Then
                objDados.Dados.DanaNascimento = ""
            Else
                objDados.Dados.DanaNascimento = fnFormatarData(objCliente.Dtnasc).Trim
            End If
            If objCliente.Sexo.Trim = "M" Then
                objDados.Dados.Sexo = "MASCULINO"
            ElseIf objCliente.Sexo.Trim = "F" Then
                objDados.Dados.Sexo = "FEMININO"
            Else
                objDados.Dados.Sexo = ""
            End If
            ' In this and the next two Select blocks, codes outside the listed cases leave the
            ' report field unassigned.
            Select Case objCliente.Estcivil
                Case "1"
                    objDados.Dados.EstadoCivil = "Solteiro"
                Case "2"
                    objDados.Dados.EstadoCivil = "Casado"
                Case "3"
                    objDados.Dados.EstadoCivil = "Divorciado"
                Case "4"
                    objDados.Dados.EstadoCivil = "Viúvo"
                Case "9"
                    objDados.Dados.EstadoCivil = "Outros"
            End Select
            Select Case objCliente.Escola
                Case "1"
                    objDados.Dados.Escolaridade = "Primeiro Grau Incompleto"
                Case "2"
                    objDados.Dados.Escolaridade = "Primeiro Grau Completo"
                Case "3"
                    objDados.Dados.Escolaridade = "Segundo Grau Incompleto"
                Case "4"
                    objDados.Dados.Escolaridade = "Segundo Grau Completo"
                Case "5"
                    objDados.Dados.Escolaridade = "Superior Incompleto"
                Case "6"
                    objDados.Dados.Escolaridade = "Superior Completo"
            End Select
            Select Case objCliente.Sitcli
                Case "0"
                    objDados.Dados.Situacao = "OK"
                Case "1"
                    objDados.Dados.Situacao = "Com Restrição"
                Case "2"
                    objDados.Dados.Situacao = "Cancelado"
            End Select
            objDados.Dados.Endereco = objCliente.Endereco.Trim
            ' Number and complement are appended only when present, e.g. "Rua A", "10" and "Sala
            ' 2" give "Rua A, 10, Sala 2".
            If Not String.IsNullOrEmpty(objCliente.Numero.Trim) Then objDados.Dados.Endereco += ", " & objCliente.Numero.Trim
            If Not String.IsNullOrEmpty(objCliente.Complemento.Trim) Then objDados.Dados.Endereco += ", " & objCliente.Complemento.Trim
            ' Combined as "Bairro, Cidade - UF", e.g. "Centro, Campinas - SP".
            objDados.Dados.Cidade = objCliente.Bairro.Trim & ", " & objCliente.Cidade.Trim & " - " & objCliente.Uf.Trim
            objDados.Dados.CEP = objCliente.Cep.Trim
            ' With a DDD the phone prints as "(11) 33334444", and without one the bare number is
            ' printed; the same rule applies to all four phones.
            If String.IsNullOrEmpty(objCliente.Ddd1.Trim) Then
                objDados.Dados.Telefone1 = objCliente.Telefone1.Trim
            Else
                objDados.Dados.Telefone1 = "(" & objCliente.Ddd1.Trim & ") " & objCliente.Telefone1.Trim
            End If

            If String.IsNullOrEmpty(objCliente.Ddd2.Trim) Then
                objDados.Dados.Telefone2 = objCliente.Telefone2.Trim
            Else
                objDados.Dados.Telefone2 = "(" & objCliente.Ddd2.Trim & ") " & objCliente.Telefone2.Trim
            End If

            If String.IsNullOrEmpty(objCliente.Ddd3.Trim) Then
                objDados.Dados.Telefone3 = objCliente.Telefone3.Trim
            Else
                objDados.Dados.Telefone3 = "(" & objCliente.Ddd3.Trim & ") " & objCliente.Telefone3.Trim
            End If

            If String.IsNullOrEmpty(objCliente.Ddd4.Trim) Then
                objDados.Dados.Telefone4 = objCliente.Telefone4.Trim
            Else
                objDados.Dados.Telefone4 = "(" & objCliente.Ddd4.Trim & ") " & objCliente.Telefone4.Trim
            End If

            objDados.Dados.Email1 = ""
            objDados.Dados.Email2 = ""
            objDados.Dados.Email3 = ""
            objDados.Dados.Site = ""
            If objCliente.Simples.Trim = "1" Then
                objDados.Dados.Simples = "SIM"
            Else
                objDados.Dados.Simples = "NÃO"
            End If
            ' The "1"/"0" strings written by sbMontarCliente are compared with the number 1;
            ' ZonaFranca comes from Localzona, which holds the same flag as Sttr.
            If objCliente.Sttr = 1 Then
                objDados.Dados.EmZonaEspecial = "SIM"
            Else
                objDados.Dados.EmZonaEspecial = "NÃO"
            End If
            If objCliente.Franquia = 1 Then
                objDados.Dados.Franquia = "SIM"
            Else
                objDados.Dados.Franquia = "NÃO"
            End If
            If objCliente.Localzona = 1 Then
                objDados.Dados.ZonaFranca = "SIM"
            Else
                objDados.Dados.ZonaFranca = "NÃO"
            End If
            Try
                ' Yes shows a preview, and any other answer prints directly.
                If sbMsgSimNao("Você deseja pré-visualizar a impressão?", "Atenção") = MsgBoxResult.Yes Then
                    objImpressao.sbImprimir(objDados, True)
                Else
                    objImpressao.sbImprimir(objDados, False)
                End If
            Catch ex As Exception
                ' Only an exception whose trimmed message is exactly "Impressão Cancelada." is
                ' swallowed as a user cancel; any other is rethrown and then wrapped by the outer
                ' handler.
                If Not ex.Message.Trim = "Impressão Cancelada." Then
                    Throw ex
                End If
            End Try
        Catch ex As Exception
            Throw New Exception("Erro ao tentar imprimir o cliente", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the cobrança dialog for the current client. When no record is held, it first loads one
    ''' by code for a client with Codcliente &gt; 0, or creates an empty basClienteCB when there is
    ''' no code or no row. The dialog's ClienteCB replaces objClienteCB, so its changes are
    ''' persisted only by a later sbSalvarCliente.
    ''' </summary>
    Private Sub sbChamaTelaCobranca()
        Try

            If objClienteCB Is Nothing Then

                If objCliente.Codcliente > 0 Then
                    objClienteCB = objNegocioCB.fnConsulta01(Configuracao.Config.Empresa, objCliente.Codcliente).FirstOrDefault
                End If
                If objClienteCB Is Nothing Then
                    objClienteCB = New basClienteCB
                End If
            End If

            Dim telaCobranca As New frmCobranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objCliente, objClienteCB)
            telaCobranca.ShowDialog()
            ' ClienteCB is read after the modal dialog closes and before it is disposed.
            objClienteCB = telaCobranca.ClienteCB
            telaCobranca.Close()
            telaCobranca.Dispose()
            telaCobranca = Nothing
        Catch ex As Exception
            Throw New Exception("Erro ao tentar chamar a tela de cobrança " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the duplicatas dialog modally for the current client; nothing is read back and no form
    ''' state changes.
    ''' </summary>
    Private Sub sbChamaTelaDuplicatas()
        Try
            Dim telaDup As New frmDuplicatas(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objCliente)
            telaDup.ShowDialog()
            telaDup.Close()
            telaDup.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao tentar chamar a tela de duplicatas " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as sbChamaTelaCobranca for the complemento record: loaded by code
    ''' through objNegocioCAD when missing, created empty otherwise, then replaced by the dialog's
    ''' ClienteCAD. sbSalvarCliente later sets its Empresa and Codigo from the client before
    ''' persisting it.
    ''' </summary>
    Private Sub sbChamaTelaComplemento()
        Try

            If objClienteCAD Is Nothing Then

                If objCliente.Codcliente > 0 Then
                    objClienteCAD = objNegocioCAD.fnConsulta01(Configuracao.Config.Empresa, 1, objCliente.Codcliente).FirstOrDefault
                End If
                If objClienteCAD Is Nothing Then
                    objClienteCAD = New basCAD
                End If
            End If

            Dim telaComplemento As New frmComplemento(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objCliente, objClienteCAD)
            telaComplemento.ShowDialog()
            objClienteCAD = telaComplemento.ClienteCAD
            telaComplemento.Close()
            telaComplemento.Dispose()
            telaComplemento = Nothing
        Catch ex As Exception
            Throw New Exception("Erro ao tentar chamar a tela de cobrança " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the observation text modally, and only an OK result copies it into objCliente.Obs and
    ''' the tooltip of btnObservacao, so cancelling leaves both untouched. sbMontarCliente never
    ''' writes Obs, so the next save carries the new text.
    ''' </summary>
    Private Sub sbChamaTelaObservacao()
        Try
            Dim telaObs As New frmObservacoes(objCliente.Obs)
            telaObs.ShowDialog()
            If telaObs.DialogResult = DialogResult.OK Then
                objCliente.Obs = telaObs.Observacoes
                ToolTip1.SetToolTip(btnObservacao, objCliente.Obs.Trim)
            End If
            telaObs.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao chamar tela de observação.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves first so the contacts component receives the current code and Razsocial, then calls
    ''' Zprocessa on the COM object "zolecon.contato". When permission or validation stops the save,
    ''' execution still continues to Zprocessa with whatever code objCliente holds.
    ''' </summary>
    Private Sub sbChamarTelaContatos()
        Try
            sbSalvarCliente()
            ' CreateObject binds late, so Zprocessa and its arguments are resolved only at run
            ' time, and a failure there is wrapped by the handler below.
            Dim contato As Object = CreateObject("zolecon.contato")
            ' The company is passed as Short and the client code as a string.
            contato.Zprocessa(CShort(Configuracao.Config.Empresa), Configuracao.Config.Usuario.Trim, "", "1", CStr(objCliente.Codcliente), objCliente.Razsocial, CShort(0), "")
        Catch ex As Exception
            Throw New Exception("Erro ao chamar tela de contatos.", ex)
        End Try
    End Sub
End Class
