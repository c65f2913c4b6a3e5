' Loads a saved service order into this form and then decides, from its status, which statuses the
' user may move to and which buttons, menus and fields are active. sbPreencherCampos copies the
' record into the form-level objOrdemServico and into the on-screen controls. It then looks up the
' attendant and technician names, spreads up to four phone numbers into two phone slots, shows the
' order's items, and finally rebuilds cmbStatus for the current status. sbChamaTelaHistorico later
' opens the history window using objOrdemServico.Idordemservico, so that object must be filled
' first. sbLimparItem resets the item fields and totals, and all three methods rethrow any error
' to their caller.
Imports System.Windows.Forms
Imports Configuracao
Imports sa_cad_Cliente
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_cad_Vendedor
Imports sa_est_Estoque
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_log_AtendimentoCliente
Imports sa_log_Documento
Imports sa_seg_Seguranca


Partial Friend Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Status is read with .Trim in several places, so p_ordemServico.Status must not be Nothing,
    ''' or a NullReferenceException is rethrown to the caller. The order of steps matters: every
    ''' control is first disabled, and only the Select Case at the end turns on the ones the current
    ''' status allows.
    ''' </summary>
    Public Sub sbPreencherCampos(p_ordemServico As basOrdemServicoCompleta)

        Dim i As Integer
        Dim Escolha As Integer
        Dim x As Boolean = True
        Dim p_existe As Boolean = False

        Try
            Dim objResumo As New List(Of basordemServicoItmResumo)
            Dim objOrdemServicoItm As New negordemServicoItm(Config.Empresa, Config.Usuario)
            Dim objItem As List(Of basordemServicoItm)
            Dim AcessoTela As New frmInformacao(objOrdemServico, strModo)

            ' Fields are copied into the existing objOrdemServico instead of replacing the object,
            ' so any other holder of that reference sees the loaded values.
            objOrdemServico.Material = p_ordemServico.Material
            objOrdemServico.Problema = p_ordemServico.Problema
            objOrdemServico.Dtinc = p_ordemServico.Dtinc
            objOrdemServico.Hrinc = p_ordemServico.Hrinc
            objOrdemServico.Dtabertura = p_ordemServico.Dtabertura
            objOrdemServico.NumPedComercio = p_ordemServico.NumPedComercio
            objOrdemServico.NumPedServico = p_ordemServico.NumPedServico
            objOrdemServico.SeqDocComercio = p_ordemServico.SeqDocComercio
            objOrdemServico.SeqDocServico = p_ordemServico.SeqDocServico
            objOrdemServico.Iventario = p_ordemServico.Iventario
            objOrdemServico.Modelo = p_ordemServico.Modelo
            objOrdemServico.Fabricante = p_ordemServico.Fabricante
            objOrdemServico.NumeroPortaria = p_ordemServico.NumeroPortaria
            objOrdemServico.EtiquetaRetirada = p_ordemServico.EtiquetaRetirada
            objOrdemServico.EtiquetaAfixada = p_ordemServico.EtiquetaAfixada
            objOrdemServico.Lacre01Afixado = p_ordemServico.Lacre01Afixado
            objOrdemServico.Lacre02Afixado = p_ordemServico.Lacre02Afixado
            objOrdemServico.Lacre01Retirado = p_ordemServico.Lacre01Retirado
            objOrdemServico.Lacre02Retirado = p_ordemServico.Lacre02Retirado
            objOrdemServico.LocalRealizacaoServico = p_ordemServico.LocalRealizacaoServico
            objOrdemServico.Status = p_ordemServico.Status
            txtObservacao.Text = p_ordemServico.Observacao
            ' CCusto is copied into objOrdemServico only when both configuration flags are "SIM",
            ' while txtCCusto below always shows the record's value.
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" And Config.IN_ElroroIntegrado = "SIM" Then
                objOrdemServico.CCusto = p_ordemServico.CCusto
            End If

            'Preenchendo os campos Código do Cliente, Nome, Retorno e Centro de Custo
            txtCodigoCliente.Text = p_ordemServico.Codcli
            ' These controls take the stored values as they are; only the creation date and the
            ' CNPJ/CPF go through a conversion or formatting step.
            txtNome.Text = p_ordemServico.RazSocial
            txtRetorno.Text = p_ordemServico.OsRef
            txtCCusto.Text = p_ordemServico.CCusto

            'Preenchendo a Data de Criação
            dtpDataCriacao.Value = fnConverterData(p_ordemServico.Dtabertura)

            ' The attendant and, further down, the technician (CodVendedor) are both looked up
            ' through the same negVendedor instance by company and code; FirstOrDefault yields
            ' Nothing when no row matches.
            Dim AtendenteID As Integer = p_ordemServico.CodAtendente
            Dim NegAtend = New negVendedor(Config.Empresa, Config.Usuario)
            Dim objAtend = NegAtend.fnConsulta01(Config.Empresa, AtendenteID).FirstOrDefault

            ' p_Existe is the same variable as p_existe (Visual Basic ignores case) and is still
            ' False here, so every control in this block starts disabled; the status branches at
            ' the end re-enable only what each status permits.
            btnInformacao.Enabled = p_Existe
            btnLimpar.Enabled = p_Existe
            btnHistorico.Enabled = p_Existe
            btnItens.Enabled = p_Existe
            btnImpressao.Enabled = p_Existe
            btnImpressaoSaida.Enabled = p_Existe
            btnAlterar.Enabled = p_Existe
            btnGeraDoc.Enabled = p_Existe

            cmbStatus.Enabled = p_Existe
            cmbLacre.Enabled = p_Existe
            cmbRetorno.Enabled = p_Existe
            cmbSerie.Enabled = p_Existe

            txtNSerie.Enabled = p_Existe
            txtNLacre.Enabled = p_Existe
            txtAtendente.Enabled = p_Existe
            txtVendedor.Enabled = p_Existe
            txtDescricao.Enabled = p_Existe
            txtExtra.Enabled = p_Existe

            menuAlterar.Enabled = p_Existe
            mnuImprimeEntrada.Enabled = p_Existe
            mnuImprimeSaida.Enabled = p_Existe
            menuImprimir.Enabled = p_Existe
            menuItem.Enabled = p_Existe
            menuHistorico.Enabled = p_Existe
            menuInfo.Enabled = p_Existe
            menuAlteraCliente.Enabled = p_Existe

            ' A found attendant fills the code and name; an unknown code blanks both fields so no
            ' stale values stay from a previously loaded order.
            If objAtend IsNot Nothing Then
                txtAtendente.Text = p_ordemServico.CodAtendente
                txtNomeAtendente.Text = objAtend.Nome
            Else
                txtAtendente.Text = ""
                txtNomeAtendente.Text = ""

                ' The attendant field is reopened for editing unless the status is exactly
                ' "ENTREGUE"; this comparison is done without Trim, unlike the technician check
                ' below.
                If p_ordemServico.Status = "ENTREGUE" Then
                Else
                    txtAtendente.Enabled = True
                End If

            End If

            Dim VendedorID As Integer = p_ordemServico.CodVendedor
            Dim objVend = NegAtend.fnConsulta01(Config.Empresa, VendedorID).FirstOrDefault

            ' A technician who is found is locked, while a missing one is editable except in the
            ' three closed statuses. The PENDENTE branch later re-enables txtVendedor in any case.
            If objVend IsNot Nothing Then
                txtVendedor.Text = p_ordemServico.CodVendedor
                txtNomeVendedor.Text = objVend.Nome
                txtVendedor.Enabled = False
            Else
                txtVendedor.Text = ""
                txtNomeVendedor.Text = ""

                If p_ordemServico.Status.Trim = "ENTREGUE" Then
                ElseIf p_ordemServico.Status.Trim = "CANCELADA" Then
                ElseIf p_ordemServico.Status.Trim = "ENTREGUE CANCELADO" Then
                Else
                    txtVendedor.Enabled = True
                End If
            End If

            'Preenchendo o Valor Total.
            sbPreencherValor(p_ordemServico.Idordemservico)

            ' CÓDIGO PARA CARREGAR OS DDDS 

            If p_ordemServico.Tipo1 = "0" Then

                ' Each of the four phone entries is routed by its Tipo: "0" goes to the first
                ' phone slot and "5" to the second, and any other value is ignored. The checks run
                ' in order 1 to 4, so a later entry overwrites an earlier one of the same Tipo;
                ' e.g. Tipo1 = "0" and Tipo3 = "0" leave DDD3, Telefone3 and Ramal3 in slot 1.
                txtDDD1.Text = p_ordemServico.DDD1
                txtTelefone1.Text = p_ordemServico.Telefone1
                txtRamal1.Text = p_ordemServico.Ramal1

            ElseIf p_ordemServico.Tipo1 = "5" Then

                txtDDD2.Text = p_ordemServico.DDD1
                txtTelefone2.Text = p_ordemServico.Telefone1
                txtRamal2.Text = p_ordemServico.Ramal1

            End If

            ' Same routing for the second stored phone.
            If p_ordemServico.Tipo2 = "0" Then

                txtDDD1.Text = p_ordemServico.DDD2
                txtTelefone1.Text = p_ordemServico.Telefone2
                txtRamal1.Text = p_ordemServico.Ramal2

            ElseIf p_ordemServico.Tipo2 = "5" Then

                txtDDD2.Text = p_ordemServico.DDD2
                txtTelefone2.Text = p_ordemServico.Telefone2
                txtRamal2.Text = p_ordemServico.Ramal2

            End If

            ' Same routing for the third stored phone.
            If p_ordemServico.Tipo3 = "0" Then

                txtDDD1.Text = p_ordemServico.DDD3
                txtTelefone1.Text = p_ordemServico.Telefone3
                txtRamal1.Text = p_ordemServico.Ramal3

            ElseIf p_ordemServico.Tipo3 = "5" Then

                txtDDD2.Text = p_ordemServico.DDD3
                txtTelefone2.Text = p_ordemServico.Telefone3
                txtRamal2.Text = p_ordemServico.Ramal3

            End If

            ' Same routing for the fourth stored phone, which wins over any earlier entry with the
            ' same Tipo.
            If p_ordemServico.Tipo4 = "0" Then

                txtDDD1.Text = p_ordemServico.DDD4
                txtTelefone1.Text = p_ordemServico.Telefone4
                txtRamal1.Text = p_ordemServico.Ramal4

            ElseIf p_ordemServico.Tipo4 = "5" Then

                txtDDD2.Text = p_ordemServico.DDD4
                txtTelefone2.Text = p_ordemServico.Telefone4
                txtRamal2.Text = p_ordemServico.Ramal4

            End If

            'Colocando dados nas combo boxes de status, categoria e retorno crédito
            i = cmbStatus.Items.IndexOf(p_ordemServico.Status)
            ' IndexOf returns -1 when the text is not in the list, and SelectedIndex = -1 leaves
            ' the combo with no selection instead of raising an error.
            cmbStatus.SelectedIndex = (i)

            i = cmbCategoria.Items.IndexOf(p_ordemServico.Categoria)
            cmbCategoria.SelectedIndex = (i)

            ' i now holds the position of the stored Retorno in cmbRetorno; when it is 1, the
            ' txtRetorno field is locked.
            i = cmbRetorno.Items.IndexOf(p_ordemServico.Retorno)
            cmbRetorno.SelectedIndex = (i)

            ' Only position 1 of cmbRetorno locks txtRetorno; any other position, including -1 for
            ' no match, leaves it as it was.
            If i = 1 Then
                txtRetorno.Enabled = False
            End If

            'Removendo do ComboBox Status as opções que não se aplicam.

            If p_ordemServico.Status <> "PENDENTE" Then
                ' A non-pending order cannot return to PENDENTE, while a pending one cannot jump
                ' ahead to later statuses. The Select Case below clears and rebuilds the list for
                ' every status it knows, so these removals only remain when the status matches
                ' none of its cases. The title shows the order's responsible user, trimmed and
                ' padded to 19 characters before the final period, e.g. "ANA" becomes "ANA" plus
                ' 16 spaces and ".".
                cmbStatus.Items.Remove("PENDENTE")
                Titulo.Texto = "Responsável:  " + objNegocio.fnBuscarUsuarioOS(p_ordemServico.Idordemservico).Trim().PadRight(19, " "c) + "."
            Else
                cmbStatus.Items.Remove("AGUARDANDO APROVACAO")
                cmbStatus.Items.Remove("EM ANDAMENTO")
                cmbStatus.Items.Remove("PENDENTE DE PECAS")
                cmbStatus.Items.Remove("ENVIAR ORCAMENTO")
                cmbStatus.Items.Remove("FINALIZADA")
            End If

            ' The address is shown as stored, with no formatting step.
            txtEndereco.Text = p_ordemServico.Endereco

            Try
                ' If formatting the CNPJ/CPF throws, for example on a value of unexpected length,
                ' the raw stored text is shown instead, so the load does not stop.
                txtCNPJCPF.Text = fnFormataCPFouCNPJ(p_ordemServico.CNPJCPF)
            Catch ex As Exception
                txtCNPJCPF.Text = p_ordemServico.CNPJCPF
            End Try

            txtExtra.Text = p_ordemServico.Problema

            ' Items are fetched by order id from the database through negordemServicoItm, not
            ' taken from p_ordemServico.
            objItem = objOrdemServicoItm.fnConsultaItemOs(p_ordemServico.Idordemservico)

            ' Each pass overwrites the same single set of controls, so after the loop they show
            ' only the last item returned; with no items they keep whatever they held before.
            For i = 0 To objItem.Count - 1

                txtDescricao.Text = objItem(i).Descricao
                txtNSerie.Text = objItem(i).Numeroserie
                txtNLacre.Text = objItem(i).NumeroLacre

                ' An unknown seal situation gives -1 and clears the cmbLacre selection.
                Escolha = cmbLacre.Items.IndexOf(objItem(i).Situacaolacre)
                cmbLacre.SelectedIndex = Escolha

                Escolha = cmbSerie.Items.IndexOf(objItem(i).Situacaoserie)

                ' When the serial situation is not in the list, a default is chosen from whether a
                ' serial number exists. An empty serial gives index 2 and a filled one gives index
                ' 0; a known situation is selected as stored.
                If txtNSerie.Text = "" And Escolha = -1 Then
                    cmbSerie.SelectedIndex = 2
                ElseIf txtNSerie.Text <> "" And Escolha = -1 Then
                    cmbSerie.SelectedIndex = 0
                Else
                    cmbSerie.SelectedIndex = Escolha
                End If

            Next

            ' Problem text and item description are shown read-only in every status.
            txtExtra.Enabled = False ' Apenas para leitura
            txtDescricao.Enabled = False ' Apenas para leitura
            ' Each branch rebuilds cmbStatus with the current status first (selected at index 0)
            ' followed by the statuses it may move to, then enables the actions that status
            ' allows. A status that matches no case keeps the partly filtered list from above with
            ' everything still disabled.
            Select Case p_ordemServico.Status.Trim()
                Case "PENDENTE"
                    ' In workshop mode a pending order may be finished directly, with or without
                    ' pendencies; otherwise it must first go to EM AVALIACAO.
                    If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                        cmbStatus.Items.Clear()
                        cmbStatus.Items.Add("PENDENTE")
                        cmbStatus.Items.Add("FINALIZADA")
                        cmbStatus.Items.Add("FINALIZADA COM PENDENCIA")
                        cmbStatus.Items.Add("CANCELADA")
                        cmbStatus.SelectedIndex = 0
                    Else
                        cmbStatus.Items.Clear()
                        cmbStatus.Items.Add("PENDENTE")
                        cmbStatus.Items.Add("EM AVALIACAO")
                        cmbStatus.Items.Add("CANCELADA")
                        cmbStatus.SelectedIndex = 0
                    End If
                    ' Only a pending order reopens the technician field even when one is already
                    ' set; later statuses keep it locked once filled.
                    txtVendedor.Enabled = True
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    mnuImprimeEntrada.Enabled = True

                ' From evaluation the order may only go on to sending a quote or be cancelled.
                Case "EM AVALIACAO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("EM AVALIACAO")
                    cmbStatus.Items.Add("ENVIAR ORCAMENTO")
                    cmbStatus.Items.Add("CANCELADA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    menuAlteraCliente.Enabled = True
                    mnuImprimeEntrada.Enabled = True
                ' Once the quote is sent the next step is waiting for the customer's approval.
                Case "ENVIAR ORCAMENTO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("ENVIAR ORCAMENTO")
                    cmbStatus.Items.Add("AGUARDANDO APROVACAO")
                    cmbStatus.Items.Add("CANCELADA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    menuAlteraCliente.Enabled = True
                    mnuImprimeEntrada.Enabled = True
                ' Awaiting approval, the quote may be approved or rejected, or the whole order
                ' cancelled.
                Case "AGUARDANDO APROVACAO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("AGUARDANDO APROVACAO")
                    cmbStatus.Items.Add("ORCAMENTO APROVADO")
                    cmbStatus.Items.Add("ORCAMENTO CANCELADO")
                    cmbStatus.Items.Add("CANCELADA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    menuAlteraCliente.Enabled = True
                    mnuImprimeEntrada.Enabled = True
                ' A rejected quote can be re-sent, closed as delivered-cancelled, or the order
                ' cancelled.
                Case "ORCAMENTO CANCELADO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("ORCAMENTO CANCELADO")
                    cmbStatus.Items.Add("ENVIAR ORCAMENTO")
                    cmbStatus.Items.Add("ENTREGUE CANCELADO") 'Cliente deixou o equipamento e não fez orçamento.
                    cmbStatus.Items.Add("CANCELADA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    menuAlteraCliente.Enabled = True
                    mnuImprimeEntrada.Enabled = True
                ' An approved quote moves the order to EM ANDAMENTO, or it can still be cancelled.
                Case "ORCAMENTO APROVADO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("ORCAMENTO APROVADO")
                    cmbStatus.Items.Add("EM ANDAMENTO")
                    cmbStatus.Items.Add("CANCELADA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    menuAlteraCliente.Enabled = True
                    mnuImprimeEntrada.Enabled = True
                ' Work in progress may wait for parts or finish, but this list offers no
                ' cancellation.
                Case "EM ANDAMENTO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("EM ANDAMENTO")
                    cmbStatus.Items.Add("PENDENTE DE PECAS")
                    cmbStatus.Items.Add("FINALIZADA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    menuAlteraCliente.Enabled = True
                    mnuImprimeEntrada.Enabled = True
                ' While waiting for parts the order can finish or be cancelled.
                Case "PENDENTE DE PECAS"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("PENDENTE DE PECAS")
                    cmbStatus.Items.Add("FINALIZADA")
                    cmbStatus.Items.Add("CANCELADA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnItens.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressao.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuItem.Enabled = True
                    menuImprimir.Enabled = True
                    menuAlteraCliente.Enabled = True
                    mnuImprimeEntrada.Enabled = True
                ' Only the current status is offered, and the exit printout replaces the entry
                ' printout. Items and document generation are enabled only by the document check
                ' below.
                Case "FINALIZADA COM PENDENCIA"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("FINALIZADA COM PENDENCIA")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressaoSaida.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuImprimir.Enabled = True
                    mnuImprimeSaida.Enabled = True

                    ' Both linked documents (service and commerce sequences) are checked. Only
                    ' when neither is valid are payment checked and document generation, items and
                    ' client change enabled; if either is valid these stay off.
                    Dim verificaSaidaServico As Boolean = objNegocio.fnVerificaDocumentoValido(objOrdemServico.SeqDocServico)
                    Dim verificaSaidaComercio As Boolean = objNegocio.fnVerificaDocumentoValido(objOrdemServico.SeqDocComercio)

                    If Not verificaSaidaServico AndAlso Not verificaSaidaComercio Then
                        objNegocio.sbVerificaPagamento(p_ordemServico.Idordemservico)
                        btnGeraDoc.Enabled = True
                        btnItens.Enabled = True
                        menuAlteraCliente.Enabled = True
                        menuItem.Enabled = True

                    End If

                    ' An empty technician field produces a warning and is reopened, unless both
                    ' document sequences are already above zero.
                    If txtVendedor.Text.Trim = "" Then
                        If Not (p_ordemServico.SeqDocComercio > 0 AndAlso p_ordemServico.SeqDocServico > 0) Then
                            sbMsgOk("O campo técnico ainda está vazio, preencha e clique alterar para atualizar e prosseguir.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Informacao)
                            txtVendedor.Enabled = True
                        End If
                    End If
                ' A finished order may only be marked as delivered; the document and technician
                ' checks are the same as in the branch above.
                Case "FINALIZADA"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("FINALIZADA")
                    cmbStatus.Items.Add("ENTREGUE CONCLUIDO")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnLimpar.Enabled = True
                    btnAlterar.Enabled = True
                    btnHistorico.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressaoSaida.Enabled = True
                    menuAlterar.Enabled = True
                    menuInfo.Enabled = True
                    menuHistorico.Enabled = True
                    menuImprimir.Enabled = True
                    mnuImprimeSaida.Enabled = True

                    ' Same rule as for FINALIZADA COM PENDENCIA: document generation opens only
                    ' when neither linked document is valid.
                    Dim verificaSaidaServico As Boolean = objNegocio.fnVerificaDocumentoValido(objOrdemServico.SeqDocServico)
                    Dim verificaSaidaComercio As Boolean = objNegocio.fnVerificaDocumentoValido(objOrdemServico.SeqDocComercio)

                    If Not verificaSaidaServico AndAlso Not verificaSaidaComercio Then
                        objNegocio.sbVerificaPagamento(p_ordemServico.Idordemservico)
                        btnGeraDoc.Enabled = True
                        btnItens.Enabled = True
                        menuAlteraCliente.Enabled = True
                        menuItem.Enabled = True
                    End If

                    ' The technician is required before the documents are generated. The warning
                    ' appears only while at least one of the two document sequences is zero or
                    ' below.
                    If txtVendedor.Text.Trim = "" Then
                        If Not (p_ordemServico.SeqDocComercio > 0 AndAlso p_ordemServico.SeqDocServico > 0) Then
                            sbMsgOk("O campo técnico ainda está vazio, preencha e clique alterar para atualizar e prosseguir.", "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Informacao)
                            txtVendedor.Enabled = True
                        End If
                    End If
                ' A cancelled order can still be changed to delivered-cancelled, so Alterar stays
                ' enabled, but items and printing do not.
                Case "CANCELADA"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("CANCELADA")
                    cmbStatus.Items.Add("ENTREGUE CANCELADO")
                    cmbStatus.SelectedIndex = 0
                    cmbStatus.Enabled = True
                    btnAlterar.Enabled = True
                    btnLimpar.Enabled = True
                    btnHistorico.Enabled = True
                    btnInformacao.Enabled = True
                    menuAlterar.Enabled = True
                    menuHistorico.Enabled = True
                    menuInfo.Enabled = True
                ' This status is final: there is a single option and cmbStatus stays disabled,
                ' leaving only history and information.
                Case "ENTREGUE CANCELADO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("ENTREGUE CANCELADO")
                    cmbStatus.SelectedIndex = 0
                    btnLimpar.Enabled = True
                    btnHistorico.Enabled = True
                    btnInformacao.Enabled = True
                    menuHistorico.Enabled = True
                    menuInfo.Enabled = True
                ' Final delivered state: status locked, with only the exit printout added to
                ' history and information.
                Case "ENTREGUE"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("ENTREGUE")
                    cmbStatus.SelectedIndex = 0
                    btnLimpar.Enabled = True
                    btnHistorico.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressaoSaida.Enabled = True
                    menuHistorico.Enabled = True
                    menuInfo.Enabled = True
                    menuImprimir.Enabled = True
                    mnuImprimeSaida.Enabled = True
                ' Same final treatment as ENTREGUE, including the exit printout.
                Case "ENTREGUE CONCLUIDO"
                    cmbStatus.Items.Clear()
                    cmbStatus.Items.Add("ENTREGUE CONCLUIDO")
                    cmbStatus.SelectedIndex = 0
                    btnLimpar.Enabled = True
                    btnHistorico.Enabled = True
                    btnInformacao.Enabled = True
                    btnImpressaoSaida.Enabled = True
                    menuHistorico.Enabled = True
                    menuInfo.Enabled = True
                    menuImprimir.Enabled = True
                    mnuImprimeSaida.Enabled = True

            End Select

        Catch ex As Exception

            ' Throw without an argument rethrows the same exception with its original stack trace,
            ' so the caller handles all load errors.
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Opens the history of the loaded order; objOrdemServico must already hold its Idordemservico,
    ''' which this file's load method does not copy from the record.
    ''' </summary>
    Public Sub sbChamaTelaHistorico()
        Try

            Dim objAcesso As frmHistorico

            objAcesso = New frmHistorico(objOrdemServico.Idordemservico)
            ' ShowDialog blocks until the history window closes. A form shown modally is not
            ' disposed on close, hence the explicit Dispose.
            objAcesso.ShowDialog()
            objAcesso.Dispose()

        Catch ex As Exception

            ' Errors are passed unchanged to the caller.
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Resets only the serial and seal fields and the three totals; description, serial situation
    ''' and the order's fields are left as they are.
    ''' </summary>
    Public Sub sbLimparItem()

        Try

            txtNSerie.Text = ""
            ' The default seal index depends on workshop mode: 2 when OficinaSelecionada is "SIM",
            ' otherwise 0. This assumes cmbLacre has at least three entries in workshop mode.
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                cmbLacre.SelectedIndex = 2
            Else
                cmbLacre.SelectedIndex = 0
            End If
            txtNLacre.Text = ""
            ' Totals are reset as the text "0.0", not as formatted currency.
            lbltotProd.Text = "0.0"
            LbltotServ.Text = "0.0"
            lblTotGeral.Text = "0.0"

        Catch ex As Exception

            ' Errors are passed unchanged to the caller.
            Throw

        End Try

    End Sub

End Class
