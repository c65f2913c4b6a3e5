' A Windows Forms screen that builds a return (devolução) document from an existing fiscal
' document. The operator searches for a source document, moves its items into a return list with a
' CFOP and a quantity, and confirms to insert a new document linked to the original. blnEntrada,
' set by the constructors, decides throughout whether the partner is read as a supplier or a
' client, and which CFOP and movement types are offered. Two lists feed the two grids through
' BindingSources: objListaItensNota holds what can still be returned and objListaItensDevolucao
' holds what was chosen, and each move keeps their quantities complementary. Confirming runs
' sbFaturarDocumento, sbPrepararDocumento, sbCalcularCamposDocumento and sbTentarFaturarDocumento
' in that order, and DocumentoDevolvido then exposes the inserted document.
Imports sa_glo_Componentes
Imports sa_cad_Cliente
Imports sa_cad_fornecedor
Imports sa_glo_FuncoesGlobais
Imports sa_log_Credito
Imports sa_cad_TipoMovimento
Imports sa_cad_Produto
Imports sa_cad_Empresa
Imports sa_cad_CFOP
Imports calnoTec
Imports Configuracao
Imports sa_pdv_Recebimento

''' <summary>
''' Every method shares objDocumento and the two item lists. Search, clearing and invoicing replace
''' these objects rather than emptying them, so any binding must be pointed at the new instance
''' after each replacement.
''' </summary>
Public Class frmDevolucao
#Region "Declaração Variáveis"

#Region "Variáveis da Classe"
    'Negócios
    Dim objNegCredito As negCredito
    Dim objNegProduto As negProduto
    ''' <summary>
    ''' objNegTpMov resolves the chosen movement type into the document and lists the codes accepted
    ''' for returns.
    ''' </summary>
    Dim objNegTpMov As sa_cad_TipoMovimento.negTipoMovimento

#End Region
    ''' <summary>
    ''' The filter values come from the filter text boxes through objBindingFiltros. sbLimparFiltros
    ''' swaps in a new instance and re-points the binding, so code must read filters through this
    ''' field and not through a saved reference.
    ''' </summary>
    Private objFiltros As basFiltrosNota
    Private objEmpresa As basEmpresa
    Private objFornecedor As basTBFOR
    Private objCliente As basCliente
    ''' <summary>
    ''' The grids bind to these BindingSources, not to the lists. Replacing a list therefore only
    ''' needs a new DataSource followed by ResetBindings to redraw.
    ''' </summary>
    Private objBindingItensNota As BindingSource
    Private objBindingItensDevolucao As BindingSource
    Private objBindingDocumento As BindingSource
    Private objBindingFiltros As BindingSource
    ''' <summary>
    ''' objDocumento is the source document found by the search. After successful invoicing it is
    ''' replaced by the new return document, with SeqOriginal holding the source sequence.
    ''' </summary>
    Private objDocumento As basDocumentoTela
    ''' <summary>
    ''' objListaItensNota holds the rows still available for return, kept in grid order.
    ''' sbInserirItemDevolucao indexes this list with grdItens.CurrentRow.Index, so the list and the
    ''' grid rows must stay aligned.
    ''' </summary>
    Private objListaItensNota As List(Of basItemDocumentoResumo)
    ''' <summary>
    ''' objListaItensDevolucao holds the chosen items, and it can hold items from more than one
    ''' searched document. Each entry carries its source sequence in Itemrelacionado, which the
    ''' insert and remove logic compare with objDocumento.Seq.
    ''' </summary>
    Private objListaItensDevolucao As List(Of basItemNotaResumo)

    Private objNegDocumento As negDocumento
    Private objNegItensDocumento As negItemDocumento
    Private objNegFornecedor As negFornecedor
    Private objNegEmpresa As negEmpresa
    Private objNegCliente As negCliente

    ''' <summary>
    ''' blnEntrada is True when the source is an entry document (partner read as a supplier) and
    ''' False for an exit document (partner read as a client).
    ''' </summary>
    Private blnEntrada As Boolean
    ''' <summary>
    ''' When blnTelaNfce is True, the movement type comes from configuration and is read-only, and
    ''' the flag is also passed to the search filters.
    ''' </summary>
    Private blnTelaNfce As Boolean

    ''' <summary>
    ''' These are the comma-separated grid captions, applied to grdItens by column index. There are
    ''' 26 names, so the grid must not have more columns than that.
    ''' </summary>
    Private Const strHeaderItens As String = "Item,Descrição,Valor Unitário,Valor Total,Quantidade da Unidade,Quantidade do Produto,Quantidade de Estoque,NCM,Base IPI,% IPI,Valor IPI,Base ICMS,% ICMS,Valor ICMS,Base ICMSS,% ICMSS,Valor ICMSS,Frete,Seguro,Acréscimo,Unidade,Situação Tributária,Sequencial,Outras Despesas,Situação,Natureza Da Operação"
    ''' <summary>
    ''' These 27 captions match the selected-items grid, which has one extra leading column for the
    ''' related document.
    ''' </summary>
    Private Const strHeaderItensDev As String = "Documento Relacionado,Item,Descrição,Valor Unitário,Valor Total,Quantidade da Unidade,Quantidade do Produto,Quantidade de Estoque,NCM,Base IPI,% IPI,Valor IPI,Base ICMS,% ICMS,Valor ICMS,Base ICMSS,% ICMSS,Valor ICMSS,Frete,Seguro,Acréscimo,Unidade,Situação Tributária,Sequencial,Outras Despesas,Situação,Natureza Da Operação"

    Private intEmpresa As Integer
    Private strUsuario As String
    ''' <summary>
    ''' blnFaturamento is set only after a successful invoice. sbSair then skips clearing the
    ''' screen, so DocumentoDevolvido still returns the new document.
    ''' </summary>
    Private blnFaturamento As Boolean

#End Region

#Region "Construtor"
    ''' <summary>
    ''' This constructor also takes the NFC-e flag. All three constructors create the same business
    ''' objects for the same company and user before the Load event runs sbCarregarTela.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_blnEntrada As Boolean, p_telaNfce As Boolean)
        Try
            InitializeComponent()
            objBindingItensNota = New BindingSource()
            objBindingItensDevolucao = New BindingSource()
            objBindingDocumento = New BindingSource()
            objBindingFiltros = New BindingSource()
            objFiltros = New basFiltrosNota()
            objDocumento = New basDocumentoTela()
            objListaItensNota = New List(Of basItemDocumentoResumo)
            objListaItensDevolucao = New List(Of basItemNotaResumo)
            ' Each business object receives the company code and the user name. Later calls mostly
            ' pass Config.Empresa instead of intEmpresa, so both must refer to the same company.
            objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
            objNegItensDocumento = New negItemDocumento(p_intEmpresa, p_strUsuario)
            objNegFornecedor = New negFornecedor(p_intEmpresa, p_strUsuario)
            objNegCredito = New negCredito(p_intEmpresa, p_strUsuario)
            objNegProduto = New negProduto(p_intEmpresa, p_strUsuario)
            objNegEmpresa = New negEmpresa(p_intEmpresa, p_strUsuario)
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)

            objNegTpMov = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            ' The NFC-e mode flag is stored for sbCarregarTela and sbPesquisar. blnFaturamento
            ' starts False, so exiting before any invoice clears the screen.
            blnTelaNfce = p_telaNfce
            blnEntrada = p_blnEntrada
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            blnFaturamento = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This constructor leaves NFC-e mode off and does not set blnFaturamento, which keeps its
    ''' default of False.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_blnEntrada As Boolean)
        Try
            InitializeComponent()
            objBindingItensNota = New BindingSource()
            objBindingItensDevolucao = New BindingSource()
            objBindingDocumento = New BindingSource()
            objBindingFiltros = New BindingSource()
            objFiltros = New basFiltrosNota()
            objDocumento = New basDocumentoTela()
            objListaItensNota = New List(Of basItemDocumentoResumo)
            objListaItensDevolucao = New List(Of basItemNotaResumo)
            objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
            objNegItensDocumento = New negItemDocumento(p_intEmpresa, p_strUsuario)
            objNegFornecedor = New negFornecedor(p_intEmpresa, p_strUsuario)
            objNegCredito = New negCredito(p_intEmpresa, p_strUsuario)
            objNegProduto = New negProduto(p_intEmpresa, p_strUsuario)
            objNegEmpresa = New negEmpresa(p_intEmpresa, p_strUsuario)
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)
            objNegTpMov = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            blnTelaNfce = False
            blnEntrada = p_blnEntrada
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This constructor opens the screen on a document that is already known. That document becomes
    ''' objDocumento, so sbCarregarTela lists its items at once without a search.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_objDocumento As basDocumentoTela)
        Try
            InitializeComponent()
            objBindingItensNota = New BindingSource()
            objBindingItensDevolucao = New BindingSource()
            objBindingDocumento = New BindingSource()
            objBindingFiltros = New BindingSource()
            objFiltros = New basFiltrosNota()
            ' The caller's instance is kept by reference, so changes made here, such as the CFOP
            ' written by sbSelecionarTodosItens, appear on the object the caller passed.
            objDocumento = p_objDocumento
            objListaItensNota = New List(Of basItemDocumentoResumo)
            objListaItensDevolucao = New List(Of basItemNotaResumo)
            objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
            objNegItensDocumento = New negItemDocumento(p_intEmpresa, p_strUsuario)
            objNegFornecedor = New negFornecedor(p_intEmpresa, p_strUsuario)
            objNegEmpresa = New negEmpresa(p_intEmpresa, p_strUsuario)
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)
            objNegCredito = New negCredito(p_intEmpresa, p_strUsuario)
            objNegProduto = New negProduto(p_intEmpresa, p_strUsuario)
            objNegTpMov = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            ' The direction is derived from the document: a Tipofc of 0 (supplier) means an entry
            ' document, and any other value means an exit document.
            blnEntrada = IIf(p_objDocumento.Tipofc = 0, True, False)
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Métodos Private"

#Region "sbCarregarTela()"
    ''' <summary>
    ''' sbCarregarTela runs once, from Load. DataBindings.Add throws if a control property is bound
    ''' twice, so calling it again on the same form would fail.
    ''' </summary>
    Private Sub sbCarregarTela()
        Try
            Titulo1.Empresa = Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            ' The title gets " de Entrada" or " de Saída" appended according to blnEntrada.
            Titulo1.Titulo += IIf(blnEntrada, " de Entrada", " de Saída")
            ' The filter boxes bind to objFiltros and the total boxes bind to objDocumento. The
            ' methods that replace either object re-point these BindingSources.
            objBindingDocumento.DataSource = objDocumento
            objBindingFiltros.DataSource = objFiltros
            txtCliente.DataBindings.Add("Text", objBindingFiltros, "Cliente")
            txtClienteDescricao.DataBindings.Add("Text", objBindingFiltros, "NomeCliente")
            txtNota.DataBindings.Add("Text", objBindingFiltros, "Nota")
            txtSEQ.DataBindings.Add("Text", objBindingFiltros, "Seq")
            txtProduto.DataBindings.Add("Text", objBindingFiltros, "Produto")
            txtTotalItens.DataBindings.Add("Text", objBindingDocumento, "Valtotprod")
            txtDesconto.DataBindings.Add("Text", objBindingDocumento, "Valdesc")
            txtTotalNota.DataBindings.Add("Text", objBindingDocumento, "Valtotnota")
            ' The partner is loaded into the form fields. fnCapturarCFOP and
            ' fnVerificarDestinatario read objFornecedor or objCliente and the company UF, so
            ' these loads must happen before any item is selected.
            If blnEntrada Then
                objFornecedor = objNegFornecedor.fnConsultarFornecedor(Config.Empresa, objDocumento.Codfc)
                lblClienteForn.Text = "Forn.:"
            Else
                objCliente = objNegCliente.fnConsultaUnico(Config.Empresa, CStr(objDocumento.Codfc))
                lblClienteForn.Text = "Cliente:"
            End If
            ' objEmpresa supplies the company UF that fnCapturarCFOP and fnValidarCFOPDevolucao
            ' compare with the partner's or the document's UF.
            objEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objBindingDocumento.ResetBindings(False)
            ' Itens is filled only when the third constructor passed a document. Otherwise the
            ' available-items grid stays empty until a search.
            If objDocumento.Itens IsNot Nothing Then
                objListaItensNota = objDocumento.Itens.Select(Function(Nota) New basItemDocumentoResumo(Nota)).ToList
            End If
            objBindingItensNota.DataSource = objListaItensNota
            grdItens.DataSource = objBindingItensNota
            objBindingItensDevolucao.DataSource = objListaItensDevolucao
            grdItensSelecionados.DataSource = objBindingItensDevolucao
            ' In NFC-e mode the return movement type is fixed from configuration. Otherwise the
            ' operator types it, or picks it with the Right arrow key.
            If blnTelaNfce Then
                txtTpMovDevolucao.Text = Config.IN_TpMovDevolucaoNFCE
                txtTpMovDevolucao.ReadOnly = True
            Else
                txtTpMovDevolucao.ReadOnly = False
            End If
            ' sbCarregarGrid runs after the grids have their DataSources, because it captions the
            ' columns the binding has generated.
            sbCarregarGrid()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub
#End Region

#Region "sbSair()"
    ''' <summary>
    ''' sbSair closes the form. It clears the state first only when no invoice was made, so after a
    ''' successful return DocumentoDevolvido still holds the new document.
    ''' </summary>
    Private Sub sbSair()
        Try
            If Not blnFaturamento Then
                sbLimparTela()
            End If
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub
#End Region

#Region "fnAbreTelaResultadoPesquisa()"
    ''' <summary>
    ''' fnAbreTelaResultadoPesquisa shows the search-results dialog modally and returns its
    ''' NotaSelecionada. sbPesquisar treats a Nothing result as no selection and leaves the screen
    ''' unchanged.
    ''' </summary>
    Public Function fnAbreTelaResultadoPesquisa(ByVal p_intEmpresa As Integer,
                                                ByVal p_strUsuario As String,
                                                ByVal p_blnEntrada As Boolean,
                                                ByVal p_objDoc As List(Of basDocumento)) As basDocumentoExtendido
        Try
            Dim frmResultadoPesquisa As New frmDevolucaoResultadoPesquisa(p_intEmpresa, p_strUsuario, p_blnEntrada, p_objDoc)
            frmResultadoPesquisa.ShowDialog()
            frmResultadoPesquisa.Dispose()
            Return frmResultadoPesquisa.NotaSelecionada
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "fnCapturarItemQuantidade()"
    ''' <summary>
    ''' fnCapturarItemQuantidade returns a clone of the item scaled to the requested quantity. Each
    ''' monetary and tax field is prorated and then passed through Globais.fnTruncar. For example,
    ''' with Qtdmat 10, Valicms 15.00 and a quantity of 4, Valicms becomes 15 / 10 * 4 = 6.00. An
    ''' out-of-range quantity shows a warning and returns Nothing.
    ''' </summary>
    Private Function fnCapturarItemQuantidade(p_dblQuantidade As Double, p_objItemDoc As basItemDocumento) As basItemDocumento
        Try
            ' The accepted range is 0 to Qtdmat, both ends included. Zero is allowed because
            ' sbInserirItemDevolucao calls this method with the remaining quantity, which is 0
            ' when the whole item is returned.
            If p_dblQuantidade >= 0 AndAlso p_dblQuantidade <= p_objItemDoc.Qtdmat Then
                Dim ItemDevolvido As basItemDocumento = Nothing
                ' Cloning leaves the caller's item untouched, so the same source item can be
                ' scaled once for the returned part and once for the remainder.
                ItemDevolvido = p_objItemDoc.Clone
                ItemDevolvido.Qtdmat = p_dblQuantidade

                ' Each prorated field uses the same pattern, original / Qtdmat * quantity. For
                ' example, Valacresc 3.00 on 6 units with 2 returned gives 3 / 6 * 2 = 1.00.
                ItemDevolvido.Valacresc = Globais.fnTruncar(p_objItemDoc.Valacresc / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valcofins = Globais.fnTruncar(p_objItemDoc.Valcofins / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valdesc = Globais.fnTruncar(p_objItemDoc.Valdesc / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valdescconv = Globais.fnTruncar(p_objItemDoc.Valdescconv / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valdesczona = Globais.fnTruncar(p_objItemDoc.Valdesczona / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valdespacess = Globais.fnTruncar(p_objItemDoc.Valdespacess / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valfrete = Globais.fnTruncar(p_objItemDoc.Valfrete / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valicms = Globais.fnTruncar(p_objItemDoc.Valicms / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valicmss = Globais.fnTruncar(p_objItemDoc.Valicmss / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valipi = Globais.fnTruncar(p_objItemDoc.Valipi / p_objItemDoc.Qtdmat * p_dblQuantidade)

                ' Valitem is handled apart from the other fields. A nonzero Valitem is copied
                ' whole (only passed through fnTruncar), while the proportional formula is applied
                ' only when it is 0.
                If p_objItemDoc.Valitem = 0 Then
                    ItemDevolvido.Valitem = Globais.fnTruncar(p_objItemDoc.Valitem / p_objItemDoc.Qtdmat * p_dblQuantidade)
                Else
                    ItemDevolvido.Valitem = Globais.fnTruncar((p_objItemDoc.Valitem))
                End If

                ItemDevolvido.Valorredcred = Globais.fnTruncar(p_objItemDoc.Valorredcred / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valpis = Globais.fnTruncar(p_objItemDoc.Valpis / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valseguro = Globais.fnTruncar(p_objItemDoc.Valseguro / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valsubcofins = Globais.fnTruncar(p_objItemDoc.Valsubcofins / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ItemDevolvido.Valsubpis = Globais.fnTruncar(p_objItemDoc.Valsubpis / p_objItemDoc.Qtdmat * p_dblQuantidade)
                ' Valtotal is prorated like the taxes, and sbCalcularCamposDevolucao and the
                ' document header later sum it.
                ItemDevolvido.Valtotal = Globais.fnTruncar(p_objItemDoc.Valtotal / p_objItemDoc.Qtdmat * p_dblQuantidade)
                Return ItemDevolvido
            Else
                sbMsgOk("A quantidade informada é inválida.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception("", ex)
        End Try
    End Function
#End Region

#Region "sbCalcularCamposDevolucao()"
    ''' <summary>
    ''' sbCalcularCamposDevolucao refreshes the two summary boxes from objListaItensDevolucao. It
    ''' shows the number of lines, not units, and the sum of Valtotal. For example, two lines worth
    ''' 12.50 and 7.50 show 2 and 20.00.
    ''' </summary>
    Private Sub sbCalcularCamposDevolucao()
        Try
            txtQuantidadeDevolvida.Text = objListaItensDevolucao.Count
            txtValorTotal.Text = ""
            Dim dblValorTotal As Double
            For I = 0 To objListaItensDevolucao.Count - 1
                ' Each summary entry is converted back to basItemDocumento to read its Valtotal.
                dblValorTotal += New basItemDocumento(objListaItensDevolucao.Item(I)).Valtotal
            Next
            txtValorTotal.Text = fnFormataValorMonetario(dblValorTotal, False, False)
        Catch ex As Exception
            Throw New Exception("Erro ao calcular campos.", ex)
        End Try
    End Sub
#End Region

#Region "sbSelecionarTodosItens()"
    ''' <summary>
    ''' sbSelecionarTodosItens moves every item of the current document, at full quantity, into the
    ''' return list. It asks for a CFOP per item unless the operator chose to reuse the first one,
    ''' and it empties the available-items grid.
    ''' </summary>
    Private Sub sbSelecionarTodosItens()
        Try
            Dim blnTodosTipoMovimento As Boolean
            Dim strCFOP As String = ""

            If objDocumento.Itens IsNot Nothing Then
                ' If the last chosen item came from this same document, the whole return list is
                ' discarded first so items are not doubled. For example, after picking item 2 of
                ' sequence 100, selecting all items of sequence 100 rebuilds the list with every
                ' item once.
                If objListaItensDevolucao.Count > 0 AndAlso objListaItensDevolucao.Last.SeqDoc = objDocumento.Seq Then
                    objListaItensDevolucao = New List(Of basItemNotaResumo)
                End If

                For intContador As Integer = 0 To objDocumento.Itens.Count - 1
                    Dim objItemDevolvido As basItemDocumento = objDocumento.Itens.Item(intContador)
                    ' After the first item the operator may keep the same CFOP. Later iterations
                    ' then skip the prompt but still pass through validation.
                    If Not blnTodosTipoMovimento Then
                        strCFOP = sbMsgPrompt("Insira o CFOP do item " & objDocumento.Itens.Item(intContador).Item & ": ", negDocumento.NomeDaAplicacao,
                                          True, False, 4, AddressOf fnCapturarCFOP)
                    End If
                    ' An invalid CFOP is asked again until it is valid. An empty answer leaves the
                    ' method before the grids are rebound.
                    While Not fnValidarCFOPDevolucao(strCFOP, CInt(IIf(blnEntrada = False,
                                                                                 negCFOP.enm_TipoCFOP.Saida,
                                                                                 negCFOP.enm_TipoCFOP.Entrada)))
                        If strCFOP = "" Then
                            Exit Sub
                        End If
                        sbMsgOk("CFOP Inválido! Favor inserir um CFOP de Devolução.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                        strCFOP = sbMsgPrompt("Insira o CFOP do item " & objDocumento.Itens.Item(intContador).Item & ": ", negDocumento.NomeDaAplicacao,
                                          True, False, AddressOf fnCapturarCFOP)
                    End While
                    If Not blnTodosTipoMovimento Then
                        ' This question is asked only while the reuse flag is still False, so
                        ' answering Yes once stops every later CFOP prompt.
                        blnTodosTipoMovimento = CBool(IIf(sbMsgSimNao("Deseja repetir o mesmo CFOP para os itens restantes?", negDocumento.NomeDaAplicacao, ImagemMsg.Pergunta, 0) = MsgBoxResult.Yes, True, False))
                    End If
                    ' The CFOP and the link to the source sequence are written onto objDocumento's
                    ' own item objects before their summaries are added.
                    objItemDevolvido.Natoper = CInt(strCFOP)
                    objItemDevolvido.Itemrelacionado = objDocumento.Seq
                    objListaItensDevolucao.Add(New basItemNotaResumo(objItemDevolvido))
                Next

                ' All items are now selected, so the available list is replaced by an empty one
                ' and rebound.
                objListaItensNota = New List(Of basItemDocumentoResumo)
                objBindingItensNota.DataSource = objListaItensNota
                objBindingItensNota.ResetBindings(False)

                ' The return list is sorted by item number so the grid shows items in the source
                ' order.
                objListaItensDevolucao.Sort(Function(x, y) (x.Item.CompareTo(y.Item)))

                objBindingItensDevolucao.DataSource = objListaItensDevolucao
                objBindingItensDevolucao.ResetBindings(False)
                sbCalcularCamposDevolucao()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar itens.", ex)
        End Try
    End Sub
#End Region

#Region "sbLimparDevolucao()"
    ''' <summary>
    ''' sbLimparDevolucao acts only when something is selected. It discards every chosen item,
    ''' including items from other documents, and rebuilds the available list from
    ''' objDocumento.Itens at full quantities, which undoes any partial returns.
    ''' </summary>
    Private Sub sbLimparDevolucao()
        Try
            If objListaItensDevolucao.Count > 0 Then
                objListaItensDevolucao = New List(Of basItemNotaResumo)
                objBindingItensDevolucao.DataSource = objListaItensDevolucao
                objBindingItensDevolucao.ResetBindings(False)
                objListaItensNota = objDocumento.Itens.Select(Function(Nota) New basItemDocumentoResumo(Nota)).ToList
                objBindingItensNota.DataSource = objListaItensNota
                ' The sort runs on the list that is already bound, so ResetBindings afterwards
                ' shows the new order.
                objListaItensNota.Sort(Function(x, y) (x.Item.CompareTo(y.Item)))
                objBindingItensNota.ResetBindings(False)
                txtQuantidadeDevolvida.Text = ""
                txtValorTotal.Text = ""
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao limpar itens.", ex)
        End Try
    End Sub
#End Region

#Region "sbCalcularCamposDocumento()"
    ''' <summary>
    ''' sbCalcularCamposDocumento recomputes the header totals of objDocumento from its Itens, which
    ''' sbPrepararDocumento has just set to the return items. It also renumbers the items and stamps
    ''' the return date and time on the header and on each item.
    ''' </summary>
    Private Sub sbCalcularCamposDocumento()
        Try
            Dim dblIcmsTotal As Double = 0
            Dim dblIcmsSubstituicaoTotal As Double = 0
            Dim dblIpiTotal As Double = 0
            Dim dblTotalProdutos As Double = 0
            Dim dblTotalDespAcessorias As Double = 0
            Dim dblBaseIcmsNormal As Double = 0
            Dim dblBaseIcmsSubstituicao As Double = 0
            Dim dblValorDescontoTotal As Double = 0
            Dim dblValorFreteTotal As Double = 0
            Dim dblValorSeguroTotal As Double = 0
            Dim dblValorDespesasTotal As Double = 0
            ' The header totals are reset before summing, so no value left from the source
            ' document survives.
            objDocumento.Valicms = Convert.ToString("0")
            objDocumento.Valicmssub = Convert.ToString("0")
            objDocumento.Valipi = Convert.ToString("0")
            objDocumento.Valtotprod = Convert.ToString("0")
            objDocumento.Valdespacess = Convert.ToString("0")
            objDocumento.Baseicms = Convert.ToString("0")
            objDocumento.Baseicmssub = Convert.ToString("0")
            objDocumento.Valdesc = Convert.ToString("0")
            objDocumento.Valfrete = Convert.ToString("0")
            objDocumento.Valseguro = Convert.ToString("0")
            objDocumento.Valdespacess = Convert.ToString("0")
            ' The header is stamped with status "3" and its number and series are blanked, as is
            ' done for each item below.
            objDocumento.Status = "3"
            objDocumento.Numnf = ""
            objDocumento.Serienf = ""

            For intContador As Integer = 0 To objDocumento.Itens.Count - 1

                ' Each item value goes through fnFormataValorMonetario, and the result is
                ' converted to Double when it is added to the running sum.
                dblIcmsTotal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valicms, False, False)
                dblIcmsSubstituicaoTotal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valicmss, False, False)
                dblIpiTotal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valipi, False, False)
                dblTotalProdutos += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valtotal, False, False)
                dblTotalDespAcessorias += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valdespacess, False, False)
                dblBaseIcmsNormal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Baseicms, False, False)
                dblBaseIcmsSubstituicao += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Baseicmss, False, False)
                dblValorDescontoTotal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valdesc, False, False)
                dblValorFreteTotal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valfrete, False, False)
                dblValorSeguroTotal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valseguro, False, False)
                dblValorDespesasTotal += fnFormataValorMonetario(objDocumento.Itens.Item(intContador).Valdespacess, False, False)

                ' Items are renumbered 1 to n in list order. For example, chosen items 2 and 5
                ' become 1 and 2. sbTentarFaturarDocumento later matches items by this number.
                objDocumento.Itens.Item(intContador).Item = intContador + 1
                ' Every item receives the return date and time from dtDataDevolucao, and its
                ' emission date is blanked.
                objDocumento.Itens.Item(intContador).Dtatdoc = fnConverterData(dtDataDevolucao.Value)
                objDocumento.Itens.Item(intContador).Dtemdoc = ""
                objDocumento.Itens.Item(intContador).Hratdoc = fnConverterHora(dtDataDevolucao.Value)
                objDocumento.Itens.Item(intContador).Status = "3"
                objDocumento.Itens.Item(intContador).Numnf = ""
                objDocumento.Itens.Item(intContador).Serienf = ""

            Next

            ' Every header total is truncated with Globais.fnTruncar before it is stored as text.
            objDocumento.Valicms = CStr(Globais.fnTruncar(dblIcmsTotal))
            objDocumento.Valicmssub = CStr(Globais.fnTruncar(dblIcmsSubstituicaoTotal))
            objDocumento.Valipi = CStr(Globais.fnTruncar(dblIpiTotal))
            objDocumento.Valtotprod = CStr(Globais.fnTruncar(dblTotalProdutos))
            objDocumento.Valdespacess = CStr(Globais.fnTruncar(dblTotalDespAcessorias))
            objDocumento.Baseicms = CStr(Globais.fnTruncar(dblBaseIcmsNormal))
            objDocumento.Baseicmssub = CStr(Globais.fnTruncar(dblBaseIcmsSubstituicao))
            objDocumento.Valdesc = CStr(Globais.fnTruncar(dblValorDescontoTotal))
            objDocumento.Valfrete = CStr(Globais.fnTruncar(dblValorFreteTotal))
            objDocumento.Valseguro = CStr(Globais.fnTruncar(dblValorSeguroTotal))
            ' This sum reads the same Valdespacess field as the accessory-expense sum, so it
            ' stores the same value again.
            objDocumento.Valdespacess = CStr(Globais.fnTruncar(dblValorDespesasTotal))
            objDocumento.Dtatdoc = fnConverterData(dtDataDevolucao.Value)
            objDocumento.Dtemdoc = dtDataDevolucao.Value
            objDocumento.Dtesdoc = dtDataDevolucao.Value
            objDocumento.Totitens = objDocumento.Itens.Count
            ' The note total computed here is replaced in sbTentarFaturarDocumento by Valtotprod -
            ' Valdesc + Valacres before the header is updated.
            objDocumento.Valtotnota = CStr(dblTotalProdutos + dblValorFreteTotal + dblTotalDespAcessorias + dblValorSeguroTotal + dblValorDescontoTotal)
            ' CInt needs a numeric movement type. sbFaturarDocumento checks that the box is not
            ' empty before this method runs, and fnValidarTipoMovimento checks the code when the
            ' box loses focus.
            objDocumento.TipoMovimento = New basTipoMovimento(objNegTpMov.fnConsultaTipoMovimentoExtendido(Config.Empresa, CInt(txtTpMovDevolucao.Text)))
            objDocumento.Tpmov = CInt(txtTpMovDevolucao.Text)

            Dim objheandernf As New negHeaderNotaFiscal(Config.Empresa, Config.Usuario)

            objBindingDocumento.ResetBindings(False)
        Catch ex As Exception
            Throw New Exception("Erro ao atualizar documento.", ex)
        End Try
    End Sub
#End Region

#Region "sbPrepararDocumento()"
    ''' <summary>
    ''' sbPrepararDocumento turns objDocumento into the return document. It replaces Itens with the
    ''' chosen items, inverts the partner side and then recomputes the totals.
    ''' </summary>
    Private Sub sbPrepararDocumento()
        Try
            objDocumento.Itens = objListaItensDevolucao.Select(Function(Item) New basItemDocumento(Item)).ToList
            ' An entry document becomes a return addressed to a client (Tipofc 1), and an exit
            ' document becomes one addressed to a supplier (Tipofc 0). The matching object must
            ' have been set by fnVerificarDestinatario.
            If blnEntrada Then
                objDocumento.Tipofc = 1
                objDocumento.Codfc = objCliente.Codcliente
            Else
                objDocumento.Tipofc = 0
                objDocumento.Codfc = objFornecedor.Codforn
            End If
            ' The referenced sequence is copied while Seq still holds the source sequence, before
            ' fnInsereDoc assigns a new one.
            objDocumento.Seqnfereferenciada = objDocumento.Seq
            sbCalcularCamposDocumento()
        Catch ex As Exception
            Throw New Exception("Erro ao preparar documento.", ex)
        End Try
    End Sub
#End Region

#Region "sbFaturarDocumento()"
    ''' <summary>
    ''' sbFaturarDocumento confirms the return. It first checks prior returns recorded for the note
    ''' number, then the item list, the movement type and the recipient. It then resolves the
    ''' destination partner and calls sbTentarFaturarDocumento in the branch that has a valid
    ''' partner code.
    ''' </summary>
    Private Sub sbFaturarDocumento()
        Try
            ' objCliente and objFornecedor are locals here and hide the form fields of the same
            ' names. Assignments to them below do not change the fields used by fnCapturarCFOP and
            ' sbPrepararDocumento.
            Dim objCliente As New basCliente
            Dim objFornecedor As New basTBFOR
            Dim objNegDevolucao As New negDEVOLUCAO(intEmpresa, strUsuario)
            Dim lstnegDEVOLUCAO As New List(Of sa_pdv_Recebimento.basDEVOLUCAO)

            Dim objNegItemNFCE As New negNFCEITEM(intEmpresa, strUsuario)
            Dim lstNFCEITEM As New List(Of basNFCEITEM)
            Dim Itemdocumento As New basItemDocumento
            Dim strDescricao As String = ""
            Dim blnCampoValido As Boolean = False

            Dim objNegNfce As New negNFCE(intEmpresa, strUsuario)
            Dim blnExistedevolução As Boolean = False
            Dim objFornecedor1 As New basTBFORExtendido

            ' Prior returns are looked up by the note number typed in the filter. CInt throws on
            ' empty or non-numeric text, and the error is reported through the outer handler.
            lstnegDEVOLUCAO = objNegDevolucao.fnConsultaNumeroNFCE(intEmpresa, CInt(txtNota.Text))

            If lstnegDEVOLUCAO.Count > 0 Then
                lstnegDEVOLUCAO.ForEach(Sub(Devolucao As sa_pdv_Recebimento.basDEVOLUCAO)

                                            ' The flag is reset for each return record, so a
                                            ' Status "2" document skips item matching for that
                                            ' record only.
                                            blnExistedevolução = False
                                            Dim lstnegnfce As List(Of basNFCE)
                                            lstnegnfce = objNegNfce.fnConsulta01(Devolucao.Empresa, Devolucao.IdNfceDevolucao, Devolucao.Numeropdv)
                                            If lstnegnfce.Count > 0 Then
                                                Dim lstnegdocumento As List(Of basDocumento)
                                                lstnegnfce.ForEach(Sub(NFCE As basNFCE)

                                                                       lstnegdocumento = objNegDocumento.fnConsulta01(NFCE.Empresa, NFCE.Seqdoc)
                                                                       If lstnegdocumento.Count > 0 Then
                                                                           lstnegdocumento.ForEach(Sub(AuxDocumento As basDocumento)
                                                                                                       ' A linked document with Status "2" sets
                                                                                                       ' blnExistedevolução, so item matching is skipped
                                                                                                       ' for this record only.
                                                                                                       If AuxDocumento.Status.Trim = "2" Then
                                                                                                           blnExistedevolução = True
                                                                                                       End If
                                                                                                   End Sub)
                                                                       End If
                                                                   End Sub)

                                            End If

                                            If Not blnExistedevolução Then

                                                ' The NFC-e items of the prior return are compared
                                                ' with the items now chosen.
                                                lstNFCEITEM = objNegItemNFCE.fnConsulta01(Devolucao.Empresa, Devolucao.IdNfceDevolucao, Devolucao.Numeropdv)
                                                If lstNFCEITEM.Count > 0 Then
                                                    lstNFCEITEM.ForEach(Sub(ItemNFCE As basNFCEITEM)
                                                                            objListaItensDevolucao.ForEach(Sub(ItemDevolucao As basItemNotaResumo)

                                                                                                               ' Each chosen item is reloaded from the database by
                                                                                                               ' its source sequence and item number, and First
                                                                                                               ' throws if no row is found. A match on Codequiv
                                                                                                               ' against Codmat records the NFC-e description for
                                                                                                               ' the message.
                                                                                                               Itemdocumento = objNegItensDocumento.fnConsulta01(intEmpresa, ItemDevolucao.SeqDoc, ItemDevolucao.Item).First
                                                                                                               If ItemNFCE.Codequiv.Trim = Itemdocumento.Codmat.Trim Then
                                                                                                                   strDescricao = ItemNFCE.Descricao.Trim
                                                                                                                   ' blnCampoValido is never set back to False, so a
                                                                                                                   ' single match in any record blocks the whole
                                                                                                                   ' confirmation.
                                                                                                                   blnCampoValido = True

                                                                                                               End If
                                                                                                           End Sub)
                                                                        End Sub)
                                                End If
                                            End If

                                        End Sub)
            End If

            ' Each guard below shows its own message and stops: an empty list, a missing movement
            ' type, or a failed recipient check.
            If Not blnCampoValido Then

                If objListaItensDevolucao.Count > 0 Then
                    If txtTpMovDevolucao.Text <> "" Then
                        If fnVerificarDestinatario() Then

                            ' sbPrepararDocumento must run before the partner code is tested,
                            ' because it sets Codfc to the inverted partner.
                            sbPrepararDocumento()

                            ' A partner code of 0, or the configured walk-in NFC-e client code,
                            ' means no real recipient, so the operator must pick a supplier before
                            ' invoicing.
                            If objDocumento.Codfc = Config.IN_ClienteAvulsoNFCE Or objDocumento.Codfc = 0 Then

                                If sbMsgSimNao("Atençao, Fornecedor não informado, deseja seleciona-lo?", "NF-e", 1) = vbYes Then
                                    ' The capture screen's result may be Nothing or carry code 0.
                                    ' Both cases end with the same warning, and nothing is
                                    ' inserted.
                                    objFornecedor1 = negFornecedor.fnChamarTelaCaptura(intEmpresa, strUsuario)
                                    If objFornecedor1 IsNot Nothing Then

                                        If objFornecedor1.Codforn <> 0 Then


                                            ' The chosen supplier's code, name and address replace
                                            ' the document's recipient fields before the insert.
                                            objDocumento.Codfc = objFornecedor1.Codforn
                                            objDocumento.Nomefc = objFornecedor1.Razsocial
                                            objDocumento.Endereco = objFornecedor1.Endereco
                                            objDocumento.Bairro = objFornecedor1.Bairro
                                            objDocumento.Cidade = objFornecedor1.Cidade
                                            objDocumento.Codcidade = objFornecedor1.Codcidade
                                            objDocumento.Uf = objFornecedor1.Uf
                                            objDocumento.Pais = objFornecedor1.Pais
                                            objDocumento.Cep = objFornecedor1.Cep
                                            objDocumento.Cxapostal = objFornecedor1.Cxapostal

                                            sbTentarFaturarDocumento()

                                        Else

                                            Call sbMsgOk("É preciso informar o Fornecedor para continuar. ", "NF-e", ImagemMsg.Alerta)

                                        End If

                                    Else

                                        Call sbMsgOk("É preciso informar o Fornecedor para continuar. ", "NF-e", ImagemMsg.Alerta)

                                    End If


                                Else
                                    Call sbMsgOk("É preciso informar o Fornecedor para continuar. ", "NF-e", ImagemMsg.Alerta)

                                End If

                            Else

                                ' The partner code is looked up as a client. On an exit-document
                                ' return, Codfc holds a supplier code, so this lookup may find
                                ' nothing.
                                objCliente = objNegCliente.fnConsultaUnico(intEmpresa, CStr(objDocumento.Codfc))

                                ' When a client was found and the document is addressed to a
                                ' client (Tipofc 1), the supplier with the same CPF/CNPJ is looked
                                ' up. Otherwise Codfc is read as a supplier code and copied field
                                ' by field into objFornecedor1.
                                If objCliente IsNot Nothing AndAlso objDocumento.Tipofc = 1 Then
                                    objFornecedor1 = objNegFornecedor.fnConsultaCPFCNPJ(objCliente.Cgccpf)
                                Else

                                    objFornecedor = objNegFornecedor.fnConsultarFornecedor(Config.Empresa, objDocumento.Codfc)
                                    objFornecedor1.Codforn = objFornecedor.Codforn
                                    objFornecedor1.Razsocial = objFornecedor.Razsocial
                                    objFornecedor1.Endereco = objFornecedor.Endereco
                                    objFornecedor1.Bairro = objFornecedor.Bairro
                                    objFornecedor1.Cidade = objFornecedor.Cidade
                                    objFornecedor1.Codcidade = objFornecedor.Codcidade
                                    objFornecedor1.Uf = objFornecedor.Uf
                                    objFornecedor1.Pais = objFornecedor.Pais
                                    objFornecedor1.Cep = objFornecedor.Cep
                                    objFornecedor1.Cxapostal = objFornecedor.Cxapostal
                                End If

                                ' For an entry-document return with both registrations found, the
                                ' client's data is used as the recipient. Otherwise a found
                                ' supplier's data is used.
                                If objFornecedor1 IsNot Nothing AndAlso objFornecedor1.Codforn <> 0 AndAlso objCliente IsNot Nothing And blnEntrada Then

                                    objDocumento.Codfc = objCliente.Codcliente
                                    objDocumento.Nomefc = objCliente.Razsocial
                                    objDocumento.Endereco = objCliente.Endereco
                                    objDocumento.Bairro = objCliente.Bairro
                                    objDocumento.Cidade = objCliente.Cidade
                                    objDocumento.Codcidade = objCliente.Codcidade
                                    objDocumento.Uf = objCliente.Uf
                                    objDocumento.Pais = objCliente.Pais
                                    objDocumento.Cep = objCliente.Cep
                                    objDocumento.Cxapostal = objCliente.Cxapostal

                                    sbTentarFaturarDocumento()

                                ElseIf objFornecedor1 IsNot Nothing AndAlso objFornecedor1.Codforn <> 0 Then

                                    ' The supplier's code, name and address become the recipient
                                    ' fields.
                                    objDocumento.Codfc = objFornecedor1.Codforn
                                    objDocumento.Nomefc = objFornecedor1.Razsocial
                                    objDocumento.Endereco = objFornecedor1.Endereco
                                    objDocumento.Bairro = objFornecedor1.Bairro
                                    objDocumento.Cidade = objFornecedor1.Cidade
                                    objDocumento.Codcidade = objFornecedor1.Codcidade
                                    objDocumento.Uf = objFornecedor1.Uf
                                    objDocumento.Pais = objFornecedor1.Pais
                                    objDocumento.Cep = objFornecedor1.Cep
                                    objDocumento.Cxapostal = objFornecedor1.Cxapostal

                                    sbTentarFaturarDocumento()

                                Else

                                    ' No matching supplier exists, so the supplier maintenance
                                    ' screen opens pre-filled from the client. The supplier is
                                    ' then looked up again by the client's CPF/CNPJ, and invoicing
                                    ' goes on only if the registration now exists.
                                    negFornecedor.sbChamaTelaManutencao(intEmpresa, strUsuario, objCliente)
                                    objFornecedor1 = objNegFornecedor.fnConsultaCPFCNPJ(objCliente.Cgccpf)

                                    If objFornecedor1 IsNot Nothing AndAlso objFornecedor1.Codforn <> 0 Then
                                        objDocumento.Codfc = objFornecedor1.Codforn
                                        objDocumento.Nomefc = objFornecedor1.Razsocial
                                        objDocumento.Endereco = objFornecedor1.Endereco
                                        objDocumento.Bairro = objFornecedor1.Bairro
                                        objDocumento.Cidade = objFornecedor1.Cidade
                                        objDocumento.Codcidade = objFornecedor1.Codcidade
                                        objDocumento.Uf = objFornecedor1.Uf
                                        objDocumento.Pais = objFornecedor1.Pais
                                        objDocumento.Cep = objFornecedor1.Cep
                                        objDocumento.Cxapostal = objFornecedor1.Cxapostal
                                        sbTentarFaturarDocumento()
                                    Else
                                        Call sbMsgOk("É preciso informar o Fornecedor para continuar. ", "NF-e", ImagemMsg.Alerta)
                                    End If
                                End If

                            End If
                        End If

                    Else
                        ' A missing movement type returns focus to its box so the operator can
                        ' fill it and confirm again.
                        sbMsgOk("Por favor informe o tipo de movimento para esta devolução.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                        txtTpMovDevolucao.Focus()
                    End If
                Else
                    sbMsgOk("A lista de itens para devolução está vazia!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                End If
            Else
                ' The message names the last matching NFC-e item description found in the loops
                ' above.
                sbMsgOk("Devolução do Item " & strDescricao & " já existente para Nota " & txtNota.Text, negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao faturar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' sbTentarFaturarDocumento inserts the prepared return. It loads the source credits, inserts a
    ''' copy of objDocumento, completes and updates the header, and copies the database-assigned
    ''' item fields back onto the items. It then writes the credit parcel, clears the screen and
    ''' keeps the new document in objDocumento.
    ''' </summary>
    Private Sub sbTentarFaturarDocumento()
        Try
            Dim strSEQ As String
            Dim objCFOPs As List(Of basCFOP)
            Dim objNegCFOP As negCFOP
            ' The source sequence is read from the filter box now, because sbLimparTela at the end
            ' resets the filters bound to that box.
            strSEQ = txtSEQ.Text
            objNegCFOP = New negCFOP(intEmpresa, strUsuario)
            objCFOPs = New List(Of basCFOP)
            ' The source document's credits are loaded by its sequence, and installments numbered
            ' 0 are dropped.
            objDocumento.Creditos = objNegCredito.fnConsultaSEQ(Config.Empresa, objDocumento.Seq)
            objDocumento.Creditos.RemoveAll(Function(c) c.Numparc = 0)

            Dim objNovoDocumento As New basDocumentoExtendido(objDocumento)
            ' Seqmat is cleared on every item before the insert; the insert assigns new values
            ' that are read back after the update.
            For i = 0 To objNovoDocumento.Itens.Count - 1
                objNovoDocumento.Itens.Item(i).Seqmat = 0
            Next
            If sbMsgSimNao("Deseja inserir observação no documento?", "Documento", 1) = MsgBoxResult.Yes Then
                ' The optional observation is limited to 250 characters by the prompt.
                objNovoDocumento.Obs = sbMsgPrompt("Observação", "Documento", False, True, 250)
            End If
            ' fnInsereDoc returns the new sequence, and every later step on the header and items
            ' uses it.
            objNovoDocumento.Seq = objNegDocumento.fnInsereDoc(objNovoDocumento)
            objNovoDocumento.Serienf = ""
            objNovoDocumento.Numnf = ""
            ' The header's operation nature is taken from the first item's CFOP, and its
            ' description from the last row of that CFOP lookup.
            objNovoDocumento.Natoper = objNovoDocumento.Itens.First.Natoper
            objCFOPs = objNegCFOP.fnConsulta01(intEmpresa, objNovoDocumento.Natoper)
            objNovoDocumento.Nomenop = objCFOPs.Last.Descricao
            ' Seqrelacionado keeps the link to the source document, since objDocumento.Seq still
            ' holds the source sequence at this point.
            objNovoDocumento.Seqrelacionado = objDocumento.Seq
            For i = 0 To objNovoDocumento.Itens.Count - 1
                objNovoDocumento.Itens.Item(i).Serienf = ""
                objNovoDocumento.Itens.Item(i).Numnf = ""
                objNovoDocumento.Itens.Item(i).Tpmov = objNovoDocumento.Tpmov
                ' Each item gets the header's movement type and IPI situation "53", and its blank
                ' number and series.
                objNovoDocumento.Itens.Item(i).Cstipi = "53"
                ' Valorfinal = Valitem - Valdesc + Valacresc. For example, 50.00 - 5.00 + 2.00 =
                ' 47.00.
                objNovoDocumento.Itens.Item(i).Valorfinal = objNovoDocumento.Itens.Item(i).Valitem - objNovoDocumento.Itens.Item(i).Valdesc + objNovoDocumento.Itens.Item(i).Valacresc
            Next
            ' The note total is recomputed here, replacing the value set in
            ' sbCalcularCamposDocumento.
            objNovoDocumento.Valtotnota = objNovoDocumento.Valtotprod - objNovoDocumento.Valdesc + objNovoDocumento.Valacres
            objNovoDocumento.Totdup = 1
            objNovoDocumento.Numped = 0
            objNovoDocumento.Tipocre = 1

            ' The header is saved again after these fields are completed, because they were set
            ' after the insert.
            objNegDocumento.sbAlterar(New basDocumento(objNovoDocumento))

            Dim objDocumentoAVista As basDocumentoExtendido
            ' The full document is read back so the item rows created by the insert can be matched
            ' by company, sequence and item number.
            objDocumentoAVista = objNegDocumento.fnConsultaDocumentoCompleto(intEmpresa, objNovoDocumento.Seq)

            objNovoDocumento.Itens.ForEach(Sub(ITEM As basItemDocumento)
                                               Dim ItemAuxiliar As basItemDocumento
                                               ItemAuxiliar = objDocumentoAVista.Itens.Find(Function(AuxItem) AuxItem.Empresa = objNovoDocumento.Empresa And AuxItem.Seq = objNovoDocumento.Seq And AuxItem.Item = ITEM.Item)
                                               If ItemAuxiliar IsNot Nothing Then
                                                   ' Seqmat, Flcmes and Qtdest come from the stored
                                                   ' row, and Seq is set to the new sequence, before
                                                   ' each item is updated.
                                                   ITEM.Seqmat = ItemAuxiliar.Seqmat
                                                   ITEM.Flcmes = ItemAuxiliar.Flcmes
                                                   ITEM.Qtdest = ItemAuxiliar.Qtdest
                                                   ITEM.Seq = objNovoDocumento.Seq
                                                   objNegDocumento.NegItens.sbAlterar(ITEM)
                                               End If
                                           End Sub)

            Me.DialogResult = DialogResult.OK
            ' The credit parcel is written before sbLimparTela runs, while txtValorTotal still
            ' holds the return total.
            sbPrepararDuplicatas(objNovoDocumento)
            sbLimparTela()
            ' objDocumento now wraps the new document, SeqOriginal records the source sequence,
            ' and blnFaturamento stops sbSair from clearing it.
            objDocumento = New basDocumentoTela(objNovoDocumento)
            objDocumento.SeqOriginal = CInt(strSEQ)
            blnFaturamento = True
            Call sbMsgOk("Devolução realizada com sucesso. Documento : " & objNovoDocumento.Seq, "NF-e", ImagemMsg.Pergunta)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "fnVerificarDestinatario()"
    ''' <summary>
    ''' fnVerificarDestinatario makes sure the partner also exists on the opposite side, matched by
    ''' CPF/CNPJ: a supplier must also be a client, and a client must also be a supplier. It returns
    ''' True when the counterpart is found or captured. Otherwise it opens a registration or capture
    ''' screen and returns False, so the operator has to confirm again.
    ''' </summary>
    Private Function fnVerificarDestinatario() As Boolean
        Dim lstClientes As New List(Of basCliente)
        Dim lstFornecedores As New List(Of basTBFOR)
        Try
            Dim objFornecedor As New basTBFORExtendido
            ' Tipofc here is still the source document's value, because sbPrepararDocumento runs
            ' only after this check succeeds.
            If objDocumento.Tipofc = 0 Then
                lstClientes = objNegCliente.fnConsultaFiltros(Config.Empresa, New basFiltrosCliente With {.CPFCNPJ = Me.objFornecedor.Cgccpf}, 0)

            Else
                ' Clients with a blank CPF/CNPJ are not searched, so lstFornecedores stays empty
                ' and the walk-in handling below applies.
                If objCliente.Cgccpf.Trim <> "" Then
                    lstFornecedores = objNegFornecedor.fnConsultaFiltros(Config.Empresa, New basFiltrosFornecedor With {.CPFCNPJ = objCliente.Cgccpf}, 0)
                End If

            End If

            ' The first match replaces the form's client or supplier field, and
            ' sbPrepararDocumento later reads that field.
            If lstClientes.Count > 0 Then
                objCliente = lstClientes.First
            End If

            If lstFornecedores.Count > 0 Then
                Me.objFornecedor = lstFornecedores.First
            End If

            If blnEntrada Then
                If objCliente Is Nothing Then
                    sbMsgOk("O Fornecedor desta nota não está cadastrado como Cliente. Para realizar a Devolução, por favor, realize o cadastro.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                    ' The client registration screen opens pre-filled from the supplier. The
                    ' method then falls through with its default False, so the invoice does not go
                    ' on.
                    negCliente.sbChamarTelaManutencao(Config.Empresa, Config.Usuario, Me.objFornecedor)
                Else
                    Return True
                End If
            Else
                If Me.objFornecedor Is Nothing Then
                    sbMsgOk("O Cliente desta nota não está cadastrado como Fornecedor. Para realizar a Devolução, por favor, realize o cadastro.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                    ' A client with no CPF/CNPJ, or the walk-in NFC-e client, cannot be matched,
                    ' so the operator picks an existing supplier instead. Other clients open
                    ' supplier maintenance pre-filled from the client.
                    If objCliente.Cgccpf.Trim = "" Or objCliente.Codcliente = Config.IN_ClienteAvulsoNFCE Then
                        objFornecedor = negFornecedor.fnChamarTelaCaptura(intEmpresa, strUsuario)
                        If objFornecedor IsNot Nothing Then
                            ' The captured supplier is converted to basTBFOR and stored in the
                            ' form field that sbPrepararDocumento reads.
                            Me.objFornecedor = New basTBFOR(objFornecedor)
                            Return True
                        Else
                            sbMsgOk("É necessário informar o Cliente cadastrado como Fornecedor para realizar a Devolução", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                        End If
                    Else
                        negFornecedor.sbChamaTelaManutencao(Config.Empresa, Config.Usuario, objCliente)
                    End If
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao verificar destinatário.", ex)
        End Try
    End Function

#End Region

#Region "sbPrepararDuplicatas()"
    ''' <summary>
    ''' sbPrepararDuplicatas replaces the credits with a single parcel equal to the return total,
    ''' dated on the return date and tied to the new sequence, and persists it. The XML marks it as
    ''' an installment order with one installment.
    ''' </summary>
    Private Sub sbPrepararDuplicatas(p_objDocumentoExtendido As basDocumentoExtendido)
        Try
            objDocumento.Creditos = New List(Of basCredito)
            ' CDbl reads the formatted total that sbCalcularCamposDevolucao put in txtValorTotal,
            ' so the box must hold a value that CDbl can parse.
            objDocumento.Creditos.Add(New basCredito With {
                        .Valparc = CDbl(txtValorTotal.Text),
                        .Dataparc = fnConverterData(dtDataDevolucao.Value),
                        .Seq = p_objDocumentoExtendido.Seq,
                        .Numped = p_objDocumentoExtendido.Seq,
                        .Sequenciatrans = 1,
                        .Numparc = 1,
                        .Numdup = "",
                        .Tipoped = 2,
                        .Statusvertis = "PENDENTE",
                        .Empresa = Config.Empresa,
                        .Xmlcupom = New XDocument(<XmlCupom>
                                                      <Tipo>ParceladoPedido</Tipo>
                                                      <Cheque/>
                                                      <Cartao/>
                                                      <CartaFrete/>
                                                      <ParceladoPedido>
                                                          <QtdParcelas>1</QtdParcelas>
                                                      </ParceladoPedido>
                                                      <CodPlan>0</CodPlan>
                                                  </XmlCupom>)
                    })
            objNegCredito.sbPersistir(objDocumento.Creditos.First)
        Catch ex As Exception
            Throw New Exception("Erro ao preparar duplicatas.", ex)
        End Try
    End Sub
#End Region

#Region "sbPesquisar()"
    ''' <summary>
    ''' sbPesquisar finds source documents by the typed filters. It opens a chooser when more than
    ''' one matches, loads the partner and the items, removes fully returned documents through
    ''' sbProcurarItemRelacionado, and fills the filters and grids from the chosen document.
    ''' </summary>
    Private Sub sbPesquisar()
        Try
            Dim lstDocumentos As List(Of basDocumento)
            Dim objDocumentoResultado As basDocumentoExtendido
            Dim strTamanhocodigo As Object
            Dim strchaveCod As String = "SOFTWARE\WOW6432Node\cyvenor\Elroro\ini"
            ' The product code length is read from a local machine registry value. OpenSubKey
            ' returns Nothing when the key is missing, and the resulting error is reported through
            ' the outer handler.
            strTamanhocodigo = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strchaveCod).GetValue("Tamanho Codigo")
            If txtProduto.Text <> "" Then
                Dim StringProduto As String = txtProduto.Text
                ' The product code is left-padded with zeros to the registry length. For example,
                ' with a length of 6, "123" becomes "000123".
                txtProduto.Text = StringProduto.PadLeft(CInt(strTamanhocodigo), "0"c)
            End If
            ' EndEdit pushes any text still being edited into objFiltros before the filters are
            ' read.
            objBindingFiltros.EndEdit()
            ' The emission date counts as a filter only while its picker is enabled by the chData
            ' checkbox.
            objFiltros.DataEmissao = CStr(IIf(dtDataEmissao.Enabled, fnConverterData(dtDataEmissao.Value), ""))
            ' The accepted statuses are passed as a quoted list. Entry searches accept '1' as well
            ' as '4', 'H' and 'G'.
            objFiltros.Status = CStr(IIf(blnEntrada, "'1','4','H','G'", "'4','H','G'"))
            objFiltros.TelaNfce = blnTelaNfce
            ' At least one filter is required. The status and NFC-e flag set above do not count.
            If objFiltros.Cliente <> "" OrElse objFiltros.Nota <> "" OrElse objFiltros.SEQ <> "" _
                OrElse objFiltros.DataEmissao <> "" OrElse objFiltros.Produto <> "" Then
                lstDocumentos = objNegDocumento.fnConsultaFiltros(Val(Config.Empresa), objFiltros, blnEntrada)
                If lstDocumentos IsNot Nothing AndAlso lstDocumentos.Count > 0 Then
                    If lstDocumentos.Count = 1 Then
                        objDocumento = New basDocumentoTela(lstDocumentos.First)
                    ElseIf lstDocumentos.Count > 1 Then
                        ' With several matches, the operator chooses in a dialog, and cancelling
                        ' leaves the current screen as it was.
                        objDocumentoResultado = fnAbreTelaResultadoPesquisa(Val(Config.Empresa), Config.Usuario, True, lstDocumentos)
                        If objDocumentoResultado IsNot Nothing Then
                            objDocumento = New basDocumentoTela(objDocumentoResultado)
                        Else
                            Exit Sub
                        End If
                    End If
                    ' The partner of the found document is loaded into the form fields that
                    ' fnCapturarCFOP and fnVerificarDestinatario later read.
                    If objDocumento.Tipofc = "0" Then
                        objFornecedor = objNegFornecedor.fnConsultarFornecedor(Config.Empresa, objDocumento.Codfc)
                    Else
                        objCliente = objNegCliente.fnConsultaUnico(Config.Empresa, CStr(objDocumento.Codfc))
                    End If
                    ' Items are loaded from the database only when the search result did not bring
                    ' them.
                    If objDocumento.Itens.Count > 0 Then
                        objListaItensNota = objDocumento.Itens.Select(Function(Nota) New basItemDocumentoResumo(Nota)).ToList
                    Else
                        objDocumento.Itens = objNegItensDocumento.fnConsulta01(Val(Config.Empresa), objDocumento.Seq)
                        objListaItensNota = objDocumento.Itens.Select(Function(Nota) New basItemDocumentoResumo(Nota)).ToList
                    End If
                    ' sbProcurarItemRelacionado may empty objListaItensNota, and an empty list
                    ' here means nothing is left to return.
                    sbProcurarItemRelacionado()
                    If objListaItensNota.Count > 0 Then
                        ' The filters are overwritten with the found document's partner, note,
                        ' sequence and emission date, so the boxes show what was actually loaded.
                        objFiltros.Cliente = objDocumento.Codfc
                        objFiltros.NomeCliente = objDocumento.Nomefc
                        objFiltros.DataEmissao = objDocumento.Dtemdoc
                        objFiltros.Nota = objDocumento.Numnf
                        objFiltros.SEQ = objDocumento.Seq
                        dtDataEmissao.Value = objDocumento.Dtemdoc
                        objBindingDocumento.DataSource = objDocumento
                        objBindingItensNota.DataSource = objListaItensNota
                        objBindingDocumento.ResetBindings(False)
                        objBindingItensNota.ResetBindings(False)
                        ' The return list is not cleared, so items chosen from an earlier document
                        ' stay selected across searches.
                        objBindingItensDevolucao.ResetBindings(False)
                        objBindingFiltros.ResetBindings(False)
                        sbCalcularCamposDevolucao()
                    Else
                        Call sbMsgOk("Não há itens para devolver.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                    End If
                Else
                    Call sbMsgOk("Não há resultados para os filtros informados.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                End If
            Else
                Call sbMsgOk("Os filtros estão em branco!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub
#End Region

#Region "sbProcurarItemRelacionado()"
    ''' <summary>
    ''' sbProcurarItemRelacionado hides documents that were already fully returned. When the number
    ''' of items linked to this sequence equals the document's item count, the available list is
    ''' emptied. When the counts differ, every item is listed. For example, 2 of 5 items returned
    ''' shows all 5, and 5 of 5 shows none. With no linked items, the list is left as the caller
    ''' built it.
    ''' </summary>
    Private Sub sbProcurarItemRelacionado()
        Try
            Dim lstItensRelacionados As New List(Of basItemDocumento)
            Dim lstItens As New List(Of basItemDocumento)
            lstItensRelacionados = objNegItensDocumento.fnConsultaItensRelacionados(Config.Empresa, objDocumento.Seq)
            If lstItensRelacionados.Count > 0 AndAlso objDocumento.Itens.Count > 0 Then
                If lstItensRelacionados.Count <> objDocumento.Itens.Count Then
                    lstItens.AddRange(objDocumento.Itens)
                    If lstItens.Count > 0 Then
                        objListaItensNota = lstItens.Select(Function(Nota) New basItemDocumentoResumo(Nota)).ToList
                    Else
                        objListaItensNota = New List(Of basItemDocumentoResumo)
                    End If
                Else
                    objListaItensNota = New List(Of basItemDocumentoResumo)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao procurar item relacionado.", ex)
        End Try
    End Sub
#End Region

#Region "sbInserirItemDevolucao()"
    ''' <summary>
    ''' sbInserirItemDevolucao moves part or all of the selected grid row into the return list. It
    ''' asks for a CFOP and a quantity, adds the prorated part, and replaces the row with the
    ''' remainder or removes it when nothing remains.
    ''' </summary>
    Private Sub sbInserirItemDevolucao()
        Try
            If grdItens.CurrentRow IsNot Nothing Then
                Dim objItemTotal As basItemDocumento
                Dim strCFOP As String
                Dim objItemDevolvido As basItemDocumento
                ' The grid row index is used directly as the list index, which depends on the grid
                ' showing objListaItensNota in list order.
                objItemDevolvido = New basItemDocumento(objListaItensNota(grdItens.CurrentRow.Index))
                objItemDevolvido.Itemrelacionado = objDocumento.Seq
                Dim Lista = objListaItensDevolucao.Select(Function(Item) New basItemDocumento(Item)).ToList
                ' An item counts as already chosen when the same item number from the same source
                ' sequence is in the return list. After a partial return, the rest of that item
                ' can be added only after the chosen line is removed.
                Dim objItemRepetido As basItemDocumento = Lista.Find(Function(Item) Item.Item = objItemDevolvido.Item And Item.Itemrelacionado = objDocumento.Seq)
                If objItemRepetido Is Nothing Then
                    ' The CFOP prompt can call fnCapturarCFOP to pick from a list. An empty answer
                    ' at the validation loop cancels the insert.
                    strCFOP = sbMsgPrompt("Insira o CFOP do item " & objItemDevolvido.Item & ": ", negDocumento.NomeDaAplicacao,
                                         True, False, 4, AddressOf fnCapturarCFOP)
                    While Not fnValidarCFOPDevolucao(strCFOP, CInt(IIf(blnEntrada = False,
                                                                                negCFOP.enm_TipoCFOP.Saida,
                                                                                negCFOP.enm_TipoCFOP.Entrada)))
                        If strCFOP = "" Then
                            Exit Sub
                        End If
                        sbMsgOk("CFOP Inválido! Favor inserir um CFOP de Devolução.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                        strCFOP = sbMsgPrompt("Insira o CFOP do item " & objItemDevolvido.Item & ": ", negDocumento.NomeDaAplicacao,
                                         True, False, AddressOf fnCapturarCFOP)
                    End While
                    objItemDevolvido.Natoper = CInt(strCFOP)
                    ' Items with no quantity are skipped without a message.
                    If objItemDevolvido.Qtdmat > 0 Then
                        Dim strQuantidade As String
                        strQuantidade = sbMsgPrompt("Quantidade(1 à " & objItemDevolvido.Qtdmat & "): ", negDocumento.NomeDaAplicacao, True, True)
                        ' The quantity is asked again until it is above 0 and at most the row's
                        ' quantity. An empty answer after a rejection cancels.
                        While fnToDbl(strQuantidade) <= 0 OrElse fnToDbl(strQuantidade) > objItemDevolvido.Qtdmat
                            sbMsgOk("Quantidade inválida!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                            strQuantidade = sbMsgPrompt("Quantidade(1 à " & objItemDevolvido.Qtdmat & "): ", negDocumento.NomeDaAplicacao, True, True)
                            If strQuantidade = "" Then
                                Exit Sub
                            End If
                        End While
                        If CDbl(strQuantidade) > 0 AndAlso CDbl(strQuantidade) <= objItemDevolvido.Qtdmat Then
                            objItemDevolvido = fnCapturarItemQuantidade(CDbl(strQuantidade), objItemDevolvido)
                            If objItemDevolvido IsNot Nothing Then
                                objListaItensDevolucao.Add(New basItemNotaResumo(objItemDevolvido))
                                ' The remainder is recomputed from the row's current values. For
                                ' example, a row of 10 units with 4 returned becomes 6 units,
                                ' prorated. Returning all 10 leaves 0 units, and the row is
                                ' removed.
                                objItemTotal = New basItemDocumento(objListaItensNota(grdItens.CurrentRow.Index))
                                objItemTotal = fnCapturarItemQuantidade(objItemTotal.Qtdmat - CDbl(strQuantidade), objItemTotal)
                                If objItemTotal.Qtdmat > 0 Then
                                    objListaItensNota(grdItens.CurrentRow.Index) = New basItemDocumentoResumo(objItemTotal)
                                Else
                                    objListaItensNota.RemoveAt(grdItens.CurrentRow.Index)
                                End If
                            End If
                        End If
                    End If
                Else
                    ' A repeated item is refused before any prompt, and the grids are not
                    ' refreshed.
                    Call sbMsgOk("Este item já foi selecionado.", "Devolução de NFC-e", ImagemMsg.Alerta)

                    Exit Sub
                End If
                ' After a successful add, the return list is re-sorted by item number and both
                ' grids and the totals are refreshed.
                objListaItensDevolucao.Sort(Function(x, y) (x.Item.CompareTo(y.Item)))
                objBindingItensNota.ResetBindings(False)
                objBindingItensDevolucao.ResetBindings(False)
                sbCalcularCamposDevolucao()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar item.", ex)
        End Try
    End Sub
#End Region

#Region "sbRemoverItemDevolucao()"
    ''' <summary>
    ''' sbRemoverItemDevolucao takes the selected line out of the return list. For an item of the
    ''' current document, the available list gets the full original item back, replacing any partial
    ''' remainder. Items chosen from another document are only removed.
    ''' </summary>
    Private Sub sbRemoverItemDevolucao()
        Try
            If grdItensSelecionados.CurrentRow IsNot Nothing Then
                Dim objItemNota As basItemNotaResumo
                objItemNota = objListaItensDevolucao(grdItensSelecionados.CurrentRow.Index)
                Dim itemremov As basItemDocumento
                itemremov = New basItemDocumento(objItemNota)
                If itemremov.Itemrelacionado = objDocumento.Seq Then
                    Dim objItemRepetidoNota As basItemDocumentoResumo
                    Dim objItemRepetidoDocumento As basItemDocumentoResumo
                    ' If the available list still has a partial remainder of this item, it is
                    ' swapped for the full item from objDocumento.Itens, which restores the
                    ' original quantity.
                    objItemRepetidoNota = objListaItensNota.Find(Function(Item) Item.Item = objItemNota.Item)
                    If objItemRepetidoNota IsNot Nothing Then
                        objItemRepetidoDocumento = New basItemDocumentoResumo(objDocumento.Itens.Find(Function(Item) Item.Item = objItemNota.Item))
                        objListaItensNota.Remove(objItemRepetidoNota)
                        objListaItensNota.Add(objItemRepetidoDocumento)
                    Else
                        ' If the item had been fully returned, so its row is gone, its return line
                        ' is added back to the available list.
                        objListaItensNota.Add(New basItemDocumentoResumo(objItemNota))
                    End If
                    objListaItensDevolucao.Remove(objItemNota)
                    objListaItensNota.Sort(Function(x, y) (x.Item.CompareTo(y.Item)))
                Else
                    objListaItensDevolucao.Remove(objItemNota)
                End If
                objBindingItensNota.ResetBindings(False)
                objBindingItensDevolucao.ResetBindings(False)
                sbCalcularCamposDevolucao()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao remover item.", ex)
        End Try
    End Sub
#End Region

#Region "sbCarregarGrid()"
    ''' <summary>
    ''' sbCarregarGrid applies the Portuguese captions by column position and sorts the available
    ''' list by item number.
    ''' </summary>
    Private Sub sbCarregarGrid()
        Try
            Dim saValorCabecalho(-1) As String
            saValorCabecalho = strHeaderItens.Split(CChar(","))
            For I = 0 To grdItens.Columns.Count - 1
                grdItens.Columns(I).HeaderText = saValorCabecalho(I)
            Next
            saValorCabecalho = strHeaderItensDev.Split(CChar(","))
            For I = 0 To grdItensSelecionados.Columns.Count - 1
                grdItensSelecionados.Columns(I).HeaderText = saValorCabecalho(I)
            Next
            ' The sort runs on the bound list without ResetBindings, so it takes effect when the
            ' grid next reads the list.
            objListaItensNota.Sort(Function(x, y) (x.Item.CompareTo(y.Item)))
            grdItens.AutoResizeColumns()
            grdItensSelecionados.AutoResizeColumns()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar grid.", ex)
        End Try
    End Sub
#End Region

#Region "sbLimparTela()"
    ''' <summary>
    ''' sbLimparTela replaces the document, both lists and the filters with fresh empty instances
    ''' and re-points every BindingSource to them.
    ''' </summary>
    Private Sub sbLimparTela()
        Try
            objDocumento = New basDocumentoTela()
            objListaItensNota = New List(Of basItemDocumentoResumo)
            objListaItensDevolucao = New List(Of basItemNotaResumo)
            objBindingDocumento.DataSource = objDocumento
            objBindingItensNota.DataSource = objListaItensNota
            objBindingItensDevolucao.DataSource = objListaItensDevolucao
            sbLimparFiltros()
            objBindingDocumento.ResetBindings(False)
            objBindingItensNota.ResetBindings(False)
            objBindingItensDevolucao.ResetBindings(False)
        Catch ex As Exception
            Throw New Exception("Erro ao desativar tela.", ex)
        End Try
    End Sub
#End Region

#Region "fnCapturarCFOP()"
    ''' <summary>
    ''' fnCapturarCFOP opens the return CFOP picker for the current direction and returns the picked
    ''' code, or an empty string when nothing was picked.
    ''' </summary>
    Private Function fnCapturarCFOP() As String
        Try
            Dim objCFOP As basCFOP
            Dim strUf As String = ""
            Dim strCFOP As String = ""
            Dim blnInterestadual As Boolean

            ' The flag passed to the picker is set, and strUf filled, only when the partner UF
            ' equals the company UF. Otherwise strUf stays empty, so the "EX" branch is taken only
            ' when both UFs are "EX".
            If blnEntrada Then
                If objFornecedor.Uf = objEmpresa.Uf Then
                    blnInterestadual = True
                    strUf = objFornecedor.Uf
                End If
            Else
                If objCliente.Uf = objEmpresa.Uf Then
                    blnInterestadual = True
                    strUf = objCliente.Uf
                End If
            End If

            ' Outside the "EX" case the picker also receives the flag. In the "EX" case it is
            ' called with the direction alone.
            If strUf.Trim.ToUpper <> "EX" Then
                objCFOP = negCFOP.sbAbreTelaCapturaDevolucao(Config.Empresa, Config.Usuario,
                                                         CInt(IIf(blnEntrada = False,
                                                                  negCFOP.enm_TipoCFOP.Saida,
                                                                  negCFOP.enm_TipoCFOP.Entrada)),
                                                      blnInterestadual)
            Else
                objCFOP = negCFOP.sbAbreTelaCapturaDevolucao(Config.Empresa, Config.Usuario,
                                                         CInt(IIf(blnEntrada = False,
                                                                  negCFOP.enm_TipoCFOP.Saida,
                                                                  negCFOP.enm_TipoCFOP.Entrada)))

            End If

            If objCFOP IsNot Nothing Then
                strCFOP = objCFOP.Codigo
            End If

            Return strCFOP
        Catch ex As Exception
            Throw New Exception("Erro ao capturar CFOP.", ex)
        End Try
    End Function

    ''' <summary>
    ''' sbCapturarTpMov opens the return movement-type picker, passing Not blnEntrada, and writes
    ''' the picked code into the box. Cancelling leaves the box unchanged.
    ''' </summary>
    Private Sub sbCapturarTpMov()
        Try
            Dim objTipoMovimento As basTipoMovimento
            objTipoMovimento = negTipoMovimento.fnAbreTelaCapturaDevolucao(Config.Empresa, Config.Usuario, Not blnEntrada)
            If objTipoMovimento IsNot Nothing Then
                txtTpMovDevolucao.Text = objTipoMovimento.Codigo
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar tipo de movimento.")
        End Try
    End Sub
#End Region

#Region "fnValidarCFOPDevolucao()"
    ''' <summary>
    ''' fnValidarCFOPDevolucao checks a typed CFOP against the return CFOPs allowed for the
    ''' direction. An empty CFOP falls through and returns False, and the callers treat that as a
    ''' cancel.
    ''' </summary>
    Private Function fnValidarCFOPDevolucao(ByVal p_strCFOP As String, ByVal p_enmTipo As negCFOP.enm_TipoCFOP) As Boolean
        Dim strCFOPs = ""
        Dim lstCFOPs As List(Of basCFOP)
        Dim objNegCfop As New negCFOP(Config.Empresa, Config.Usuario)
        Try
            If p_strCFOP <> "" Then
                ' The third argument is True when the document UF equals the company UF or is
                ' blank.
                lstCFOPs = objNegCfop.fnConsultaDevolucao(Config.Empresa, p_enmTipo, objDocumento.Uf.Trim = objEmpresa.Uf.Trim OrElse objDocumento.Uf.Trim = "")
                For Each objCFOP As basCFOP In lstCFOPs
                    strCFOPs &= objCFOP.Codigo & ","
                Next
                ' Commas are placed around both sides so only whole codes match. For example, a
                ' list "5202,6202," becomes ",5202,6202,", so "5202" matches while "202" does not.
                Return ("," & strCFOPs).Contains("," & p_strCFOP & ",")
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao validar CFOP.")
        End Try
    End Function
#End Region

#Region "fnValidarTipoMovimento()"
    ''' <summary>
    ''' fnValidarTipoMovimento accepts a numeric code only when it is among the return movement
    ''' types for the direction. A non-numeric or empty value returns False without a message.
    ''' </summary>
    Private Function fnValidarTipoMovimento(ByVal p_strTipoMovimento As String) As Boolean
        Try
            If IsNumeric(p_strTipoMovimento) Then
                Dim lstDevolucao As List(Of basTipoMovimento)
                lstDevolucao = objNegTpMov.fnConsultaDevolucao(Config.Empresa, Not blnEntrada)
                Dim objAuxiliar = lstDevolucao.Find(Function(TipoMov) TipoMov.Codigo = CInt(p_strTipoMovimento))
                If objAuxiliar IsNot Nothing Then
                    Return True
                Else
                    sbMsgOk("Este Tipo de Movimento não é válido para Devolução. Por favor selecione um Tipo de Movimento válido para Devolução.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao validar tipo de movimento")
        End Try
    End Function
#End Region

#Region "sbLimparFiltros()"
    ''' <summary>
    ''' sbLimparFiltros resets the filter object and the emission date to today, then rebinds the
    ''' filter boxes.
    ''' </summary>
    Private Sub sbLimparFiltros()
        Try
            objFiltros = New basFiltrosNota()
            objBindingFiltros.DataSource = objFiltros
            dtDataEmissao.Value = Date.Today
            objBindingFiltros.ResetBindings(False)
        Catch ex As Exception
            Throw New Exception("Erro ao limpar filtros.", ex)
        End Try
    End Sub
#End Region

#Region "fnCapturarCliente()"
    ''' <summary>
    ''' fnCapturarCliente opens the client capture screen and returns the chosen client.
    ''' </summary>
    Private Function fnCapturarCliente() As basCliente
        Try
            Dim objNegCliente As New negCliente(Config.Empresa, Config.Usuario)
            Return objNegCliente.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Cliente.", ex)
        End Try
    End Function
#End Region

#Region "fnCapturarFornecedor()"
    ''' <summary>
    ''' fnCapturarFornecedor opens the single-supplier capture screen and returns the chosen
    ''' supplier.
    ''' </summary>
    Private Function fnCapturarFornecedor() As basTBFOR
        Try
            Return negFornecedor.fnChamaTelaCapturaUnica(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Fornecedor.", ex)
        End Try
    End Function
#End Region

#Region "fnBuscarDescricao()"
    ''' <summary>
    ''' fnBuscarDescricao returns the trimmed name of the supplier (entry) or client (exit) whose
    ''' code is typed in the filter, or an empty string when none is found. Non-numeric text makes
    ''' CInt throw.
    ''' </summary>
    Private Function fnBuscarDescricao() As String
        Dim strDescricao As String = ""
        Try
            Dim objFornecedor As basTBFOR
            Dim objCliente As basCliente
            If blnEntrada Then

                objFornecedor = objNegFornecedor.fnConsultarFornecedor(Config.Empresa, CInt(txtCliente.Text))
                If objFornecedor IsNot Nothing Then
                    strDescricao = objFornecedor.Razsocial.Trim
                End If
            Else

                objCliente = objNegCliente.fnConsultaUnico(Config.Empresa, CStr(CInt(txtCliente.Text)))
                If objCliente IsNot Nothing Then
                    strDescricao = objCliente.Razsocial.Trim
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar descrição.", ex)
        End Try
        Return strDescricao
    End Function
#End Region

#End Region

#Region "Método Publics"
    ''' <summary>
    ''' DocumentoDevolvido holds the new return document after a successful invoice. After an exit
    ''' without invoicing it holds the blank document left by sbLimparTela.
    ''' </summary>
    Public ReadOnly Property DocumentoDevolvido As basDocumentoTela
        Get
            Return objDocumento
        End Get
    End Property
#End Region

#Region "Eventos"

#Region "frmDevolucao_Load"
    ''' <summary>
    ''' Errors from loading are shown to the user instead of stopping the form.
    ''' </summary>
    Private Sub frmDevolucao_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "btnSair_Click"
    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "btnPesquisar_Click"
    Private Sub btnPesquisar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPesquisar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "frm_KeyDown()"
    Private Sub frm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Modifiers = Keys.Control And e.KeyCode = Keys.S OrElse e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.I Then
                grdItensSelecionados.Focus()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.L Then
                grdItens.Focus()
            ElseIf e.KeyCode = Keys.Enter AndAlso e.Modifiers = Keys.None OrElse e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
                sbPesquisar()
            ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.M Then
                sbLimparTela()
            ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.C Then
                sbFaturarDocumento()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "grdItens_CellDoubleClick"
    Private Sub grdItens_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdItens.CellDoubleClick
        Try
            sbInserirItemDevolucao()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "grdItensSelecionados_CellDoubleClick"
    Private Sub grdItensSelecionados_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdItensSelecionados.CellDoubleClick
        Try
            sbRemoverItemDevolucao()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "grdItens_KeyDown"
    Private Sub grdItens_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdItens.KeyDown
        Try
            ' Enter without modifiers on a row does the same as a double-click: it moves the row
            ' into the return list.
            If e.Modifiers = Keys.None And e.KeyCode = Keys.Enter Then
                sbInserirItemDevolucao()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "grdItensSelecionados_KeyDown"
    Private Sub grdItensSelecionados_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdItensSelecionados.KeyDown
        Try
            If e.Modifiers = Keys.None And e.KeyCode = Keys.Enter Then
                sbRemoverItemDevolucao()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "txtCliente_KeyDown"
    Private Sub txtCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCliente.KeyDown
        Try
            ' Right arrow in the partner filter opens the supplier or client picker for the
            ' current direction and fills the code and name filters.
            If e.KeyCode = Keys.Right AndAlso e.Modifiers = Keys.None Then
                If blnEntrada Then
                    Dim Fornecedor As basTBFOR
                    Fornecedor = fnCapturarFornecedor()
                    If Fornecedor IsNot Nothing Then
                        objFiltros.Cliente = Fornecedor.Codforn
                        objFiltros.NomeCliente = Fornecedor.Razsocial.Trim
                    End If
                Else
                    Dim objCliente As basCliente
                    objCliente = fnCapturarCliente()
                    If objCliente IsNot Nothing Then
                        objFiltros.Cliente = objCliente.Codcliente
                        objFiltros.NomeCliente = objCliente.Razsocial.Trim
                    End If
                End If
                objBindingFiltros.ResetBindings(False)
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "txtCliente_LostFocus"
    Private Sub txtCliente_LostFocus(sender As Object, e As System.EventArgs) Handles txtCliente.LostFocus
        Try
            ' Typing a code by hand fills the name filter when the box loses focus.
            If txtCliente.Text <> "" Then
                objFiltros.NomeCliente = fnBuscarDescricao()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "txtGeralNumero_KeyPress"
    Private Sub txtGeralNumero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCliente.KeyPress, txtProduto.KeyPress, _
                                                                                                                            txtSEQ.KeyPress, txtNota.KeyPress, txtTpMovDevolucao.KeyPress
        Try
            ' Each typed character is replaced by what fnSoValor returns for this box.
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            Throw
        End Try

    End Sub
#End Region

#Region "txtTpMovDevolucao_KeyDown"
    Private Sub txtTpMovDevolucao_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTpMovDevolucao.KeyDown
        Try
            ' Right arrow opens the return movement-type picker.
            If e.KeyCode = Keys.Right Then
                sbCapturarTpMov()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "btnSelecionarTodosItens_Click"
    Private Sub btnSelecionarTodosItens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelecionarTodosItens.Click
        Try
            sbSelecionarTodosItens()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "chData_CheckedChanged"
    Private Sub chData_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chData.CheckedChanged
        Try
            ' The checkbox enables the emission-date picker, and sbPesquisar uses that date as a
            ' filter only while it is enabled.
            dtDataEmissao.Enabled = sender.checked
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "btnLimpar_Click"
    Private Sub btnLimpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpar.Click
        Try
            sbLimparDevolucao()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "bntConfirmar_Click"
    Private Sub bntConfirmar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirmar.Click
        Try
            sbFaturarDocumento()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "txtTpMovDevolucao_LostFocus"
    Private Sub txtTpMovDevolucao_LostFocus(sender As Object, e As System.EventArgs) Handles txtTpMovDevolucao.LostFocus
        Try
            ' An invalid or empty movement type is cleared, and focus returns to the box.
            If Not fnValidarTipoMovimento(sender.text) Then
                sender.text = ""
                sender.focus()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "btnLimparFiltros_Click"
    Private Sub btnLimparFiltros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimparFiltros.Click
        Try
            sbLimparFiltros()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "grdItens_DataBindingComplete"
    Private Sub grdItensSelecionados_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles grdItensSelecionados.DataBindingComplete
        Try
            ' For entry documents, the partner filter is locked while any item is selected, so the
            ' supplier cannot change while a return is being built.
            If blnEntrada Then
                If objListaItensDevolucao.Count > 0 Then
                    txtCliente.Enabled = False
                Else
                    txtCliente.Enabled = True
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "grdItens_Validating"
    Private Sub grdItens_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles grdItens.Validating
    End Sub
#End Region

#Region "txtProduto_Leave"

    Private Sub txtProduto_Leave(sender As Object, e As EventArgs) Handles txtProduto.Leave
        Try
            Dim strTamanhocodigo As Object
            Dim strchaveCod As String = "SOFTWARE\WOW6432Node\cyvenor\Elroro\ini"
            ' The same zero-padding as in sbPesquisar is applied when the product box loses focus,
            ' using the code length read from the registry.
            strTamanhocodigo = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strchaveCod).GetValue("Tamanho Codigo")
            txtProduto.Text = txtProduto.Text.PadLeft(CInt(strTamanhocodigo), "0"c)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub
#End Region

#End Region

End Class
