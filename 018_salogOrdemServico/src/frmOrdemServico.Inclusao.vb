' Partial code of the service order form that fills client, technician and attendant fields and
' creates a new service order. Client and vendor data come either from a typed code (sbConsulta*
' methods) or from a selection screen (sbCarrega* methods), and the results are written into the
' form's text boxes. fnIncluirOS then reads those boxes and combos into the form-level
' objOrdemServico and a single item. It validates them with the two-argument sbValidaCampos and,
' only if that passes, inserts through objNegocio. After a successful insert, the form switches
' strModo to "ALTERAR", enables printing and editing, and reloads the screen.
Imports sa_cad_Cliente
Imports sa_cad_Vendedor
Imports sa_cad_Produto
Imports sa_cad_Empresa
Imports sa_est_Estoque
Imports Impressao
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao

Partial Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the client whose code is in txtCodigoCliente. The method takes the element at index
    ''' 0 of what fnConsultaCodigo returns and wraps it in a new basCliente. Any exception from the
    ''' lookup or the field formatting is rethrown to the caller unchanged.
    ''' </summary>
    Public Sub sbConsultaCliente()
        Try

            ' The test is not trimmed, so a code of only spaces is sent to the lookup rather than
            ' clearing the fields.
            If txtCodigoCliente.Text <> "" Then
                Dim objCliente As basCliente
                Dim objNegocio As New negCliente(Config.Empresa, Config.Usuario)
                objCliente = New basCliente(objNegocio.fnConsultaCodigo(Config.Empresa, txtCodigoCliente.Text)(0))
                If Not objCliente Is Nothing Then
                    txtCodigoCliente.Text = objCliente.Codcliente
                    txtNome.Text = (objCliente.Razsocial)


                    Try
                        ' When fnFormataCPFouCNPJ throws, the raw document number is shown
                        ' instead, so a malformed CPF/CNPJ never stops the lookup.
                        txtCNPJCPF.Text = fnFormataCPFouCNPJ(objCliente.Cgccpf)
                    Catch ex As Exception
                        txtCNPJCPF.Text = (objCliente.Cgccpf)
                    End Try


                    ' Every part is trimmed. For example, Endereco "Rua A", Numero "10", empty
                    ' Complemento, Bairro "Centro", Cidade "X" and Uf "SP" give "Rua A, 10  -
                    ' Centro - X/SP CEP:" followed by the CEP, with a double space where the
                    ' complement would be. A Nothing part makes Trim throw.
                    Dim strEndereco As String = objCliente.Endereco.Trim & ", " & objCliente.Numero.Trim & " " & objCliente.Complemento.Trim & " - " &
                           objCliente.Bairro.Trim & " - " & objCliente.Cidade.Trim & "/" & objCliente.Uf.Trim & " " & "CEP:" & objCliente.Cep.Trim
                    txtEndereco.Text = (strEndereco)

                    ' Phone slots 1 to 4 are read in order. Type "0" fills the first phone set and
                    ' type "5" fills the second. A later slot of the same type overwrites an
                    ' earlier one, and other types are ignored. Both sets are cleared first, so a
                    ' set that no slot matches stays empty.
                    txtDDD1.Text = ""
                    txtTelefone1.Text = ""
                    txtRamal1.Text = ""
                    txtDDD2.Text = ""
                    txtTelefone2.Text = ""
                    txtRamal2.Text = ""
                    If objCliente.Tipo1 = "0" Then
                        txtDDD1.Text = (objCliente.Ddd1)
                        txtTelefone1.Text = (objCliente.Telefone1)
                        txtRamal1.Text = (objCliente.Ramal1)

                    ElseIf objCliente.Tipo1 = "5" Then
                        txtDDD2.Text = (objCliente.Ddd1)
                        txtTelefone2.Text = (objCliente.Telefone1)
                        txtRamal2.Text = (objCliente.Ramal1)

                    End If

                    If objCliente.Tipo2 = "0" Then
                        txtDDD1.Text = (objCliente.Ddd2)
                        txtTelefone1.Text = (objCliente.Telefone2)
                        txtRamal1.Text = (objCliente.Ramal2)

                    ElseIf objCliente.Tipo2 = "5" Then
                        txtDDD2.Text = (objCliente.Ddd2)
                        txtTelefone2.Text = (objCliente.Telefone2)
                        txtRamal2.Text = (objCliente.Ramal2)

                    End If

                    If objCliente.Tipo3 = "0" Then
                        txtDDD1.Text = (objCliente.Ddd3)
                        txtTelefone1.Text = (objCliente.Telefone3)
                        txtRamal1.Text = (objCliente.Ramal3)

                    ElseIf objCliente.Tipo3 = "5" Then
                        txtDDD2.Text = (objCliente.Ddd3)
                        txtTelefone2.Text = (objCliente.Telefone3)
                        txtRamal2.Text = (objCliente.Ramal3)

                    End If

                    If objCliente.Tipo4 = "0" Then
                        txtDDD1.Text = (objCliente.Ddd4)
                        txtTelefone1.Text = (objCliente.Telefone4)
                        txtRamal1.Text = (objCliente.Ramal4)

                    ElseIf objCliente.Tipo4 = "5" Then
                        txtDDD2.Text = (objCliente.Ddd4)
                        txtTelefone2.Text = (objCliente.Telefone4)
                        txtRamal2.Text = (objCliente.Ramal4)

                    End If
                End If
            Else
                ' An empty code clears the whole client block, including both phone sets, so stale
                ' data from a previous client is not left on screen.
                txtCodigoCliente.Text = ""
                txtNome.Text = ""
                txtCNPJCPF.Text = ""
                txtEndereco.Text = ""
                txtDDD1.Text = ""
                txtTelefone1.Text = ""
                txtRamal1.Text = ""
                txtDDD2.Text = ""
                txtTelefone2.Text = ""
                txtRamal2.Text = ""
            End If

        Catch f As Exception
            Throw

        End Try
    End Sub
    ''' <summary>
    ''' Opens the client selection screen and keeps the chosen client in the form-level objCliente.
    ''' When it returns Nothing, every field keeps its current text.
    ''' </summary>
    Public Sub sbCarregarCliente()
        Try

            ' objCliente here is the form field, so the chosen client stays available to other
            ' form code after this method returns.
            objCliente = negCliente.fnChamarTelaCaptura()

            If Not objCliente Is Nothing Then

                txtCodigoCliente.Text = objCliente.Codcliente

                txtNome.Text = (objCliente.Razsocial)

                Try
                    txtCNPJCPF.Text = fnFormataCPFouCNPJ(objCliente.Cgccpf)
                Catch ex As Exception
                    txtCNPJCPF.Text = (objCliente.Cgccpf)
                End Try


                ' Same address layout as in sbConsultaCliente, with each part trimmed and joined
                ' by the same separators.
                Dim strEndereco As String = objCliente.Endereco.Trim & ", " & objCliente.Numero.Trim & " " & objCliente.Complemento.Trim & " - " &
                       objCliente.Bairro.Trim & " - " & objCliente.Cidade.Trim & "/" & objCliente.Uf.Trim & " " & "CEP:" & objCliente.Cep.Trim

                txtEndereco.Text = (strEndereco)

                ' Phone slots follow the same rule as in sbConsultaCliente: type "0" goes to set
                ' 1, type "5" to set 2, and a later slot wins. These boxes are not cleared first,
                ' so a set that no slot of the new client matches keeps the previous text.
                If objCliente.Tipo1 = "0" Then
                    txtDDD1.Text = (objCliente.Ddd1)
                    txtTelefone1.Text = (objCliente.Telefone1)
                    txtRamal1.Text = (objCliente.Ramal1)

                ElseIf objCliente.Tipo1 = "5" Then
                    txtDDD2.Text = (objCliente.Ddd1)
                    txtTelefone2.Text = (objCliente.Telefone1)
                    txtRamal2.Text = (objCliente.Ramal1)

                End If

                If objCliente.Tipo2 = "0" Then
                    txtDDD1.Text = (objCliente.Ddd2)
                    txtTelefone1.Text = (objCliente.Telefone2)
                    txtRamal1.Text = (objCliente.Ramal2)

                ElseIf objCliente.Tipo2 = "5" Then
                    txtDDD2.Text = (objCliente.Ddd2)
                    txtTelefone2.Text = (objCliente.Telefone2)
                    txtRamal2.Text = (objCliente.Ramal2)

                End If

                If objCliente.Tipo3 = "0" Then
                    txtDDD1.Text = (objCliente.Ddd3)
                    txtTelefone1.Text = (objCliente.Telefone3)
                    txtRamal1.Text = (objCliente.Ramal3)

                ElseIf objCliente.Tipo3 = "5" Then
                    txtDDD2.Text = (objCliente.Ddd3)
                    txtTelefone2.Text = (objCliente.Telefone3)
                    txtRamal2.Text = (objCliente.Ramal3)

                End If

                If objCliente.Tipo4 = "0" Then
                    txtDDD1.Text = (objCliente.Ddd4)
                    txtTelefone1.Text = (objCliente.Telefone4)
                    txtRamal1.Text = (objCliente.Ramal4)

                ElseIf objCliente.Tipo4 = "5" Then
                    txtDDD2.Text = (objCliente.Ddd4)
                    txtTelefone2.Text = (objCliente.Telefone4)
                    txtRamal2.Text = (objCliente.Ramal4)

                End If
            End If

        Catch f As Exception
            Throw

        End Try
    End Sub


    ''' <summary>
    ''' Resolves the technician code typed in txtVendedor against the vendor register. An unknown
    ''' code shows a warning and clears both boxes. A blank code clears them silently.
    ''' </summary>
    Public Sub sbConsultaVendedor()
        Try

            If txtVendedor.Text.Trim <> "" Then
                ' CInt throws on non-numeric text, and that error is rethrown. FirstOrDefault
                ' yields Nothing when no vendor matches, which leads to the warning branch. This
                ' local objVendedor is separate from the form-level one used by sbCarregaVendedor.
                Dim objVendedor As basVendedor = New negVendedor(Config.Empresa, Config.Usuario).fnConsulta01(Config.Empresa,
            CInt(txtVendedor.Text)).FirstOrDefault

                If Not objVendedor Is Nothing Then
                    ' The code box is rewritten with the stored code, so a value typed with spaces
                    ' is replaced by the register's form.
                    txtVendedor.Text = objVendedor.Codvend
                    txtNomeVendedor.Text = objVendedor.Nome
                Else
                    Call sbMsgOk("Técnico não encontrado", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                    txtVendedor.Text = ""
                    txtNomeVendedor.Text = ""
                End If
            Else
                txtVendedor.Text = ""
                txtNomeVendedor.Text = ""
            End If
        Catch f As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Opens the vendor selection screen and copies the chosen code and name into the technician
    ''' boxes. Cancelling, which returns Nothing, leaves them unchanged.
    ''' </summary>
    Public Sub sbCarregaVendedor()
        Try

            objVendedor = negVendedor.fnChamaTelaConsulta(Config.Empresa, Config.Usuario, True)

            If Not objVendedor Is Nothing Then
                txtVendedor.Text = (objVendedor.Codvend)
                txtNomeVendedor.Text = (objVendedor.Nome)
            End If

        Catch f As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as sbConsultaVendedor, against the same vendor register, but it fills the
    ''' attendant boxes and uses the attendant warning text.
    ''' </summary>
    Public Sub sbConsultaAtendente()
        Try

            If txtAtendente.Text.Trim <> "" Then
                Dim objVendedor As basVendedor = New negVendedor(Config.Empresa, Config.Usuario).fnConsulta01(Config.Empresa,
            CInt(txtAtendente.Text)).FirstOrDefault

                If Not objVendedor Is Nothing Then
                    txtAtendente.Text = objVendedor.Codvend
                    txtNomeAtendente.Text = objVendedor.Nome
                Else
                    Call sbMsgOk("Atendente não encontrado", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                    txtAtendente.Text = ""
                    txtNomeAtendente.Text = ""
                End If
            Else
                txtAtendente.Text = ""
                txtNomeAtendente.Text = ""
            End If
        Catch f As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same selection screen and the same form-level objVendedor as sbCarregaVendedor, so
    ''' picking an attendant replaces whatever technician object that field held.
    ''' </summary>
    Public Sub sbCarregaAtendente()
        Try

            objVendedor = negVendedor.fnChamaTelaConsulta(Config.Empresa, Config.Usuario, True)

            If Not objVendedor Is Nothing Then
                txtAtendente.Text = (objVendedor.Codvend)
                txtNomeAtendente.Text = (objVendedor.Nome)
            End If

        Catch f As Exception
            Throw

        End Try
    End Sub
    ''' <summary>
    ''' Validates a new order and its item. Checks run in a fixed order: return OS, client,
    ''' attendant, seal, serial, description, problem, material. Only the first failure is reported,
    ''' by focusing a control and showing a message. Any exception makes the result False with no
    ''' message.
    ''' </summary>
    Public Function sbValidaCampos(ByVal p_objOrdemServico As basordemServico,
                                   ByVal p_objItem As basordemServicoItm) As Boolean
        Try
            ' In workshop mode the combos are changed on the form itself before checking, so the
            ' seal and serial checks below pass even when those numbers are empty.
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                cmbLacre.SelectedItem = "SEM LACRE"
                cmbSerie.SelectedItem = "SEM SERIE"
            End If
            ' Assigning to the function name sets the return value. VB names are case-insensitive,
            ' so Sbvalidacampos is this function's own result.
            Sbvalidacampos = True

            If cmbRetorno.SelectedItem = "SIM" And txtRetorno.Text = "" Then
                txtRetorno.Focus()
                Call sbMsgOk("Favor preencher O.S de Retorno.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                Sbvalidacampos = False
            ElseIf p_objOrdemServico.Codcli = 0 Then
                txtCodigoCliente.Focus()
                Call sbMsgOk("Favor preencher o cliente.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                Sbvalidacampos = False
            ElseIf p_objOrdemServico.CodAtendente = 0 Then
                txtAtendente.Focus()
                Call sbMsgOk("Favor preencher o Atendente.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                Sbvalidacampos = False
            ElseIf p_objItem.NumeroLacre.Trim = "" And cmbLacre.SelectedItem.ToString <> "SEM LACRE" Then
                Sbvalidacampos = False
                txtNLacre.Focus()
                Call sbMsgOk("Favor preencher o número do lacre do produto.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
            ElseIf p_objItem.Numeroserie.Trim = "" And cmbSerie.SelectedItem.ToString <> "SEM SERIE" Then
                Sbvalidacampos = False
                txtNSerie.Focus()
                Call sbMsgOk("Favor preencher o número de série do produto.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
            ElseIf p_objItem.Descricao.Trim = "" Then
                Sbvalidacampos = False
                txtDescricao.Focus()
                Call sbMsgOk("Favor preencher a descrição.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
            ElseIf p_objOrdemServico.Problema.Trim = "" Then
                Sbvalidacampos = False
                Call sbMsgOk("Favor preencher o problema apresentado.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                txtExtra.Focus()
            ElseIf p_objOrdemServico.Material.Trim = "" Then
                Sbvalidacampos = False
                Call sbMsgOk("Favor preencher o material deixado", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                sbChamaTelaInformacao("problema")
            End If
        Catch f As Exception
            Sbvalidacampos = False
        End Try

    End Function
    ''' <summary>
    ''' Shorter validation with only the return OS, client, problem and material checks; it has no
    ''' attendant or item checks. The problem and material failures swap their follow-ups compared
    ''' with the two-argument version. Here an empty problem opens the information screen, while an
    ''' empty material focuses txtExtra.
    ''' </summary>
    Public Function sbValidaCampos(ByVal p_objOrdemServico As basordemServico) As Boolean
        Try
            Sbvalidacampos = True

            ' The retorno check uses index 1, not the "SIM" text. Once the return OS number is
            ' filled, the remaining checks in the ElseIf chain still run.
            If cmbRetorno.SelectedIndex = 1 And txtRetorno.Text = "" Then
                If txtRetorno.Text = "" Then
                    txtRetorno.Focus()
                    Call sbMsgOk("Favor preencher O.S de Retorno.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                    Sbvalidacampos = False
                End If
            ElseIf p_objOrdemServico.Codcli = 0 Then
                txtCodigoCliente.Focus()
                Call sbMsgOk("Favor preencher o cliente.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                Sbvalidacampos = False
            ElseIf p_objOrdemServico.Problema.Trim = "" Then
                Sbvalidacampos = False
                Call sbMsgOk("Favor preencher o problema apresentado.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                sbChamaTelaInformacao("problema")
            ElseIf p_objOrdemServico.Material.Trim = "" Then
                Sbvalidacampos = False
                Call sbMsgOk("Favor preencher o material", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                txtExtra.Focus()

            End If
        Catch f As Exception
            Sbvalidacampos = False
        End Try

    End Function

    ''' <summary>
    ''' Builds one service order with a single item from the form controls. It validates them and
    ''' inserts them, and on success switches the form into edit mode. Exceptions from parsing or
    ''' from the insert are rethrown.
    ''' </summary>
    Public Sub fnIncluirOS()
        Try

            Dim p_objItem As New basordemServicoItm

            ' The cleaned text is written back into the box, so the screen shows exactly what will
            ' be stored. The same is done for serial and seal.
            p_objItem.Descricao = fnLimpaCaracteresXML(txtDescricao.Text)
            txtDescricao.Text = p_objItem.Descricao

            p_objItem.Numeroserie = fnLimpaCaracteresXML(txtNSerie.Text)
            txtNSerie.Text = p_objItem.Numeroserie
            p_objItem.NumeroLacre = fnLimpaCaracteresXML(txtNLacre.Text)
            txtNLacre.Text = p_objItem.NumeroLacre
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                p_objItem.Situacaolacre = "SEM LACRE"
            Else
                p_objItem.Situacaolacre = cmbLacre.SelectedItem.ToString
            End If
            ' In workshop mode the serial situation is forced here as well, matching the value
            ' sbValidaCampos sets on the combo.
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                p_objItem.Situacaoserie = "SEM SERIE"
            Else
                p_objItem.Situacaoserie = cmbSerie.SelectedItem.ToString
            End If


            sbVerificaData()

            ' The cost center is read only when workshop mode and the integration setting are both
            ' "SIM". Convert.ToInt32 throws on empty or non-numeric text.
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" And Config.IN_ElroroIntegrado = "SIM" Then

                objOrdemServico.CCusto = Convert.ToInt32(txtCCusto.Text)

            End If

            objOrdemServico.Dtabertura = fnConverterData(dtpDataCriacao.Value)
            ' The insertion date is stored as eight digits: year, then month, then day.
            objOrdemServico.Dtinc = Format(Now, "yyyyMMdd")
            ' "HH" is the 24-hour hour, so 3:04:05 PM is stored as 150405.
            objOrdemServico.Hrinc = Format(Now, "HHmmss")
            objOrdemServico.Empresa = Config.Empresa
            objOrdemServico.Retorno = cmbRetorno.SelectedItem.ToString
            objOrdemServico.Status = cmbStatus.SelectedItem.ToString
            objOrdemServico.Categoria = cmbCategoria.SelectedItem.ToString
            objOrdemServico.Observacao = txtObservacao.Text.Trim
            objOrdemServico.Problema = fnLimpaCaracteresXML(txtExtra.Text)
            txtExtra.Text = objOrdemServico.Problema
            objOrdemServico.OsRef = txtRetorno.Text
            objOrdemServico.Problema = fnLimpaCaracteresXML(objOrdemServico.Problema)

            ' The delivery forecast is set only for a positive numeric value. For example, "3"
            ' stores 3, while "0", "" or "abc" leave the previous PrevisaoEntrega in place.
            If IsNumeric(txtPrevisao.Text) = True Then
                If CInt(txtPrevisao.Text) > 0 Then
                    objOrdemServico.PrevisaoEntrega = CInt(txtPrevisao.Text)
                End If
            End If
            ' Int32.Parse throws on non-numeric codes. An empty code becomes 0, which the
            ' validation then rejects for the client and the attendant. The technician may stay 0.
            If txtCodigoCliente.Text <> "" Then
                objOrdemServico.Codcli = Int32.Parse(txtCodigoCliente.Text)
            Else
                objOrdemServico.Codcli = 0
            End If

            If txtAtendente.Text <> "" Then
                objOrdemServico.CodAtendente = Int32.Parse(txtAtendente.Text)
            Else
                objOrdemServico.CodAtendente = 0
            End If
            If txtVendedor.Text <> "" Then
                objOrdemServico.CodVendedor = Int32.Parse(txtVendedor.Text)
            Else
                objOrdemServico.CodVendedor = 0
            End If

            objOrdemServico.Observacao = txtObservacao.Text.Trim
            ' Commerce and service order references start at zero for a new order.
            objOrdemServico.NumPedComercio = 0
            objOrdemServico.NumPedServico = 0
            objOrdemServico.SeqDocComercio = 0
            objOrdemServico.SeqDocServico = 0

            ' The list is cleared first, so each insertion sends exactly one item, even if an
            ' earlier attempt left one in it.
            objOrdemServicoItm.Clear()
            objOrdemServicoItm.Add(New basordemServicoItmResumo(p_objItem))

            ' Validation runs only after objOrdemServico is filled. On failure nothing is inserted
            ' and strModo is left as it was, but the object keeps the values assigned above.
            If sbValidaCampos(objOrdemServico, p_objItem) = True Then
                ' fnInserir returns the new order's id as text. CInt parses it, so a non-numeric
                ' id would throw and be rethrown.
                strIdOrdem = objNegocio.fnInserir(objOrdemServico, objOrdemServicoItm)
                objOrdemServicoCompleta.Idordemservico = CInt(strIdOrdem)
                ' From here on the form works on the saved order. The print and edit buttons and
                ' menus are enabled only after a successful insert.
                strModo = "ALTERAR"
                btnImpressao.Enabled = True
                mnuImprimeEntrada.Enabled = True
                btnImpressaoSaida.Enabled = True
                mnuImprimeSaida.Enabled = True
                btnAlterar.Enabled = True
                menuAlterar.Enabled = True
                Call sbMsgOk("Incluido com sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso, ImagemMsg.Nenhuma)
                ' The screen is reloaded after the success message, so it reflects the order as
                ' saved.
                sbCarregarTela()

            End If

        Catch f As Exception
            Throw

        End Try
    End Sub
End Class
