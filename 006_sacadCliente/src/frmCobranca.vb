' Edits a customer's billing address and credit terms, working on a billing-address object and a
' customer object handed in by the caller. The constructor fills a blank billing address from the
' customer's main address. Load then runs sbCarregar, which fills the combo lists, clears the
' controls and copies the objects into them. The country, state and city combos cascade through
' their SelectedIndexChanged handlers, and leaving the postal code box runs a lookup that fills in
' the address. Edits reach the objects through sbMontarClienteCB, which sbSair calls before
' closing; ClienteCB then returns the billing object.
Imports sa_glo_Componentes.MostraMsg
Imports sa_seg_Seguranca.negSeguranca
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Browser.negGMaps
Imports sa_glo_PaisesCidades
Imports sa_glo_PaisesCidades.basPaisExtendida
Imports sa_glo_PaisesCidades.basEstado
Imports sa_glo_PaisesCidades.basCidade
Imports sa_glo_PaisesCidades.basCEP
Public Class frmCobranca
    Inherits System.Windows.Forms.Form

#Region "Variáveis"

    ''' <summary>
    ''' Business object built in the constructor for the given company and user; it supplies the
    ''' payment plan list.
    ''' </summary>
    Private objNegocio As negClienteCB
    Private objClienteCB As basClienteCB
    Private objCliente As basCliente
    ''' <summary>
    ''' Country list with nested states and cities, created in sbCarregarListas. It is the data
    ''' source for the cascading combos, so it must exist before sbPreencherCampos runs.
    ''' </summary>
    Private objPaisesCidades As sa_glo_PaisesCidades.negPaisesCidades
    ''' <summary>
    ''' True once a postal code lookup has run for the current visit to txtCEP, so repeated
    ''' LostFocus events do not query again.
    ''' </summary>
    Private blnConsultandoCEP As Boolean = False

#End Region

#Region "Construtor"
    ''' <summary>
    ''' Both objects are kept in fields and written to by sbBuscarEndereco, sbSelecionaCidade and
    ''' sbMontarClienteCB. The ClienteCB property returns the billing field afterwards.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String, ByRef p_objCliente As basCliente, ByRef p_objClienteCB As basClienteCB)
        Try
            InitializeComponent()

            objNegocio = New negClienteCB(p_intEmpresa, p_strUsuario)
            objCliente = p_objCliente
            objClienteCB = p_objClienteCB 'Passando o cliente de cobrança recebido do form anterior para essa variável

            ' Hyphens are stripped before the blank test, so a code of "-" also counts as empty.
            ' Only address fields are copied; the postal box field is left as it was.
            If objClienteCB.Cep.Replace("-", "").Trim = "" Then
                'Caso não tenha indicado nenhum cadastro cobrança passa os dados de endereço
                objClienteCB.Cep = objCliente.Cep
                objClienteCB.Pais = objCliente.Pais
                objClienteCB.Uf = objCliente.Uf
                objClienteCB.Cidade = objCliente.Cidade
                objClienteCB.Codcidade = objCliente.Codcidade
                objClienteCB.Bairro = objCliente.Bairro
                objClienteCB.Endereco = objCliente.Endereco
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Funções/Sub Privadas"

    Private Sub frmCobranca_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape closes through sbSair, so the controls are written back into the objects
            ' first. If that copy fails, the error is reported here and the form stays open.
            If e.KeyCode = Keys.Escape Then
                Call sbSair()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmCobranca_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call sbCarregar()

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
            ' After a load error the form closes without copying the controls into the objects.
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a country rebinds the state list. This also fires while sbPreencherCampos sets the
    ''' country, which is what lets it pick the state next.
    ''' </summary>
    Private Sub cmbPais_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPais.SelectedIndexChanged
        Try
            Call sbCarregarEstados()

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same cascade one level down: a state change rebinds the city list.
    ''' </summary>
    Private Sub cmbUF_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUF.SelectedIndexChanged
        Try
            Call sbCarregarCidades()

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the billing object's city code in step with the city the user picks.
    ''' </summary>
    Private Sub cmbCidade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCidade.SelectedIndexChanged
        Try
            Call sbSelecionaCidade()

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtCEP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCEP.LostFocus
        Try
            ' The flag lets each visit to the postal code box run the lookup once. It is cleared
            ' again when another text box or combo box gets focus, or when the code is edited.
            If Me.blnConsultandoCEP = False Then
                Me.blnConsultandoCEP = True
                Call sbBuscarEndereco()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnVisualizarEndereco_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVisualizarEndereco.Click
        Try
            Call sbVisualizarEndereco()

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtCEP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCEP.TextChanged
        ' Any edit to the code re-arms the lookup for the next LostFocus.
        Me.blnConsultandoCEP = False
    End Sub

    Private Sub txtCEP_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCEP.GotFocus
        Try
            Call sbSelecionaTudo(sender)

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Entering any of these boxes re-arms the postal code lookup and selects the box's text, so
    ''' typing replaces it.
    ''' </summary>
    Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBairro.GotFocus,
                                                                                              txtCaixaPostal.GotFocus,
                                                                                              txtCodAgencia.GotFocus,
                                                                                              txtCodBanco.GotFocus,
                                                                                              txtLogradouro.GotFocus,
                                                                                              txtPercDesconto.GotFocus,
                                                                                              txtLimiteCredito.GotFocus
        Try
            Me.blnConsultandoCEP = False
            Call sbSelecionaTudo(sender)

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Combos only re-arm the lookup; their text is not selected.
    ''' </summary>
    Private Sub cmbGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCidade.GotFocus,
                                                                                               cmbFormaPagamento.GotFocus,
                                                                                               cmbPais.GotFocus,
                                                                                               cmbPlanoPagamento.GotFocus,
                                                                                               cmbUF.GotFocus
        Try
            Me.blnConsultandoCEP = False

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Enter acts like Tab: focus moves forward to the next tab stop, wrapping from the last
    ''' control back to the first.
    ''' </summary>
    Private Sub sbTAB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbCidade.KeyDown,
                                                                                                           cmbFormaPagamento.KeyDown,
                                                                                                           cmbPais.KeyDown,
                                                                                                           cmbPlanoPagamento.KeyDown,
                                                                                                           cmbUF.KeyDown,
                                                                                                           txtBairro.KeyDown,
                                                                                                           txtCaixaPostal.KeyDown,
                                                                                                           txtCEP.KeyDown,
                                                                                                           txtCodAgencia.KeyDown,
                                                                                                           txtCodBanco.KeyDown,
                                                                                                           txtLimiteCredito.KeyDown,
                                                                                                           txtPercDesconto.KeyDown,
                                                                                                           txtLogradouro.KeyDown,
                                                                                                           dtpDataVencimento.KeyDown
        Try
            If e.KeyCode = System.Windows.Forms.Keys.Enter Then
                Me.SelectNextControl(sender, True, True, True, True)
            End If

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' These boxes accept digits only, including the postal code, so a hyphen cannot be typed
    ''' there; stored codes have hyphens stripped before use.
    ''' </summary>
    Private Sub txtApenasValor_KeyPress(ByVal sender As Object,
                                        ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCaixaPostal.KeyPress,
                                                                                                    txtCodAgencia.KeyPress,
                                                                                                    txtCodBanco.KeyPress,
                                                                                                    txtCEP.KeyPress

        Try
            e.Handled = fnApenasValor(e)

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtApenasValorDecimal_KeyPress(ByVal sender As Object,
                                               ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLimiteCredito.KeyPress,
                                                                                                          txtPercDesconto.KeyPress
        Try
            e.Handled = fnApenasValor(e, True)

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True to reject the key; the handlers put the result in e.Handled, so the character
    ''' never reaches the box. Digits and Backspace pass, and a comma passes only when blnVirgula is
    ''' True. For example, "a" returns True and is dropped, while "7" returns False. Any error also
    ''' rejects the key.
    ''' </summary>
    Private Function fnApenasValor(ByVal e As System.Windows.Forms.KeyPressEventArgs,
                                   Optional ByVal blnVirgula As Boolean = False) As Boolean
        Dim blnAceitSimb As Boolean = False
        Try
            If blnVirgula = True Then
                ' The comma is the decimal separator accepted in the credit limit and discount
                ' boxes.
                If e.KeyChar.ToString.Trim <> "," And IsNumeric(e.KeyChar.ToString) = False And e.KeyChar <> Convert.ToChar(Keys.Back) Then
                    blnAceitSimb = True
                End If
            Else
                If IsNumeric(e.KeyChar.ToString) = False And e.KeyChar <> Convert.ToChar(Keys.Back) Then
                    blnAceitSimb = True
                End If
            End If
            Return blnAceitSimb
        Catch exc As Exception
            Return True
        End Try
    End Function

    Private Sub txtLimiteCredito_Enter(sender As Object, e As EventArgs) Handles txtLimiteCredito.Enter
        Try
            ' Users without the "CRE" right on "PJOLECLI" cannot stay in the credit limit box:
            ' focus moves on to the agency code box as soon as they enter it.
            If fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "PJOLECLI", "CRE") = False Then
                txtCodAgencia.Select()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Sub's/Funções Públicas"

    ''' <summary>
    ''' Order matters. The lists are filled first because sbPreencherCampos selects items from them,
    ''' then the controls are cleared, then filled from the objects. Errors are wrapped and rethrown
    ''' to the Load handler.
    ''' </summary>
    Public Sub sbCarregar()
        Try

            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.IN_CodEmpresa
            Call sbCarregarListas()
            Call sbLimparCampos()
            Call sbPreencherCampos()

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the address for the typed postal code. On success it fills the street, district and
    ''' place combos and writes them straight into the billing object, along with the city code from
    ''' the lookup. A code that is blank after removing hyphens does nothing.
    ''' </summary>
    Private Sub sbBuscarEndereco()
        Try
            If String.IsNullOrEmpty(Replace(txtCEP.Text, "-", "").ToString.Trim) = False Then
                ' The service answers with XML: RETORNO/SITUACAO holds the status code and
                ' RETORNO/DADOS holds the address.
                Dim XMLEndereco As XDocument = XDocument.Parse(New CEP().fnConsultaCEP(Configuracao.Config.Empresa, Configuracao.Config.Usuario, Replace(txtCEP.Text, "-", "").ToString.Trim))
                Dim objRetornoCEP As basCEP
                ' "00" is a hit and "23" is shown as an informational not-found message. Any other
                ' status is shown as an error with the service's MENSAGEM text.
                If XMLEndereco.<RETORNO>.<SITUACAO>.Value.ToString = "00" Then
                    objRetornoCEP = New basCEP(New XDocument(XMLEndereco.<RETORNO>.<DADOS>))
                    txtLogradouro.Text = objRetornoCEP.Logradouro.Trim
                    txtBairro.Text = objRetornoCEP.Bairro.Trim
                    ' The lookup result is treated as Brazilian, so the country is set by name
                    ' before the state and city are set by text.
                    cmbPais.Text = "BRASIL"
                    cmbUF.Text = objRetornoCEP.Uf.Trim
                    cmbCidade.Text = objRetornoCEP.Cidade.Trim
                    ' The object fields are read back from the controls, so they hold the trimmed
                    ' text as displayed.
                    Me.objClienteCB.Cep = txtCEP.Text.Replace("-", "").Trim
                    Me.objClienteCB.Endereco = txtLogradouro.Text.Trim
                    Me.objClienteCB.Bairro = txtBairro.Text.Trim
                    Me.objClienteCB.Pais = cmbPais.Text.Trim
                    Me.objClienteCB.Uf = cmbUF.Text.Trim
                    Me.objClienteCB.Cidade = cmbCidade.Text.Trim
                    Me.objClienteCB.Codcidade = objRetornoCEP.CodCidade
                ElseIf XMLEndereco.<RETORNO>.<SITUACAO>.Value.ToString = "23" Then
                    Call sbMsgOk("Endereço não localizado", "Atenção", ImagemMsg.Informacao)
                Else
                    Call sbMsgErro("Endereço não localizado", "Atenção", XMLEndereco.<RETORNO>.<MENSAGEM>.Value.ToString, Configuracao.Config.Usuario, "sbBuscarEndereco")
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Ocorreu um erro ao buscar o CEP", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the payment method and payment plan combos and binds the country combo. Payment
    ''' methods are added in code order, so each item's index equals its leading number.
    ''' sbPreencherCampos and sbMontarClienteCB rely on this to map Formapgto to and from
    ''' SelectedIndex.
    ''' </summary>
    Private Sub sbCarregarListas()
        Try
            Me.cmbFormaPagamento.Items.Add("0 - Dinheiro")
            Me.cmbFormaPagamento.Items.Add("1 - Cheque")
            Me.cmbFormaPagamento.Items.Add("2 - Cheque Pre-Datado")
            Me.cmbFormaPagamento.Items.Add("3 - Cartão")
            Me.cmbFormaPagamento.Items.Add("4 - Cartão Pre-Datado")
            Me.cmbFormaPagamento.Items.Add("5 - Convênio")
            Me.cmbFormaPagamento.Items.Add("6 - Ticket")
            Me.cmbFormaPagamento.Items.Add("7 - Cheque Salário")
            Me.cmbFormaPagamento.Items.Add("8 - Outros")
            Me.cmbFormaPagamento.Items.Add("9 - Carteira")
            Me.cmbFormaPagamento.Items.Add("10 - Banco do Brasil")
            Me.cmbFormaPagamento.Items.Add("11 - Banco Itau")
            Me.cmbFormaPagamento.Items.Add("12 - Boleto")
            Me.cmbFormaPagamento.Items.Add("13 - Duplicata")
            Me.cmbFormaPagamento.Items.Add("14 - Boleto/Duplicata")
            Me.cmbFormaPagamento.Items.Add("15 - Licitação/Empenho")
            Me.cmbFormaPagamento.DisplayMember = "Forma de Pagamento"

            ' Each plan string starts with its number followed by "-". For example, "12 - ..." is
            ' parsed as 12 and compared with the customer's current plan, and on a match the newly
            ' added item is selected. If several plans match, the last one stays selected.
            Dim strListaPlanos As List(Of String) = objNegocio.fnConsultaPlanosPgto(Configuracao.Config.Empresa)
            Me.cmbPlanoPagamento.Text = "Plano de Pagamento"
            For Each strPlano As String In strListaPlanos
                Me.cmbPlanoPagamento.Items.Add(strPlano)
                If CInt(strPlano.Trim.Substring(0, strPlano.IndexOf("-"))) = Me.objCliente.Planopgto Then
                    Me.cmbPlanoPagamento.SelectedIndex = cmbPlanoPagamento.Items.Count - 1
                End If
            Next

            objPaisesCidades = sa_glo_PaisesCidades.negPaisesCidades.fnCriarInstancia(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Me.cmbPais.DataSource = Me.objPaisesCidades.Paises
            Me.cmbPais.DisplayMember = "Pais" 'Especifica a propriedade a exibir

        Catch ex As Exception
            Throw New Exception("Erro ao carregar os combos " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every control. The bound combos go to no selection, which the cascade handlers skip
    ''' because SelectedItem is Nothing. The due date defaults to today.
    ''' </summary>
    Private Sub sbLimparCampos()
        Try
            txtCEP.Text = ""
            txtLogradouro.Text = ""
            txtBairro.Text = ""
            txtCaixaPostal.Text = ""
            cmbPais.SelectedIndex = -1
            cmbUF.SelectedIndex = -1
            cmbCidade.SelectedIndex = -1

            cmbFormaPagamento.SelectedIndex = -1
            txtCodBanco.Text = ""
            txtCodAgencia.Text = ""
            txtPercDesconto.Text = ""
            txtLimiteCredito.Text = ""
            dtpDataVencimento.Value = Now.Date

        Catch ex As Exception
            Throw New Exception("Erro ao limpar os campos " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the two objects into the controls. Country, state and city are matched
    ''' case-insensitively on trimmed text. Each selection raises the cascade that binds the next
    ''' combo, so the lookups must run in this order.
    ''' </summary>
    Private Sub sbPreencherCampos()
        Try
            txtCEP.Text = Me.objClienteCB.Cep
            txtLogradouro.Text = Me.objClienteCB.Endereco
            txtBairro.Text = Me.objClienteCB.Bairro
            txtCaixaPostal.Text = Me.objClienteCB.Cxapostal

            Me.cmbPais.SelectedItem = Me.objPaisesCidades.Paises.Find(Function(Pais) Pais.Pais.Trim.ToUpper = Me.objClienteCB.Pais.Trim.ToUpper)
            If Me.cmbPais.SelectedIndex >= 0 Then
                ' Indexing Paises by the combo's SelectedIndex works because the combo is bound to
                ' that same list, so positions line up; the same holds for states at the next
                ' level. With no matching country, state and city stay empty.
                Me.cmbUF.SelectedItem = Me.objPaisesCidades.Paises.Item(Me.cmbPais.SelectedIndex).Estados.Find(Function(Estado) Estado.Sigla.Trim.ToUpper = Me.objClienteCB.Uf.Trim.ToUpper)
                If Me.cmbUF.SelectedIndex >= 0 Then
                    Me.cmbCidade.SelectedItem = Me.objPaisesCidades.Paises.Item(Me.cmbPais.SelectedIndex).Estados.Item(Me.cmbUF.SelectedIndex).Cidades.Find(Function(Cidade) Cidade.Nomecidade.Trim.ToUpper = Me.objClienteCB.Cidade.Trim.ToUpper)
                End If
            End If

            ' The stored method number is used directly as the combo index, so 12 selects "12 -
            ' Boleto".
            If IsNumeric(objCliente.Formapgto) AndAlso objCliente.Formapgto >= 0 Then
                Me.cmbFormaPagamento.SelectedIndex = objCliente.Formapgto
            End If

            txtCodBanco.Text = Me.objClienteCB.Codbco
            txtCodAgencia.Text = Me.objClienteCB.Codage
            ' The due date is kept as eight characters, yyyyMMdd, and split into year, month and
            ' day. Any other length leaves the picker at today.
            If Me.objCliente.Strdatavencimentocredito.Trim.Length = "8" Then
                dtpDataVencimento.Value = New Date(Me.objCliente.Strdatavencimentocredito.Trim.Substring(0, 4),
                                                   Me.objCliente.Strdatavencimentocredito.Trim.Substring(4, 2),
                                                   Me.objCliente.Strdatavencimentocredito.Trim.Substring(6, 2))
            End If
            txtPercDesconto.Text = Me.objCliente.Percdesc
            txtLimiteCredito.Text = Me.objCliente.Limcred

        Catch ex As Exception
            Throw New Exception("Erro ao preencher os campos os campos " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the state combo to the selected country's Estados list. The data source is cleared
    ''' before Items.Clear because a bound combo's items cannot be changed directly. Nothing happens
    ''' when no country is selected.
    ''' </summary>
    Private Sub sbCarregarEstados()
        Try
            If Not Me.cmbPais.DataSource Is Nothing And Not Me.cmbPais.SelectedItem Is Nothing Then
                Me.cmbUF.DataSource = Nothing
                Me.cmbUF.Items.Clear()
                Me.cmbUF.DataSource = Me.cmbPais.SelectedItem.Estados
                Me.cmbUF.DisplayMember = "Sigla" 'Especifica a propriedade a exibir
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a lista de Estados", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rebinding for cities. ValueMember makes SelectedValue the city code, which
    ''' sbSelecionaCidade stores.
    ''' </summary>
    Private Sub sbCarregarCidades()
        Try
            If Not Me.cmbUF.DataSource Is Nothing And Not Me.cmbUF.SelectedItem Is Nothing Then
                Me.cmbCidade.DataSource = Nothing
                Me.cmbCidade.Items.Clear()
                Me.cmbCidade.DataSource = Me.cmbUF.SelectedItem.Cidades
                Me.cmbCidade.DisplayMember = "Nomecidade" 'Especifica a propriedade a exibir
                Me.cmbCidade.ValueMember = "CodCIDADE" 'Chave primária, invisível
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a lista de Cidades", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the chosen city's code to the billing object. A non-numeric SelectedValue is ignored.
    ''' </summary>
    Private Sub sbSelecionaCidade()
        Try
            If cmbCidade.SelectedIndex <> -1 And IsNumeric(cmbCidade.SelectedValue) Then
                Me.objClienteCB.Codcidade = Me.cmbCidade.SelectedValue
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the controls back into the billing object and the customer. Credit limit, discount,
    ''' payment method and plan are written only when the control holds a usable value, so an empty
    ''' or non-numeric box keeps the customer's previous value.
    ''' </summary>
    Private Sub sbMontarClienteCB()
        Try
            Me.objClienteCB.Cep = txtCEP.Text.Replace("-", "").Trim
            Me.objClienteCB.Endereco = txtLogradouro.Text.Trim
            Me.objClienteCB.Bairro = txtBairro.Text.Trim
            Me.objClienteCB.Bairro = txtBairro.Text.Trim
            Me.objClienteCB.Cxapostal = txtCaixaPostal.Text.Trim
            Me.objClienteCB.Pais = cmbPais.Text.Trim
            Me.objClienteCB.Uf = cmbUF.Text.Trim
            Me.objClienteCB.Cidade = cmbCidade.Text.Trim
            Me.objClienteCB.Codage = txtCodAgencia.Text.Trim
            Me.objClienteCB.Codbco = txtCodBanco.Text.Trim

            If IsNumeric(txtLimiteCredito.Text) Then
                Me.objCliente.Limcred = txtLimiteCredito.Text
                ' A positive limit stores the picker date as yyyyMMdd. A limit of 0 clears the due
                ' date, so no date is kept without credit.
                If txtLimiteCredito.Text > 0 Then
                    Me.objCliente.Strdatavencimentocredito = Format(dtpDataVencimento.Value, "yyyyMMdd")
                Else
                    Me.objCliente.Strdatavencimentocredito = ""
                End If
            End If

            If IsNumeric(txtPercDesconto.Text) Then
                Me.objCliente.Percdesc = txtPercDesconto.Text
            End If

            If Me.cmbFormaPagamento.SelectedIndex >= 0 Then
                Me.objCliente.Formapgto = Me.cmbFormaPagamento.SelectedIndex
            End If

            If Me.cmbPlanoPagamento.SelectedIndex >= 0 Then
                ' The plan number is the text before " - ". For "12 - ...", IndexOf("-") is 3, so
                ' Substring(0, 2) gives "12".
                Me.objCliente.Planopgto = Me.cmbPlanoPagamento.Text.Substring(0, Me.cmbPlanoPagamento.Text.IndexOf("-") - 1)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao passar os dados da tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the map view using the country, state, city and street text; the postal code and
    ''' district are not passed. Errors are shown here rather than rethrown.
    ''' </summary>
    Private Sub sbVisualizarEndereco()
        Dim strCodEndereco As String = String.Empty
        Try
            Call fnChamaTelaGMaps(Configuracao.Config.IN_CodEmpresa, Configuracao.Config.Usuario, cmbPais.Text.Trim, cmbUF.Text.Trim, cmbCidade.Text.Trim, txtLogradouro.Text.Trim)

        Catch ex As Exception
            sbMsgErro("Ocorreu um erro ao localizar o endereço.", "Atenção", ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Public exit path: writes the controls into the objects before closing, so callers see the
    ''' edits. If the copy fails, the form stays open and the wrapped error propagates.
    ''' </summary>
    Public Sub sbSair()
        Try
            Call sbMontarClienteCB()
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns the billing field set in the constructor and updated while the form was open.
    ''' </summary>
    Public ReadOnly Property ClienteCB() As basClienteCB
        Get
            Return objClienteCB
        End Get
    End Property

    Private Sub txtLogradouro_TextChanged(sender As Object, e As EventArgs) Handles txtLogradouro.TextChanged

    End Sub
End Class
