' Implements a data-entry screen for a document and its items, with the header, the item editor
' and the totals bound to screen-side objects through BindingSource instances. Each constructor
' builds the document object, one business object per registry (documents, movement types,
' departments, sellers, suppliers, products, items, credit) and the binding sources, so all of
' them exist before Load runs sbCarregarTela. Event handlers hold no logic: they pass keys, clicks
' and validation to sb/fn methods and show any exception through MostraMsg.sbMsgErro. The helper
' methods wrap failures in a Portuguese context message and rethrow, so the user sees that message
' over the inner error. The validation methods query by values already bound into objDocumento and
' then refresh the screen with ResetBindings.
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports Configuracao
Imports Configuracao.Config
Imports sa_glo_FuncoesGlobais

Partial Public Class frmImportacao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the screen on a new, empty document, and sets the flag that marks the screen as not
    ''' loading an existing one.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, p_strUsuario As String)
        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            ' A new document starts with an empty item list and the current date and time as
            ' Dtemdoc.
            objDocumento = New basDocumentoTela() With {.Itens = New List(Of basItemDocumento), .Dtemdoc = Now}
            objItem = New basItemDocumentoTela()

            ' Every registry business object receives the same company code and user, so all
            ' lookups on this screen are scoped to that company.
            objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
            objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            objNegDepartamento = New sa_cad_Vendedor.negDepartamento(p_intEmpresa, p_strUsuario)
            objNegVendedor = New sa_cad_Vendedor.negVendedor(p_intEmpresa, p_strUsuario)
            objNegFornecedor = New sa_cad_fornecedor.negFornecedor(p_intEmpresa, p_strUsuario)
            objNegProduto = New sa_cad_Produto.negProduto(p_intEmpresa, p_strUsuario)
            objNegItemDocumento = New negItemDocumento(p_intEmpresa, p_strUsuario)
            objNegCredito = New sa_log_Credito.negCredito(p_intEmpresa, p_strUsuario)

            ' objBindingItens is created without a DataSource in the constructors. Only the
            ' document and current-item sources are bound to their objects here.
            objBindingItens = New BindingSource()
            objBindingItem = New BindingSource()
            objBindingDocumento = New BindingSource()
            objBindingDocumento.DataSource = objDocumento
            objBindingItem.DataSource = objItem

            ' This flag is False only in this constructor. The two other overloads set it to True
            ' because their document comes from existing data.
            blnCarregarDocumento = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the screen on an existing document that the caller passes in, wrapped in the
    ''' screen-side document type.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, p_strUsuario As String, ByVal p_basDocumento As basDocumento)
        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            ' The caller's basDocumento is wrapped by the basDocumentoTela constructor. The fields
            ' it copies are not set here.
            objDocumento = New basDocumentoTela(p_basDocumento)
            objItem = New basItemDocumentoTela()

            objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
            objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            objNegDepartamento = New sa_cad_Vendedor.negDepartamento(p_intEmpresa, p_strUsuario)
            objNegVendedor = New sa_cad_Vendedor.negVendedor(p_intEmpresa, p_strUsuario)
            objNegFornecedor = New sa_cad_fornecedor.negFornecedor(p_intEmpresa, p_strUsuario)
            objNegProduto = New sa_cad_Produto.negProduto(p_intEmpresa, p_strUsuario)
            objNegItemDocumento = New negItemDocumento(p_intEmpresa, p_strUsuario)
            objNegCredito = New sa_log_Credito.negCredito(p_intEmpresa, p_strUsuario)

            objBindingItens = New BindingSource()
            objBindingItem = New BindingSource()
            objBindingDocumento = New BindingSource()
            objBindingDocumento.DataSource = objDocumento
            objBindingItem.DataSource = objItem

            blnCarregarDocumento = True

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the screen by sequence number and reads the full document from the database for the
    ''' given company.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, p_strUsuario As String, ByVal p_intSeq As Integer)
        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            ' This empty document is replaced a few lines below, once the database query returns.
            objDocumento = New basDocumentoTela()
            objItem = New basItemDocumentoTela()

            objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
            objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            objNegDepartamento = New sa_cad_Vendedor.negDepartamento(p_intEmpresa, p_strUsuario)
            objNegVendedor = New sa_cad_Vendedor.negVendedor(p_intEmpresa, p_strUsuario)
            objNegFornecedor = New sa_cad_fornecedor.negFornecedor(p_intEmpresa, p_strUsuario)
            objNegProduto = New sa_cad_Produto.negProduto(p_intEmpresa, p_strUsuario)
            objNegItemDocumento = New negItemDocumento(p_intEmpresa, p_strUsuario)
            objNegCredito = New sa_log_Credito.negCredito(p_intEmpresa, p_strUsuario)

            ' This query must follow the creation of objNegDocumento and come before the binding
            ' sources get their DataSource. Otherwise the query would have no object to run on,
            ' and the bindings would point at the discarded empty document.
            objDocumento = New basDocumentoTela(objNegDocumento.fnConsultaDocumentoCompleto(p_intEmpresa, p_intSeq))

            objBindingItens = New BindingSource()
            objBindingItem = New BindingSource()
            objBindingDocumento = New BindingSource()
            objBindingDocumento.DataSource = objDocumento
            objBindingItem.DataSource = objItem

            ' Set to True, as in the overload that receives a basDocumento, because the document
            ' already exists.
            blnCarregarDocumento = True

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Eventos"

    ''' <summary>
    ''' Pressing the Right arrow in the supplier box passes the result of fnBuscaFornecedor to
    ''' sbAtualizarCodigoFornecedor. All other keys pass through untouched.
    ''' </summary>
    Private Sub txtCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFornecedor.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbAtualizarCodigoFornecedor(fnBuscaFornecedor())
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Right arrow in the buyer box runs the seller search and applies its result as the
    ''' document's seller.
    ''' </summary>
    Private Sub txtVendedor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtComprador.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbAtualizarCodigoVendedor(fnBuscaVendedor())
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Right arrow in the movement-type box runs fnBuscaTpMov with True and applies the result
    ''' through sbAtualizarCodTipoMov.
    ''' </summary>
    Private Sub txtTipoMov_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTipoMov.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbAtualizarCodTipoMov(fnBuscaTpMov(True))
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Right arrow in the item code box sends the result of fnConsultaProdutos to
    ''' sbAtualizarItem.
    ''' </summary>
    Private Sub txtItemCodigo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItemCodigo.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbAtualizarItem(fnConsultaProdutos)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The header CFOP and the item CFOP share fnBuscaCFOP but apply the result differently: this
    ''' handler updates the document, and the next one updates the current item.
    ''' </summary>
    Private Sub txtCFOP_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCFOP.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbAtualizarCFOP(fnBuscaCFOP)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The result lands in objItem.Natoper through sbAtualizarItemCFOP.
    ''' </summary>
    Private Sub txtItemCFOP_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItemCFOP.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbAtualizarItemCFOP(fnBuscaCFOP)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Validated fires only after Validating has succeeded for the buyer box, so the bound Vendedor
    ''' value is already in place when sbValidarComprador queries by it.
    ''' </summary>
    Private Sub txtVendedor_Validated(sender As Object, e As EventArgs) Handles txtComprador.Validated
        Try
            sbValidarComprador()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the supplier code typed in the box exists, once the box has passed validation.
    ''' </summary>
    Private Sub txtCliente_Validated(sender As Object, e As EventArgs) Handles txtFornecedor.Validated
        Try
            sbValidarNomeFornecedor()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the movement type once the box has passed validation.
    ''' </summary>
    Private Sub txtTipoMov_Validated(sender As Object, e As EventArgs) Handles txtTipoMov.Validated
        Try
            sbValidarTipoMovimento()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the header CFOP once its box has passed validation.
    ''' </summary>
    Private Sub txtCFOP_Validated(sender As Object, e As EventArgs) Handles txtCFOP.Validated
        Try
            sbValidarCFOP()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the item CFOP once its box has passed validation.
    ''' </summary>
    Private Sub txtItemCFOP_Validated(sender As Object, e As EventArgs) Handles txtItemCFOP.Validated
        Try
            sbValidarCFOPItem()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Any cell click in the items grid, header cells included, loads the clicked row into the item
    ''' editor through sbCapturarItem.
    ''' </summary>
    Private Sub grdItens_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdItens.CellClick
        Try
            sbCapturarItem()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmImportacao_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Modifiers must equal Control exactly, so Ctrl+Shift+S does not match. Escape leaves
            ' the screen only with no modifier held, so Shift+Escape is ignored.
            If (e.Modifiers = Keys.Control And e.KeyCode = Keys.S) OrElse (e.KeyCode = Keys.Escape And e.Modifiers = Keys.None) Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The screen fill runs only here, after one of the constructors has prepared the document and
    ''' the binding sources.
    ''' </summary>
    Private Sub frmImportacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The item buttons (include, delete, change) and the invoice button all follow the same
    ''' pattern: call one method and show any failure to the user.
    ''' </summary>
    Private Sub btnIncluir_Click(sender As Object, e As EventArgs) Handles btnIncluir.Click
        Try
            sbIncluirItem()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click
        Try
            sbExcluirItem()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnAlterar_Click(sender As Object, e As EventArgs) Handles btnAlterar.Click
        Try
            sbAlterarItem()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnFaturar_Click(sender As Object, e As EventArgs) Handles btnFaturar.Click
        Try
            sbFaturarDocumento()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' A change to the item ICMS-ST value recalculates that tax for the current item.
    ''' </summary>
    Private Sub txtItemICMSS_Validated(sender As Object, e As EventArgs) Handles txtItemValorICMSS.Validated
        Try
            sbCalcularImpostosItem(enm_Impostos.ICMSS)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Editing either the IPI percentage or the IPI base recalculates IPI. Validating runs before
    ''' Validated, so the text has already been reformatted by txtGeralVirgula_Validating.
    ''' </summary>
    Private Sub txtItemIPI_Validated(sender As Object, e As EventArgs) Handles txtItemPercIPI.Validated,
                                                        txtItemBaseIPI.Validated
        Try
            sbCalcularImpostosItem(enm_Impostos.IPI)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The ICMS percentage and the ICMS base trigger the ICMS recalculation, in the same way as IPI
    ''' above.
    ''' </summary>
    Private Sub txtItemICMS_Validated(sender As Object, e As EventArgs) Handles txtItemPercICMS.Validated,
                                                                                txtItemBaseICMS.Validated
        Try
            sbCalcularImpostosItem(enm_Impostos.ICMS)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Freight and discount share one check, so leaving either field runs sbValidarValorDesconto.
    ''' </summary>
    Private Sub txtDesconto_Validated(sender As Object, e As EventArgs) Handles txtValorFrete.Validated,
                                                                                txtDesconto.Validated
        Try
            sbValidarValorDesconto()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Discount, sale quantity and unit price all feed the item total, so leaving any of them
    ''' recomputes it.
    ''' </summary>
    Private Sub txtItemPrecoUnitario_Validated(sender As Object, e As EventArgs) Handles txtItemValorDesconto.Validated,
                                                                                        txtItemQuantidadeVenda.Validated,
                                                                                        txtItemPrecoUnitario.Validated
        Try
            sbAtualizarValorTotalItem()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' sbMsgErro resolves to MostraMsg.sbMsgErro through the MostraMsg import.
    ''' </summary>
    Private Sub btnObservacao_Click(sender As Object, e As EventArgs) Handles btnObservacao.Click
        Try
            sbChamaTelaObservacao()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnDuplicatas_Click(sender As Object, e As EventArgs) Handles btnDuplicatas.Click
        Try
            sbAbreTelaDuplicatas()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Monetary, quantity and tax fields all share one keystroke filter.
    ''' </summary>
    Private Sub txtGeralVirgula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtItemQuantidade.KeyPress,
                                                                                            txtItemPrecoUnitario.KeyPress,
                                                                                            txtItemQuantidadeVenda.KeyPress,
                                                                                            txtItemTotalProduto.KeyPress,
                                                                                            txtItemPercIPI.KeyPress,
                                                                                            txtItemBaseIPI.KeyPress,
                                                                                            txtItemValorIPI.KeyPress,
                                                                                            txtItemValorFrete.KeyPress,
                                                                                            txtItemValorSeguro.KeyPress,
                                                                                            txtItemValorDesconto.KeyPress,
                                                                                            txtItemPercICMS.KeyPress,
                                                                                            txtItemBaseICMS.KeyPress,
                                                                                            txtItemValorICMS.KeyPress,
                                                                                            txtItemBaseICMSS.KeyPress,
                                                                                            txtItemValorICMSS.KeyPress,
                                                                                            txtItemOutrasDespesas.KeyPress,
                                                                                            txtValorICMSST.KeyPress,
                                                                                            txtValorIPI.KeyPress,
                                                                                            txtTotalProduto.KeyPress,
                                                                                            txtTotalNota.KeyPress,
                                                                                            txtBaseICMS.KeyPress,
                                                                                            txtValorFrete.KeyPress,
                                                                                            txtDesconto.KeyPress,
                                                                                            txtValorICMS.KeyPress,
                                                                                            txtSeguro.KeyPress,
                                                                                            txtImportacao.KeyPress,
                                                                                            txtBaseICMSST.KeyPress,
                                                                                            txtOutrasDespesas.KeyPress

        Try
            ' Whatever character fnSoValor returns replaces the typed one. Exceptions are rethrown
            ' with Throw, which keeps the stack trace, instead of being shown here.
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, True, False)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the same fields as the keystroke filter above and rewrites the typed text in the
    ''' format fnFormataValor produces.
    ''' </summary>
    Private Sub txtGeralVirgula_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtItemQuantidade.Validating,
                                                                                                                txtItemPrecoUnitario.Validating,
                                                                                                                txtItemQuantidadeVenda.Validating,
                                                                                                                txtItemTotalProduto.Validating,
                                                                                                                txtItemPercIPI.Validating,
                                                                                                                txtItemBaseIPI.Validating,
                                                                                                                txtItemValorIPI.Validating,
                                                                                                                txtItemValorFrete.Validating,
                                                                                                                txtItemValorSeguro.Validating,
                                                                                                                txtItemValorDesconto.Validating,
                                                                                                                txtItemPercICMS.Validating,
                                                                                                                txtItemBaseICMS.Validating,
                                                                                                                txtItemValorICMS.Validating,
                                                                                                                txtItemBaseICMSS.Validating,
                                                                                                                txtItemValorICMSS.Validating,
                                                                                                                txtItemOutrasDespesas.Validating,
                                                                                                                txtValorICMSST.Validating,
                                                                                                                txtValorIPI.Validating,
                                                                                                                txtTotalProduto.Validating,
                                                                                                                txtTotalNota.Validating,
                                                                                                                txtBaseICMS.Validating,
                                                                                                                txtValorFrete.Validating,
                                                                                                                txtDesconto.Validating,
                                                                                                                txtValorICMS.Validating,
                                                                                                                txtSeguro.Validating,
                                                                                                                txtImportacao.Validating,
                                                                                                                txtBaseICMSST.Validating,
                                                                                                                txtOutrasDespesas.Validating
        Try
            ' CDbl parses with the current culture. Empty or non-numeric text makes CDbl throw,
            ' and the handler then only shows the error: e.Cancel is never set, so focus still
            ' leaves the box and the text stays as typed.
            DirectCast(sender, TextBox).Text = Globais.fnFormataValor(CDbl(DirectCast(sender, TextBox).Text), 2)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The code fields (movement type, CFOP, buyer, department, supplier, fiscal class, item code,
    ''' item CFOP) use the same filter with False as its third argument, unlike the value fields,
    ''' which pass True.
    ''' </summary>
    Private Sub txtGeralNumero_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTipoMov.KeyPress,
                                                                                txtCFOP.KeyPress,
                                                                                txtComprador.KeyPress,
                                                                                txtDepartamento.KeyPress,
                                                                                txtFornecedor.KeyPress,
                                                                                txtItemClasseFiscal.KeyPress,
                                                                                txtItemCodigo.KeyPress,
                                                                                txtItemCFOP.KeyPress
        Try
            ' Only the third argument differs from the value filter above.
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The New button resets the screen through sbLimparTela.
    ''' </summary>
    Private Sub btnNovo_Click(sender As Object, e As EventArgs) Handles btnNovo.Click
        Try
            sbLimparTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Looks up the buyer code, fills in its name and its department, or clears buyer and
    ''' department when the code does not exist.
    ''' </summary>
    Private Sub sbValidarComprador()
        Try
            ' An empty buyer box skips everything, so the previous description text is left as it
            ' was.
            If txtComprador.Text <> "" Then

                ' The lookup uses objDocumento.Vendedor, not the box text, so it depends on the
                ' binding having already written the typed code into the document.
                objComprador = objNegVendedor.fnConsultaUnico(Empresa, objDocumento.Vendedor)

                ' objComprador is kept in a field because sbAtualizarDepartamento reads its Depto
                ' right after this.
                If objComprador IsNot Nothing Then
                    txtCompradorDescricao.Text = objComprador.Nome
                    sbAtualizarDepartamento()
                Else
                    ' On a miss the seller and department are zeroed together, so a department
                    ' from an earlier buyer is not left behind.
                    sbMsgOk("Vendedor não encontrado!", negDocumento.NomeDaAplicacao, sa_glo_Componentes.ImagemMsg.Informacao)

                    txtCompradorDescricao.Text = ""
                    objDocumento.Vendedor = 0

                    txtDepartamentoDescricao.Text = ""
                    txtDepartamento.Text = ""
                    objDocumento.Depto = 0

                    ' ResetBindings rereads objDocumento into the bound controls, so the zeroed
                    ' codes show before focus returns to the buyer box.
                    objBindingDocumento.ResetBindings(False)
                    txtComprador.Focus()
                End If

            End If
        Catch ex As Exception
            ' The original error is kept as the inner exception. The event handler then shows this
            ' message.
            Throw New Exception("Erro ao atualizar Comprador.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a CFOP chosen in the search to the current item.
    ''' </summary>
    Private Sub sbAtualizarItemCFOP(p_strItemCFOP As String)
        Try
            ' An empty result, such as a search closed without a choice, leaves Natoper unchanged.
            ' The bindings are still refreshed.
            If p_strItemCFOP <> "" Then
                ' CInt needs numeric text. For example "12" gives 12, while text with letters
                ' throws and reaches the caller through Throw ex.
                objItem.Natoper = CInt(p_strItemCFOP)
            End If
            ' This refresh runs for empty input as well, which puts objItem's values back into the
            ' item controls.
            objBindingItem.ResetBindings(False)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills in the department of the buyer that sbValidarComprador just found, from the company's
    ''' department summary list.
    ''' </summary>
    Private Sub sbAtualizarDepartamento()
        Try
            ' The department is refreshed only when the buyer box holds text; with an empty box
            ' nothing here runs.
            If txtComprador.Text <> "" Then
                ' The whole summary list is read on each call, even when objComprador is Nothing.
                Dim lstDeptoResumo As List(Of sa_cad_Vendedor.basDepartamentoResumo) = objNegDepartamento.fnConsultaResumoEmpresa(Empresa)

                If objComprador IsNot Nothing Then
                    ' Find returns Nothing when no code matches. For example, a buyer with Depto 7
                    ' and a list without code 7 leaves the department fields untouched.
                    objDepartamento = lstDeptoResumo.Find(Function(Item) Item.Codigo = objComprador.Depto)

                    ' Only a match changes the description and Depto. A miss keeps whatever the
                    ' screen showed before.
                    If objDepartamento IsNot Nothing Then
                        txtDepartamentoDescricao.Text = objDepartamento.Descricao
                        objDocumento.Depto = objDepartamento.Codigo
                        objBindingDocumento.ResetBindings(False)
                    End If
                End If

            End If
        Catch ex As Exception
            ' Wraps the error with a department-specific message, in the same way
            ' sbValidarComprador does for the buyer.
            Throw New Exception("Erro ao atualizar Departamento.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the supplier by code and copies its company name into the document, or clears the
    ''' code and name when it does not exist.
    ''' </summary>
    Private Sub sbValidarNomeFornecedor()
        Try
            ' Both conditions must hold: a non-empty supplier box and a numeric Empresa. If either
            ' fails, nothing changes.
            If txtFornecedor.Text <> "" AndAlso IsNumeric(Empresa) Then

                ' As with the buyer, the query uses the bound Codfc field, not the box text.
                objFornecedor = objNegFornecedor.fnConsultarFornecedor(Empresa, objDocumento.Codfc)

                If objFornecedor IsNot Nothing Then
                    objDocumento.Nomefc = objFornecedor.Razsocial
                    objBindingDocumento.ResetBindings(False)
                Else
                    sbMsgOk("Fornecedor não encontrado!", negDocumento.NomeDaAplicacao, sa_glo_Componentes.ImagemMsg.Informacao)

                    ' Code and name are reset together, so a name from an earlier supplier cannot
                    ' stay next to a code of 0.
                    objDocumento.Codfc = 0
                    objDocumento.Nomefc = ""

                    ' The refresh has to come before Focus so that the box already shows the
                    ' cleared code when the cursor returns to it.
                    objBindingDocumento.ResetBindings(False)
                    txtFornecedor.Focus()
                End If

            End If
        Catch ex As Exception
            ' Wraps the error with a supplier-specific message and keeps the original as the inner
            ' exception for the handler's error display.
            Throw New Exception("Erro ao atualizar Fornecedor.", ex)
        End Try
    End Sub

#End Region

End Class
