' Product search window that lists equivalence records with stock summaries in an 18-row grid and
' can hand the chosen item back to its caller. On load, sbCarregaTela fetches a first batch
' through negEquivalencia (by production type, by stock location or unrestricted), lays out the
' columns from Config.IN_OrdemCampos, and creates a clsCargaEquivalencia loader from that batch.
' Each evCarregado batch from the loader is appended to objProdutoEstoqueResumo, and Me.Invoke
' updates the label and progress bar. Searches, the filter dialog and F7/F8 paging all replace
' subLista, the rows bound to the grid, and move intLimitador, the offset of that slice in the
' full list. Capture copies a row of subLista into objRetornoCaptura, which the caller reads
' through ProdutoSelecionado. The cost, stock, price and movement tools act on the item at
' intLimitador plus the selected grid row.
Imports System.ComponentModel
Imports Configuracao
Imports System.Reflection
Imports System.Windows.Forms
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais
Imports sa_seg_Seguranca
Imports sa_cad_Produto.negProduto
Imports sa_est_Estoque

Public Class frmConsulta

#Region "Atributos"
    ''' <summary>
    ''' Read only by sbSair: while it is False, closing first aborts the background load.
    ''' </summary>
    Dim blnValidarFocus As Boolean = False
    ''' <summary>
    ''' Business object behind every product query of the form; each constructor builds it from the
    ''' company and user passed in, and ObjNegocio1 can replace it.
    ''' </summary>
    Private objNegocio As negEquivalencia
    ''' <summary>
    ''' Receives the result of the group search in sbConsultaPorGrupo; the grid is not bound to it.
    ''' </summary>
    Private objProdutos As List(Of basEquivalencia)
    ''' <summary>
    ''' Filled by sbConsultaLimitador after a location is picked in sbChamaEstoque.
    ''' </summary>
    Private objProdutosComEstoque As List(Of basEquivalenciaEstoque)
    Private objDataBiding As BindingSource
    ''' <summary>
    ''' Backing field of ProdutoSelecionado; its getter overwrites it with objRetornoCaptura on
    ''' every read.
    ''' </summary>
    Private objProdutoSelecionado As basEquivalencia
    ''' <summary>
    ''' Summary row last taken by sbCapturar or sbChamarTelaCadastro; both set it to Nothing when
    ''' called with index -1.
    ''' </summary>
    Private ojbProdutoSelecionadoComEstoque As sa_cad_Produto.basEquivalenciaEstoqueResumo
    ''' <summary>
    ''' When True, a double click captures the row and closes the form, and the Capturar menu item
    ''' is shown; when False, a double click opens the product form instead.
    ''' </summary>
    Private blnModoCaptura As Boolean
    ''' <summary>
    ''' Id of the current stock location as text. An empty string means no location, which changes
    ''' the query sbMontarGrid runs and is the only case in which Enter and Consultar start a
    ''' search.
    ''' </summary>
    Private strEstoque As String
    ''' <summary>
    ''' Location given to the third constructor. Double-click capture works only while strEstoque
    ''' still equals it, and sbChamaEstoque disables the second menu item when they differ. With the
    ''' other constructors it stays Nothing, which the VB string comparison treats as equal to an
    ''' empty strEstoque.
    ''' </summary>
    Private strEstoqueOriginal As String
    Dim objEstoque As negLocalidade
    ''' <summary>
    ''' Location record for the current strEstoque; it stays Nothing if the constructor's lookup
    ''' finds no location with that id.
    ''' </summary>
    Dim objLocalid As basLocalidade
    ''' <summary>
    ''' Binding between subLista and grdProdutos. sbMontarGrid and sbMontarGridFiltros recreate it;
    ''' the navigation methods and sbFormatarGrid reuse it, so it must exist before they run.
    ''' </summary>
    Private objBindingGrid As BindingSource
    ''' <summary>
    ''' Full list behind the grid: the first batch or a search result, extended by each evCarregado
    ''' batch. Paging slices it, and the tool windows index it with intLimitador plus the selected
    ''' grid row.
    ''' </summary>
    Private objProdutoEstoqueResumo As List(Of basEquivalenciaEstoqueResumo)
    ''' <summary>
    ''' Offset in objProdutoEstoqueResumo of the first row shown. F7 and F8 move it in steps of 18,
    ''' and a new search or a rebuilt list resets it to 0.
    ''' </summary>
    Dim intLimitador As Integer
    ''' <summary>
    ''' Rows currently bound to the grid, so a grid row index points straight into this list;
    ''' sbCapturar and sbChamarTelaCadastro index it that way.
    ''' </summary>
    Private subLista As List(Of basEquivalenciaEstoqueResumo)
    Private objclsThread As clsCargaEquivalencia
    ''' <summary>
    ''' Item that sbCapturar builds from the chosen row and that ProdutoSelecionado returns; a
    ''' capture with no row leaves any earlier value in place.
    ''' </summary>
    Private objRetornoCaptura As basEquivalencia
    Private objThread As System.Threading.Thread
    ''' <summary>
    ''' Background loader. WithEvents routes evCarregado and evProgresso to the handlers below, and
    ''' assigning a new instance moves those handlers to it.
    ''' </summary>
    Private WithEvents objCarga As clsCargaEquivalencia
    ''' <summary>
    ''' Search types in combo order. sbConsultarProduto matches the selected text against these
    ''' entries, while the key handlers, menu items and Disponibilidade checks use positions, so the
    ''' order must stay as it is; index 10 is Disponibilidade.
    ''' </summary>
    Dim strOpcoes() As String = {"Cod. Produto", "Parte do Cod. Produto", "Cod. Equiv.", "Parte do Cod. Equiv", "Descrição", "Palavra na Descrição", "Descrição Alternativa", "Palavra na Descrição Alternativa", "Fornecedor", "Referência", "Disponibilidade"}
    ''' <summary>
    ''' Set True by sbCapturar and sbChamarTelaCadastro; from then on the load events stop updating
    ''' the label and the progress bar.
    ''' </summary>
    Dim blnDblClick As Boolean
    ''' <summary>
    ''' Filters last returned by frmFiltros, kept even when the dialog was cancelled; btnFiltros
    ''' reopens the dialog with them.
    ''' </summary>
    Dim objFiltros As basFiltros
    Dim objNegProduto As negProduto
    Dim intEmpresa As Integer
    Dim strUsuario As String
#End Region

#Region "Construtores"
    ''' <summary>
    ''' Plain search with no stock location: strEstoque is empty, so sbMontarGrid runs the
    ''' unrestricted query and Enter can search. The first context menu item starts disabled, and
    ''' the three Disponibilidade check boxes stay hidden until that search type is chosen.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnModoCaptura As Boolean)
        ' Chamada necessária ao Windows Form Designer.
        Try
            InitializeComponent()
            'Inicio a negócio
            objNegocio = New negEquivalencia(p_intEmpresa, p_strUsuario)
            blnModoCaptura = p_blnModoCaptura
            objProdutoSelecionado = Nothing
            strEstoque = ""
            mnuPrincipal.Items(0).Enabled = False
            intLimitador = 0
            blnDblClick = False
            objNegProduto = New negProduto(p_intEmpresa, p_strUsuario)
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            chkOK.Visible = False
            chkBloqueado.Visible = False
            chkInativo.Visible = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Production item type given to the Integer overload below; sbMontarGrid reads it only when
    ''' blnInfoProducao is True.
    ''' </summary>
    Private intTipoItemProducao As Integer = 0
    ''' <summary>
    ''' True only when the form is built through the production overload below. It makes
    ''' sbMontarGrid run the production query, which takes precedence over any location.
    ''' </summary>
    Private blnInfoProducao As Boolean
    ''' <summary>
    ''' Same setup as the first constructor, plus the production item type that switches the initial
    ''' list to the production query.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnModoCaptura As Boolean, ByVal p_intTipoItemProducao As Integer)
        ' Chamada necessária ao Windows Form Designer.
        Try
            InitializeComponent()
            'Inicio a negócio
            objNegocio = New negEquivalencia(p_intEmpresa, p_strUsuario)
            blnModoCaptura = p_blnModoCaptura
            objProdutoSelecionado = Nothing
            strEstoque = ""
            mnuPrincipal.Items(0).Enabled = False
            intLimitador = 0
            blnDblClick = False
            intTipoItemProducao = p_intTipoItemProducao
            objNegProduto = New negProduto(p_intEmpresa, p_strUsuario)
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            chkOK.Visible = False
            chkBloqueado.Visible = False
            chkInativo.Visible = False
            blnInfoProducao = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Opens the form restricted to a stock location. p_estoque must convert with CInt; a value
    ''' that cannot convert throws, and the constructor rethrows it. The location is looked up with
    ''' the company and user from Config rather than the parameters. strEstoque and
    ''' strEstoqueOriginal both start with this id, so double-click capture is allowed until another
    ''' location is picked.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnModoCaptura As Boolean, ByVal p_estoque As String)
        ' Chamada necessária ao Windows Form Designer.
        Try
            InitializeComponent()
            'Inicio a negócio
            objNegocio = New negEquivalencia(p_intEmpresa, p_strUsuario)
            blnModoCaptura = p_blnModoCaptura
            objProdutoSelecionado = Nothing
            strEstoque = p_estoque
            strEstoqueOriginal = p_estoque
            objEstoque = New negLocalidade(Config.Empresa, Config.Usuario)
            Dim estoque As List(Of basLocalidade) = objEstoque.fnConsultarId(CInt(p_estoque))
            intLimitador = 0
            blnDblClick = False
            ' When no location has this id, objLocalid is left Nothing and sbVerificaLocalidade
            ' later shows just the id in the title.
            If estoque.Count > 0 Then objLocalid = estoque.First

            objNegProduto = New negProduto(p_intEmpresa, p_strUsuario)
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            chkOK.Visible = False
            chkBloqueado.Visible = False
            chkInativo.Visible = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "TextBox"
    Private Sub txtConteudo_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtConteudo.MouseClick

    End Sub
#End Region

#Region "sbClsCargaProduto_evCarregado - Evento de Thread"
    ''' <summary>
    ''' Evento a ser tratado qnd obj terminar a carga de produtos especificamente com estoque
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="EquivalenciaEstResumo"></param>
    ''' <remarks></remarks>
    Private Sub clsCargaProduto_evCarregado(ByRef sender As Object, ByVal EquivalenciaEstResumo As List(Of basEquivalenciaEstoqueResumo)) Handles objCarga.evCarregado
        ' Runs when the loader delivers a batch. The batch is appended to the full list, so F8
        ' paging can reach it. The label shows the size of this batch, not of the whole list: a
        ' batch of 250 items gives "Carregado! 250 Itens". Control updates go through Me.Invoke so
        ' they run on the form's thread.
        Try
            'Ao receber os produtos na trading, add à lista já existente
            objProdutoEstoqueResumo.AddRange(EquivalenciaEstResumo)

            'Atualiza qtd de produtos carregados
            If Not blnDblClick Then
                Me.Invoke(
                    Sub(p_Total As Integer)
                        ' An empty batch blanks the label and leaves the progress bar visible.
                        If p_Total = 0 Then
                            lblRegistros.Text = " "
                        Else
                            lblRegistros.Text = "Carregado! " & p_Total & " Itens"
                            'Retira a progressbar
                            prbThread.Visible = False
                        End If
                    End Sub, EquivalenciaEstResumo.Count)
            End If
        Catch ex As Exception
            ' Errors raised here are reported through sbMsgErro rather than passed back to the
            ' loader.
            sbMsgErro(ex, "Erro ao tentar carregar quantidade da lista")
        End Try

    End Sub
    ''' <summary>
    ''' Evento a ser tratado para controlar e assumir a porcentagem de carga progressivamente
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="Percentual"></param>
    ''' <remarks></remarks>
    Private Sub clsCargaProduto_evProgresso(ByRef sender As Object, ByRef Percentual As Integer) Handles objCarga.evProgresso
        ' The percentage is capped at 100 before it is displayed, so 130 shows as 100 %. The
        ' lambda parameter has no declared type, so CInt converts it for ProgressBar.Value.
        Try
            'Limita o Percentual em 100
            If Percentual > 100 Then Percentual = 100

            'Atualiza percentual de produtos carregados
            If Not blnDblClick Then
                Me.Invoke(
                    Sub(p_Percentual)
                        'Atualiza label, definindo posição do progresso e porcentagem de produtos carregados.
                        Me.lblRegistros.Text = "Carregando " & p_Percentual & " %"
                        Me.prbThread.Value = CInt(p_Percentual)
                    End Sub, Percentual)
            End If
        Catch ex As Exception
            sbMsgErro(ex, "Erro ao tentar calcular porcentagem da lista")
        End Try

    End Sub
#End Region

#Region "sbMenuCapturar"
    ''' <summary>
    ''' Verifica se existe linha na grid (selecionada) e chama sbCaptura(com parametro)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CapturarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CapturarToolStripMenuItem.Click
        ' Captures the first selected row and closes the form. With no selection, sbCapturar(-1)
        ' only shows the no-product warning, and the form stays open.
        Try
            If grdProdutos.SelectedRows.Count > 0 Then
                'Envia parametro com o index da linha marcada
                sbCapturar(grdProdutos.SelectedRows(0).Index)
                sbSair()
            Else
                'Envia o -1 pra sinalizar que não tem linha selecionada.
                sbCapturar(-1)
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "grdProdutos"

    ''' <summary>
    ''' Tab with no modifier sends focus from the grid back to the search box.
    ''' </summary>
    Private Sub grdProdutos_KeyDown(sender As Object, e As KeyEventArgs) Handles grdProdutos.KeyDown
        Try
            If e.KeyCode = Keys.Tab And e.Modifiers = Keys.None Then
                txtConteudo.Focus()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region


#Region "Saida da tela"
    ''' <summary>
    ''' Chama Rotina de saida da tela
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Form Load"
    Private Sub frmConsulta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' All start-up work happens in sbCarregaTela; a failure there is passed to sbMsgErro
        ' inside the Load event.
        Try
            sbCarregaTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "btnConsultar_Click"
    Private Sub btnConsultar_Click(sender As Object, e As EventArgs) Handles btnConsultar.Click
        ' With an empty search box and any type other than Disponibilidade (index 10), the list is
        ' rebuilt from page one. Otherwise a search runs only when no location is selected, so
        ' text typed while a location is active starts nothing. Disponibilidade with an empty box
        ' searches by its check boxes.
        Try
            If txtConteudo.Text = "" And Not cmbTipoConsulta.SelectedIndex = 10 Then
                intLimitador = 0
                sbMontarGrid(intLimitador)
                ' Layout must follow sbMontarGrid, because the columns exist only once data is
                ' bound. The loader created next is not started with sbIniciar, unlike the one in
                ' sbCarregaTela.
                sbFormatarGrid()
                ' Rebuilds the first page from scratch and makes a new loader from its last item
                ' code (none for an empty list).
                objCarga = New clsCargaEquivalencia(Config.Empresa, objProdutoEstoqueResumo.LastOrDefault?.CodigoItem)
            ElseIf strEstoque = "" Then
                ' Reached with text in the box or with Disponibilidade chosen, and only when no
                ' location is selected.
                sbConsultarProduto()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Duplo clique grid"
    Private Sub grdProdutos_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdProdutos.CellDoubleClick
        ' In capture mode, a double click captures the row and closes the form only while the
        ' original location is still selected and the click was on a data row; header clicks give
        ' RowIndex -1. Otherwise the product form is opened, and a header double click there shows
        ' the no-selection warning.
        Try
            If blnModoCaptura Then
                If strEstoque = strEstoqueOriginal AndAlso e.RowIndex >= 0 Then
                    sbCapturar(e.RowIndex)
                    sbSair()
                End If
            Else
                sbChamarTelaCadastro(e.RowIndex)
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Menu 1"
    Private Sub Titulo_MenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Titulo.MenuClick

        Try
            ' Shows the context menu just under the title bar, 5 pixels in from the form's left
            ' edge. Show takes screen coordinates: a form at (100, 50) with a 40-pixel title gives
            ' (105, 92).
            mnuPrincipal.Show(Me.Left + 5, Me.Top + Titulo.Height + 2)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub
#End Region


#Region "ListaToolStripMenuItem_Click"
    Private Sub ListaToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            grdProdutos.Select()
            grdProdutos.Focus()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "KeyDownTela"
    Private Sub frmConsulta_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Form-wide shortcuts. Escape closes the form; otherwise each key group below is tested in
        ' turn, so one key can trigger more than one action. Several branches read
        ' SelectedRows(0), which throws when nothing is selected; the exception is caught at the
        ' end and passed to sbMsgErro.
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            Else
                'Verifica se clica controll+L, fica no foco da grid
                If e.KeyCode = Keys.L AndAlso e.Modifiers = Keys.Control Then
                    grdProdutos.Select()
                    grdProdutos.Focus()
                End If
                'Clicar Control + N chama tela de cadastro
                If e.KeyCode = Keys.N AndAlso e.Modifiers = Keys.Control Then
                    ' Ctrl+N opens the product form for the selected row, whose index points into
                    ' subLista.
                    sbChamarTelaCadastro(grdProdutos.SelectedRows(0).Index)
                End If
                'Verifica se é o enter, confirmar a informação preenchida
                If e.KeyCode = Keys.Return And e.Modifiers = Keys.None Then
                    'Tem linha selecionada, captura e sai
                    If grdProdutos.Focused Then
                        ' Enter with the grid focused captures the selected row and closes,
                        ' whether or not the form is in capture mode. From any other control,
                        ' Enter searches only when no location is selected.
                        If grdProdutos.SelectedRows.Count > 0 Then
                            sbCapturar(grdProdutos.SelectedRows(0).Index)
                            sbSair()
                        End If
                    Else
                        If strEstoque = "" Then
                            sbConsultarProduto()
                        End If
                    End If
                End If
                'ao pressionar control+c, captura item selecionado
                If e.KeyCode = Keys.C And e.Modifiers = Keys.Control Then
                    ' Ctrl+C captures and closes regardless of blnModoCaptura.
                    sbCapturar(grdProdutos.SelectedRows(0).Index)
                    sbSair()
                End If
                ' Alt+Down on the combo is marked handled, so the combo does not receive it.
                If e.KeyCode = Keys.Down And e.Alt And cmbTipoConsulta.Focused Then
                    e.Handled = True
                End If
                'Processos de teclas de atalho para movimentação de grid
                If e.KeyCode = Keys.F8 AndAlso e.Modifiers = Keys.Control Then
                    ' Ctrl+F8 jumps to the last full page: with 100 items the offset becomes 82,
                    ' showing rows 82 to 99.
                    intLimitador = objProdutoEstoqueResumo.Count - 18
                    sbNavegarNaGridFrente(intLimitador)
                ElseIf e.KeyCode = Keys.F8 Then
                    If intLimitador < objProdutoEstoqueResumo.Count Then intLimitador += 18
                    sbNavegarNaGridFrente(intLimitador)
                End If

                ' Ctrl+F7 returns to the first page. Plain F7 steps back 18 only from offset 18 or
                ' more, for example from 108 to 90; sbNavegarNaGridTras then shows the last 18
                ' rows (82 to 99) while intLimitador stays 90.
                If e.KeyCode = Keys.F7 AndAlso e.Modifiers = Keys.Control Then
                    intLimitador = 0
                    sbNavegarNaGridTras(0)
                ElseIf e.KeyCode = Keys.F7 AndAlso intLimitador > 17 Then
                    intLimitador -= 18
                    sbNavegarNaGridTras(intLimitador)
                End If

                'Processos das opções de consulta
                If e.KeyCode = Keys.T AndAlso e.Modifiers = Keys.Control Then
                    ' Ctrl shortcuts select a search type by its combo position, in strOpcoes
                    ' order; the combo's SelectedIndexChanged handler then clears and refocuses
                    ' the text box.
                    cmbTipoConsulta.SelectedIndex = 0
                ElseIf e.KeyCode = Keys.E AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 1
                ElseIf e.KeyCode = Keys.D AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 2
                ElseIf e.KeyCode = Keys.Y AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 3
                ElseIf e.KeyCode = Keys.R AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 4
                ElseIf e.KeyCode = Keys.V AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 5
                ElseIf e.KeyCode = Keys.U AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 6
                ElseIf e.KeyCode = Keys.W AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 7
                ElseIf e.KeyCode = Keys.F AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 8
                ElseIf e.KeyCode = Keys.X AndAlso e.Modifiers = Keys.Control Then
                    cmbTipoConsulta.SelectedIndex = 9
                ElseIf e.KeyCode = Keys.F4 AndAlso e.Modifiers = Keys.Control Then
                    ' Ctrl+F4 picks Disponibilidade here. The tool shortcuts that follow map keys
                    ' to sbSelecionaConsulta numbers, and because F3, F4, F5 and F9 ignore
                    ' modifiers there, Ctrl+F4 also opens the all-prices view.
                    cmbTipoConsulta.SelectedIndex = 10
                End If

                'Processos das Ferramentas de Consulta
                If e.KeyCode = Keys.F12 AndAlso e.Modifiers = Keys.Control Then
                    'Custo pelo último fornecedor
                    sbSelecionaConsulta(1)
                ElseIf e.KeyCode = Keys.F11 AndAlso e.Modifiers = Keys.Control Then
                    'Custo pelo fornecedor do produto
                    sbSelecionaConsulta(2)
                ElseIf e.KeyCode = Keys.F3 Then
                    'Estoque
                    sbSelecionaConsulta(3)
                ElseIf e.KeyCode = Keys.F4 Then
                    'Todos os preços
                    sbSelecionaConsulta(6)
                ElseIf e.KeyCode = Keys.F5 Then
                    'Preço por Plano
                    sbSelecionaConsulta(4)
                ElseIf e.KeyCode = Keys.F9 Then
                    'Movimentação do Estoque
                    sbSelecionaConsulta(5)
                End If
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Menu Estoque Consulta"

    Private Sub EstoqueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EstoqueToolStripMenuItem.Click
        Try
            sbChamaEstoque()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "txtConteudo GotFocus"
    Private Sub txtConteudo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConteudo.GotFocus
        Try
            'Seleciona todo conteúdo
            sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Combo Tipo consulta indice alterado"
    Private Sub cmbTipoConsulta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTipoConsulta.SelectedIndexChanged
        ' Disponibilidade (index 10) swaps the text box for the three status check boxes. Any
        ' other type hides and unchecks them, so sbConsultarProduto only sees checks made under
        ' Disponibilidade. This handler also runs when sbCarregaTela sets the combo's data source
        ' and index.
        Try
            txtConteudo.Text = ""
            txtConteudo.Focus()

            If cmbTipoConsulta.SelectedIndex = 10 Then
                txtConteudo.Text = ""
                txtConteudo.Visible = False
                chkOK.Visible = True
                chkBloqueado.Visible = True
                chkInativo.Visible = True
            Else
                txtConteudo.Text = ""
                txtConteudo.Visible = True
                chkOK.Visible = False
                chkBloqueado.Visible = False
                chkInativo.Visible = False
                'Desmarca combos ao usar outras opções
                chkOK.Checked = False
                chkBloqueado.Checked = False
                chkInativo.Checked = False
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region


#Region "txtConteudo KeyPress"

    ''' <summary>
    ''' Tecla pressionada, verifica conteudo digitado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtConteudo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtConteudo.KeyPress
        ' For full or partial product code searches, each key goes through Globais.fnSoValor, and
        ' the box is cleared if its text is not numeric. KeyPress fires before the key is added,
        ' so the test sees the earlier text, and an empty box fails IsNumeric and is simply set to
        ' empty again. Other search types turn an apostrophe into Chr(1).
        Try
            If cmbTipoConsulta.SelectedIndex = 0 OrElse cmbTipoConsulta.SelectedIndex = 1 Then
                e.KeyChar = Globais.fnSoValor(New TextBox, e.KeyChar)
                'Verifica se o txtConteudo.Text é numerica. (Se for string então da erro.)
                If Not IsNumeric(txtConteudo.Text) Then
                    txtConteudo.Text = ""
                End If
            Else
                If e.KeyChar = "'" Then
                    e.KeyChar = Chr(1)
                End If
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region


#Region "Botões"

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnFiltros_Click(sender As Object, e As EventArgs) Handles btnFiltros.Click
        ' The first time, frmFiltros opens empty; afterwards it reopens with the filters it last
        ' returned.
        Try
            If objFiltros Is Nothing Then
                sbAbreTelaFiltro(Config.Empresa, Config.Usuario)
            Else
                sbAbreTelaFiltro(Config.Empresa, Config.Usuario, objFiltros)
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnCapturar_Click(sender As Object, e As EventArgs) Handles btnCapturar.Click
        ' Uses CurrentRow rather than SelectedRows. With no current row the access throws, the
        ' message is shown, and the form stays open.
        Try
            'Envia parametro com o index da linha marcada
            sbCapturar(grdProdutos.CurrentRow.Index)
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Novo Produto"
    Private Sub stripMenuNovoProduto_Click(sender As Object, e As EventArgs) Handles stripMenuNovoProduto.Click
        ' Opens the product form with no item code, for a new product; the list in this window is
        ' not refreshed afterwards.
        Try
            negProduto.sbChamarTelaCadastro(CInt(Config.IN_CodEmpresa), Config.Usuario)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "sbChamaEstoque"
    ''' <summary>
    ''' Chama tela de seleção de localidade
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbChamaEstoque()
        ' Lets the user pick a location. On a choice, strEstoque takes its id, and the second menu
        ' item is enabled only if it is the original location. The title is then refreshed and
        ' sbConsultaLimitador reloads objProdutosComEstoque; the grid is not rebuilt. Cancelling
        ' leaves everything as it was and shows a warning.
        Try
            Dim ojbLocalidade As basLocalidade = negLocalidade.fnCapturarLocalidade()

            If ojbLocalidade IsNot Nothing Then
                objLocalid = ojbLocalidade
                strEstoque = CStr(objLocalid.Id)

                If strEstoque <> strEstoqueOriginal Then
                    mnuPrincipal.Items(1).Enabled = False
                Else
                    mnuPrincipal.Items(1).Enabled = True
                End If

                sbVerificaLocalidade()
                sbConsultaLimitador()
            Else
                MostraMsg.sbMsgOk("Nenhuma localidade selecionada.", "Produto", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar a localidade.", ex)
        End Try

    End Sub
#End Region

#Region "sbConsultarProduto"
    ''' <summary>
    ''' Rotina de consulta de produtos por parametros pré estabelecidos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbConsultarProduto()
        ' Runs the search chosen in the combo. The text is stripped of quotes, double dashes and
        ' asterisks, so AB'--C* becomes ABC, and goes into one basFiltros field chosen by the
        ' type. The whole result becomes the grid list through sbMontarGridFiltros, not an 18-row
        ' page. If the selected text matches no strOpcoes entry, no query runs and the previous
        ' list is shown again.
        Try
            Dim strConteudo As String
            Dim lista As New List(Of String)
            grdProdutos.Rows.Clear()

            Dim strTipoConsulta As String = cmbTipoConsulta.SelectedItem.ToString
            strConteudo = txtConteudo.Text

            'Tratamento para Input inválido com a intenção de causar erro de SQL Injection
            strConteudo = strConteudo _
                .Replace("'", "").Replace("--", "").Replace("*", "")

            ' Every type goes through the same fnConsultaLimitadorEstoqueFiltroResumo call; only
            ' the basFiltros field that gets filled differs.
            Select Case (strTipoConsulta)

                Case strOpcoes(0)
                    ' Exact product code: padded with zeros to Config.IN_TamCodigoItem (with a
                    ' length of 6, 123 becomes 000123) and written back, so the user sees the
                    ' value that was searched.
                    If strConteudo <> "" Then strConteudo = strConteudo.PadLeft(CInt(Config.IN_TamCodigoItem), "0"c)
                    'PadLeft texto para preencher codigo de item.
                    txtConteudo.Text = strConteudo
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.Codigo = strConteudo})

                ' Partial code searches use the text as typed, with no padding.
                Case strOpcoes(1)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.Codigo = strConteudo})

                Case strOpcoes(2)
                    ' An exact equivalence code pads to Config.IN_TamanhoCodigo instead.
                    If strConteudo <> "" Then strConteudo = strConteudo.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
                    'PadLeft texto para preencher codigo de produto.
                    txtConteudo.Text = strConteudo
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.CodigoEquiv = strConteudo})

                Case strOpcoes(3)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.CodigoEquiv = strConteudo})

                Case strOpcoes(4)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.DescricaoProduto = strConteudo})

                Case strOpcoes(5)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.PalavraDescricao = strConteudo})

                Case strOpcoes(6)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.DescricaoAlternativa = strConteudo})

                Case strOpcoes(7)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.PalavraDescricaoAlternativa = strConteudo})

                Case strOpcoes(8)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.Fornecedor = strConteudo})

                Case strOpcoes(9)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.ReferenciaProduto = strConteudo})

                ' Disponibilidade ignores the text box and joins the checked statuses as quoted
                ' codes: OK and Inativo give '0','2', and no check gives an empty string.
                Case strOpcoes(10)
                    strConteudo = ""

                    If chkOK.Checked Then lista.Add("'0'")
                    If chkBloqueado.Checked Then lista.Add("'1'")
                    If chkInativo.Checked Then lista.Add("'2'")

                    strConteudo = String.Join(",", lista)
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, New basFiltros With {.Disponibilidade = strConteudo})
            End Select

            subLista = objProdutoEstoqueResumo
            sbMontarGridFiltros(objProdutoEstoqueResumo)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "sbCarregaTela"
    ''' <summary>
    ''' Carrega dados iniciais da tela
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCarregaTela()
        ' Start-up sequence, whose order matters. The title shows the assembly file version and
        ' the operator, the combo gets strOpcoes, and the Capturar item follows blnModoCaptura.
        ' The first list is then fetched and laid out before the loader is created from that
        ' list's last item.
        Try
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.Empresa
            cmbTipoConsulta.DataSource = strOpcoes
            cmbTipoConsulta.SelectedIndex = 0

            If Not blnModoCaptura Then
                'Desabilita o item capturar
                mnuPrincipal.Items("CapturarToolStripMenuItem").Visible = False
            Else
                'Habilita o item capturar
                mnuPrincipal.Items("CapturarToolStripMenuItem").Visible = True
            End If

            'Montagem do Choice do estoque vigente
            sbVerificaLocalidade()
            txtConteudo.Select()
            ' intLimitador is still 0 from the constructor, so the first page starts at the top.
            sbMontarGrid(intLimitador)
            sbFormatarGrid()
            'Inicia carga de produtos
            objCarga = New clsCargaEquivalencia(Config.Empresa, objProdutoEstoqueResumo.LastOrDefault?.CodigoItem)
            ' The loader is built from the code of the last item of the first batch (none for an
            ' empty list). sbIniciar then starts the background load.
            objCarga.sbIniciar()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar Tela.", ex)
        End Try

    End Sub
#End Region

#Region "fnConsultaLimitadorComEstoque"
    ''' <summary>
    ''' With no location the query gets the number 100, otherwise the location id text. The result
    ''' goes to objProdutosComEstoque, which the grid does not use.
    ''' </summary>
    Private Sub sbConsultaLimitador()
        Try
            If strEstoque = "" Then
                objProdutosComEstoque = objNegocio.fnConsultaLimitadorComEstoque(Config.Empresa, 100)
            Else

                objProdutosComEstoque = objNegocio.fnConsultaLimitadorComEstoque(Config.Empresa, strEstoque)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao consultar o Produto.", ex)
        End Try
    End Sub
#End Region

#Region "sbVerificaLocalidade"
    ''' <summary>
    ''' Verifica qual localidade está selecionada e mostra a qual se refere
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbVerificaLocalidade()
        ' Refreshes the title from strEstoque: "Localidade: code - description" when the id is
        ' found, "Localidade: id" when it is not, and an empty title with no location. strEstoque
        ' must convert with CInt.
        Try

            If strEstoque.Trim <> "" Then
                Dim obj = New negLocalidade(Config.Empresa, Config.Usuario).fnConsultarId(CInt(strEstoque))

                'Consulta a localidade
                If obj.Count > 0 Then
                    Titulo.Texto = "Localidade: " & obj.First.Codigo & " - " & obj.First.Descricao
                Else
                    Titulo.Texto = "Localidade: " & strEstoque
                End If
            Else
                Titulo.Texto = ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "sbChamarTelaCadastro"
    ''' <summary>
    ''' Opens the product form for a row of subLista. blnDblClick is set first, so load progress
    ''' stops showing even though this form stays open. Index -1 only shows a warning; an index past
    ''' subLista throws and is rethrown as "Erro ao capturar.".
    ''' </summary>
    Private Sub sbChamarTelaCadastro(ByVal p_intIndex As Integer)
        Try
            blnDblClick = True
            Dim list As New List(Of basEquivalenciaEstoqueResumo)
            If p_intIndex > -1 Then
                ojbProdutoSelecionadoComEstoque = subLista.Item(p_intIndex)
                negProduto.sbChamarTelaCadastro(CInt(Config.IN_CodEmpresa), Config.Usuario, ojbProdutoSelecionadoComEstoque.CodigoItem)
            Else
                ojbProdutoSelecionadoComEstoque = Nothing
                MostraMsg.sbMsgOk("Nenhum Produto selecionado.", "Produto", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub
#End Region

#Region "sbCapturar(index da linha da grid)"
    ''' <summary>
    ''' Funcao de captura de Produto de uma linha da grid de produtos com estoque
    ''' </summary>
    ''' <param name="p_intIndex"></param>
    ''' <remarks></remarks>
    Private Sub sbCapturar(ByVal p_intIndex As Integer)
        ' Copies the row at p_intIndex of subLista into ojbProdutoSelecionadoComEstoque and builds
        ' objRetornoCaptura from it, casting to basEquivalenciaResumo for the basEquivalencia
        ' constructor. With -1, only a warning is shown and objRetornoCaptura keeps any earlier
        ' capture. Every caller with a real row closes the form right after.
        Try
            blnDblClick = True
            Dim estoque As New List(Of basEquivalenciaEstoqueResumo)
            'Preenche o objProduto com a linha da grid
            If p_intIndex > -1 Then
                ojbProdutoSelecionadoComEstoque = subLista.Item(p_intIndex)
                objRetornoCaptura = New basEquivalencia(CType(ojbProdutoSelecionadoComEstoque, basEquivalenciaResumo))
            Else
                ojbProdutoSelecionadoComEstoque = Nothing
                MostraMsg.sbMsgOk("Nenhum Produto selecionado.", "Produto", ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)

        End Try
    End Sub
#End Region

#Region "sbNavegarnaGridFrente"
    ''' <summary>
    ''' Shows up to 18 rows starting at intPularLinhas. With 100 items and offset 90 only 10 remain,
    ''' so rows 90 to 99 are shown. At or past the end, subLista is left as it was and the same page
    ''' is bound again. The columns are laid out again after rebinding.
    ''' </summary>
    Public Sub sbNavegarNaGridFrente(ByVal intPularLinhas As Integer)

        Try
            Dim intCont As Integer
            intCont = objProdutoEstoqueResumo.Count - intPularLinhas

            If intCont < 18 Then
                If intCont > 0 Then
                    subLista = objProdutoEstoqueResumo.GetRange(intPularLinhas, intCont)
                End If
            Else
                subLista = objProdutoEstoqueResumo.GetRange(intPularLinhas, 18)
            End If

            objBindingGrid.DataSource = subLista
            grdProdutos.DataSource = objBindingGrid

            'Seta para onde o foco vai
            sbFormatarGrid()
        Catch ex As Exception
            Throw New Exception("Erro ao tentar navegar")
        End Try
    End Sub

#End Region

#Region "sbNavegaNaGridTras"
    ''' <summary>
    ''' Shows 18 rows for a backward move. A negative offset shows the first 18 rows. An offset
    ''' within the last 18 rows is pulled back to Count - 18, so 90 of 100 shows rows 82 to 99; any
    ''' other offset shows 18 rows from that offset. The pulled-back start is local, so intLimitador
    ''' is not changed. Every branch takes 18 rows, so with a list shorter than 18 GetRange throws
    ''' and the navigation error is raised.
    ''' </summary>
    Public Sub sbNavegarNaGridTras(ByVal intPularLinhas As Integer)

        Try
            Dim intCont As Integer
            intCont = objProdutoEstoqueResumo.Count - intPularLinhas
            'Retroceder com maior que 18,exibir os primeiros 18
            If intPularLinhas < 0 Then
                subLista = objProdutoEstoqueResumo.GetRange(0, 18)
                'Ir para o fim
            ElseIf intCont < 18 Then
                intPularLinhas = objProdutoEstoqueResumo.Count - 18
                subLista = objProdutoEstoqueResumo.GetRange(intPularLinhas, 18)
                'Navegação intermediária
            Else
                subLista = objProdutoEstoqueResumo.GetRange(intPularLinhas, 18)
            End If

            objBindingGrid.DataSource = subLista
            grdProdutos.DataSource = objBindingGrid

            'Seta para onde o foco vai
            sbFormatarGrid()
        Catch ex As Exception
            Throw New Exception("Erro ao tentar navegar ")
        End Try
    End Sub
#End Region

#Region "sbMontarGrid"
    ''' <summary>
    ''' Rotima para apresentação de lista de produtos na grid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbMontarGrid(ByVal intPularLinha As Integer)
        ' Trecho de montagem da grid

        Try
            ' Fetches a fresh first batch and binds up to 18 of its rows. The production query
            ' takes precedence over the location query, and with neither the unrestricted query
            ' runs; all three pass 100. The slice starts at the field intLimitador, not at the
            ' parameter: 100 items give rows 0 to 17, and 10 items give all 10. The caller must
            ' run sbFormatarGrid afterwards.
            subLista = New List(Of basEquivalenciaEstoqueResumo)
            objBindingGrid = New BindingSource

            If blnInfoProducao Then
                objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorComEstoqueResumoInfoProducao(Config.Empresa, 100, intTipoItemProducao)
            Else
                If strEstoque = "" Then
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorComEstoqueResumo(Config.Empresa, 100)
                Else
                    objProdutoEstoqueResumo = objNegocio.fnConsultaLimitadorComEstoqueResumo(Config.Empresa, 100, strEstoque)
                End If
            End If

            If objProdutoEstoqueResumo.Count > 18 Then
                subLista = objProdutoEstoqueResumo.GetRange(intLimitador, 18)
            Else
                subLista = objProdutoEstoqueResumo.GetRange(intLimitador, objProdutoEstoqueResumo.Count)
            End If


            objBindingGrid.DataSource = subLista

            grdProdutos.DataSource = objBindingGrid


        Catch ex As Exception
            Throw New Exception("Erro ao tentar preencher grid", ex)
        End Try
    End Sub
#End Region

#Region "sbMontarGridFiltros"
    ''' <summary>
    ''' Rotima para apresentação de lista de produtos na grid quando inserido algum filtro
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbMontarGridFiltros(p_Produto As List(Of basEquivalenciaEstoqueResumo))
        ' Makes p_Produto both the full list and the shown list and resets intLimitador, so later
        ' paging, captures and tool lookups all index this result. The whole result is bound at
        ' once; paging with F7/F8 then cuts it to 18 rows.
        Try
            ' The list shown is the one the row indexes of sbCapturar and sbChamarTelaCadastro point into.
            objProdutoEstoqueResumo = p_Produto
            subLista = p_Produto
            intLimitador = 0
            objBindingGrid = New BindingSource
            objBindingGrid.DataSource = p_Produto
            grdProdutos.DataSource = objBindingGrid
            ' Mono makes the columns anew for a new data source: they are laid out again.
            sbFormatarGrid()

        Catch ex As Exception
            Throw New Exception("Erro ao tentar preencher grid de filtros", ex)
        End Try
    End Sub
#End Region

#Region "sbFormatarGrid"
    ''' <summary>
    ''' Formata colunas Do grid para campos visíveis
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbFormatarGrid()
        ' Trecho de montagem da grid
        Dim lstOrdemGrid As New List(Of String)
        ' Shows only the columns listed in Config.IN_OrdemCampos, in that order. Each entry is a
        ' numeric code compared with the Case values, and its position becomes the display index:
        ' codes 2, 1, 4 put Descricao first, CodigoItem second and QTdEstoqueDisponivel third,
        ' hiding the rest. Codes 5 and 11 pick one of three cost columns by
        ' Config.IN_MostraPrecoCusto, and an unknown code or setting shows nothing. objBindingGrid
        ' must exist, so sbMontarGrid or sbMontarGridFiltros runs first.
        lstOrdemGrid = Config.IN_OrdemCampos
        Try

            ' An empty list is laid out too: Mono makes its columns anew, as for any other list.
            If grdProdutos.Columns.Count > 0 Then

                'Esconde todas as colunas
                For Each col As DataGridViewColumn In grdProdutos.Columns
                    ' Every column is hidden and moved to the front first, so only the listed
                    ' codes end up visible. It takes the name of its bound property (Mono names it
                    ' after its caption), by which the codes below look it up, and keeps its caption.
                    col.DisplayIndex = 0
                    col.Visible = False
                    col.HeaderText = col.HeaderText
                    col.Name = col.DataPropertyName
                Next

                ' Display indexes are assigned in list order, each moving its column into that
                ' slot, so the visible columns end up in the order of the list.
                For intContCol As Integer = 0 To lstOrdemGrid.Count - 1

                    ' Columns are looked up by the name of their bound property.
                    Select Case lstOrdemGrid(intContCol).Trim
                        Case 1
                            grdProdutos.Columns("CodigoItem").DisplayIndex = intContCol
                            grdProdutos.Columns("CodigoItem").Visible = True
                        Case 2
                            grdProdutos.Columns("Descricao").DisplayIndex = intContCol
                            grdProdutos.Columns("Descricao").Visible = True
                        Case 3
                            grdProdutos.Columns("CodigoEquivalencia").DisplayIndex = intContCol
                            grdProdutos.Columns("CodigoEquivalencia").Visible = True
                        Case 4
                            grdProdutos.Columns("QTdEstoqueDisponivel").DisplayIndex = intContCol
                            grdProdutos.Columns("QTdEstoqueDisponivel").Visible = True
                        Case 5
                            'Exibe opção de usar preço de custo, médio ou ultimo
                            Select Case Config.IN_MostraPrecoCusto.Trim().ToUpper
                                Case "PRECOCUSTO"
                                    grdProdutos.Columns("PRECOCUSTOcase5").DisplayIndex = intContCol
                                    grdProdutos.Columns("PRECOCUSTOcase5").Visible = True
                                Case "CUSTOMEDIO"
                                    grdProdutos.Columns("CUSTOMEDIOcase5").DisplayIndex = intContCol
                                    grdProdutos.Columns("CUSTOMEDIOcase5").Visible = True
                                Case "ULTIMOPRECO"
                                    grdProdutos.Columns("ULTIMOPRECOcase5").DisplayIndex = intContCol
                                    grdProdutos.Columns("ULTIMOPRECOcase5").Visible = True
                            End Select
                        Case 6
                            grdProdutos.Columns("QtdItemBloquiado").DisplayIndex = intContCol
                            grdProdutos.Columns("QtdItemBloquiado").Visible = True
                        Case 7
                            grdProdutos.Columns("Valor").DisplayIndex = intContCol
                            grdProdutos.Columns("Valor").Visible = True
                        Case 8
                            grdProdutos.Columns("PrecoPromocional").DisplayIndex = intContCol
                            grdProdutos.Columns("PrecoPromocional").Visible = True
                        Case 9
                            grdProdutos.Columns("DataFinalPromocao").DisplayIndex = intContCol
                            grdProdutos.Columns("DataFinalPromocao").Visible = True
                        Case 10
                            grdProdutos.Columns("DisponibilidadeProduto").DisplayIndex = intContCol
                            grdProdutos.Columns("DisponibilidadeProduto").Visible = True
                        Case 11
                            'Exibe opção de usar preço de custo, médio ou ultimo
                            Select Case Config.IN_MostraPrecoCusto.Trim().ToUpper
                                Case "PRECOCUSTO"
                                    grdProdutos.Columns("PRECOCUSTOcase11").DisplayIndex = intContCol
                                    grdProdutos.Columns("PRECOCUSTOcase11").Visible = True
                                Case "CUSTOMEDIO"
                                    grdProdutos.Columns("CUSTOMEDIOcase11").DisplayIndex = intContCol
                                    grdProdutos.Columns("CUSTOMEDIOcase11").Visible = True
                                Case "ULTIMOPRECO"
                                    grdProdutos.Columns("ULTIMOPRECOcase11").DisplayIndex = intContCol
                                    grdProdutos.Columns("ULTIMOPRECOcase11").Visible = True
                            End Select
                        Case 12
                            grdProdutos.Columns("RazaoSocial").DisplayIndex = intContCol
                            grdProdutos.Columns("RazaoSocial").Visible = True
                        Case 13
                            grdProdutos.Columns("QuantidadedoItem").DisplayIndex = intContCol
                            grdProdutos.Columns("QuantidadedoItem").Visible = True
                        Case 14
                            grdProdutos.Columns("QTDUnidade").DisplayIndex = intContCol
                            grdProdutos.Columns("QTDUnidade").Visible = True
                        Case 15
                            grdProdutos.Columns("CodigoReferencia").DisplayIndex = intContCol
                            grdProdutos.Columns("CodigoReferencia").Visible = True
                        Case 16
                            grdProdutos.Columns("Mensagem").DisplayIndex = intContCol
                            grdProdutos.Columns("Mensagem").Visible = True
                        Case 17
                            grdProdutos.Columns("GrupoItem1").DisplayIndex = intContCol
                            grdProdutos.Columns("GrupoItem1").Visible = True
                        Case 18
                            grdProdutos.Columns("GrupoItem2").DisplayIndex = intContCol
                            grdProdutos.Columns("GrupoItem2").Visible = True
                        Case 19
                            grdProdutos.Columns("GrupoItem3").DisplayIndex = intContCol
                            grdProdutos.Columns("GrupoItem3").Visible = True
                        Case 20
                            grdProdutos.Columns("GrupoItem4").DisplayIndex = intContCol
                            grdProdutos.Columns("GrupoItem4").Visible = True
                        Case 21
                            grdProdutos.Columns("QTDEstoque").DisplayIndex = intContCol
                            grdProdutos.Columns("QTDEstoque").Visible = True
                        Case 22 'Preço/ipi
                            grdProdutos.Columns("PrecoComIPI").DisplayIndex = intContCol
                            grdProdutos.Columns("PrecoComIPI").Visible = True
                        Case 23 'Promoção/ipi
                            grdProdutos.Columns("PromoComIPI").DisplayIndex = intContCol
                            grdProdutos.Columns("PromoComIPI").Visible = True
                        Case 24 'Percentual/ipi
                            grdProdutos.Columns("PercentualComIPI").DisplayIndex = intContCol
                            grdProdutos.Columns("PercentualComIPI").Visible = True
                        Case 25 'Acondicionamento
                            grdProdutos.Columns("Acondicionamento").DisplayIndex = intContCol
                            grdProdutos.Columns("Acondicionamento").Visible = True
                    End Select
                Next

                ' Widths are fitted once the visible set is final, and the grid is then bound
                ' again to the current subLista.
                grdProdutos.AutoResizeColumns()
                objBindingGrid.DataSource = subLista
                grdProdutos.DataSource = objBindingGrid
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "sbSair"
    ''' <summary>
    ''' Aborts the background load and closes the form. objCarga is created in sbCarregaTela, so
    ''' this depends on start-up having reached that point.
    ''' </summary>
    Public Sub sbSair()
        'Sem Parametro
        Try
            If Not blnValidarFocus Then
                'Função de cancelamento de carga que o usuário forçou
                objCarga.sbAbortaTrading()
                Me.Close()
            Else
                Me.Close()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub
#End Region

#Region "sbAbreTelaFiltro"
    ''' <summary>
    ''' Opens frmFiltros modally. Its filters are kept in objFiltros whatever the result, and only
    ''' OK runs the filtered query and shows it through sbMontarGridFiltros. The dialog is disposed
    ''' afterwards.
    ''' </summary>
    Public Sub sbAbreTelaFiltro(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objFrm As New frmFiltros(p_intEmpresa, p_strUsuario)
            objFrm.ShowDialog()
            objFiltros = objFrm.Filtros

            If objFrm.DialogResult = Windows.Forms.DialogResult.OK Then
                sbMontarGridFiltros(objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, objFiltros))
            End If
            objFrm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the overload above, except that the dialog opens with p_objFiltros already filled
    ''' in.
    ''' </summary>
    Public Sub sbAbreTelaFiltro(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objFiltros As basFiltros)
        Try
            Dim objFrm As New frmFiltros(p_intEmpresa, p_strUsuario, p_objFiltros)
            objFrm.ShowDialog()
            objFiltros = objFrm.Filtros

            If objFrm.DialogResult = Windows.Forms.DialogResult.OK Then
                sbMontarGridFiltros(objNegocio.fnConsultaLimitadorEstoqueFiltroResumo(Config.Empresa, objFiltros))
            End If
            objFrm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' The getter copies objRetornoCaptura into the backing field and returns it, so a value given
    ''' to the setter is replaced on the next read. It returns Nothing until a row has been
    ''' captured.
    ''' </summary>
    Public Property ProdutoSelecionado() As basEquivalencia
        Get
            'Retorno objeto montado com EquivalenciaEstoque
            objProdutoSelecionado = objRetornoCaptura
            Return objProdutoSelecionado
        End Get
        Set(value As basEquivalencia)

            objProdutoSelecionado = value

        End Set
    End Property

    ''' <summary>
    ''' Returns the summary row from the last capture or product form call, or Nothing after a call
    ''' with no row.
    ''' </summary>
    Public Property ProdutoSelecionadoEstoque() As basEquivalenciaEstoqueResumo
        Get

            Return ojbProdutoSelecionadoComEstoque

        End Get
        Set(value As basEquivalenciaEstoqueResumo)

            ojbProdutoSelecionadoComEstoque = value

        End Set
    End Property

    ''' <summary>
    ''' Replacing the business object changes the one that every later query of this form uses.
    ''' </summary>
    Public Property ObjNegocio1() As negEquivalencia
        Get
            Return objNegocio
        End Get
        Set(value As negEquivalencia)
            objNegocio = value
        End Set
    End Property
#End Region

#Region "Opções de Menu - Pesquisa"
    ''' <summary>
    ''' Each search menu item only selects a combo position; SelectedIndexChanged does the rest.
    ''' </summary>
    Private Sub PorCódigoDoProdutoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorCódigoDoProdutoToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 0
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorParteDoCódigoDoProdutoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorParteDoCódigoDoProdutoToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 1
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorCódigoDeEquivalênciaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorCódigoDeEquivalênciaToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 2
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorParteDoCódigoDeEquivalênciaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorParteDoCódigoDeEquivalênciaToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 3
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorDescriçãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorDescriçãoToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 4
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorPalavraNaDescriçãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorPalavraNaDescriçãoToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 5
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorDescriçãoAlternativaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorDescriçãoAlternativaToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 6
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorPalavraNaDescriçãoAlternativaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorPalavraNaDescriçãoAlternativaToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 7
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorFornecedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorFornecedorToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 8
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorGrupoToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            sbConsultaPorGrupo()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorReferênciaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorReferênciaToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 9
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Por disponibilidade"
    Private Sub PorDisponibilidadeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorDisponibilidadeToolStripMenuItem.Click
        Try
            cmbTipoConsulta.SelectedIndex = 10
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "sbConsultaPorGrupo"
    ''' <summary>
    ''' Lets the user pick several groups, splits them by level (Tipo 1 to 4), and joins each
    ''' level's trimmed codes with a quote, comma, quote between them: A and B give A','B, without
    ''' the outer quotes. The result is stored in objProdutos, and the grid is not refreshed.
    ''' Cancelling or picking nothing runs no query.
    ''' </summary>
    Private Sub sbConsultaPorGrupo()
        Dim strGrupo1, strGrupo2, strGrupo3, strGrupo4 As String
        strGrupo1 = "" : strGrupo2 = "" : strGrupo3 = "" : strGrupo4 = ""
        Try
            Dim lstRetorno As List(Of sa_cad_Grupo.basGrupo) = sa_cad_Grupo.NegGrupo.fnAbreTelaCapturaMultipla(Config.Empresa, Config.Usuario)
            Dim lista1, lista2, lista3, lista4 As List(Of sa_cad_Grupo.basGrupo)

            If lstRetorno IsNot Nothing AndAlso lstRetorno.Count > 0 Then
                lista1 = lstRetorno.FindAll(Function(grupo) grupo.Tipo = 1)
                lista2 = lstRetorno.FindAll(Function(grupo) grupo.Tipo = 2)
                lista3 = lstRetorno.FindAll(Function(grupo) grupo.Tipo = 3)
                lista4 = lstRetorno.FindAll(Function(grupo) grupo.Tipo = 4)

                ' Each loop adds the separator after every code except the last.
                For i As Integer = 0 To lista1.Count - 1
                    If i < lista1.Count - 1 Then
                        strGrupo1 += lista1(i).Codigo.Trim + "','"
                    Else
                        strGrupo1 += lista1(i).Codigo.Trim
                    End If
                Next

                For i As Integer = 0 To lista2.Count - 1
                    If i < lista2.Count - 1 Then
                        strGrupo2 += lista2(i).Codigo.Trim + "','"
                    Else
                        strGrupo2 += lista2(i).Codigo.Trim
                    End If
                Next

                For i As Integer = 0 To lista3.Count - 1
                    If i < lista3.Count - 1 Then
                        strGrupo3 += lista3(i).Codigo.Trim + "','"
                    Else
                        strGrupo3 += lista3(i).Codigo.Trim
                    End If
                Next

                For i As Integer = 0 To lista4.Count - 1
                    If i < lista4.Count - 1 Then
                        strGrupo4 += lista4(i).Codigo.Trim + "','"
                    Else
                        strGrupo4 += lista4(i).Codigo.Trim
                    End If
                Next

                objProdutos = objNegocio.fnConsultaFiltros(Config.Empresa, New basFiltros With {.Grupo1 = strGrupo1, .Grupo2 = strGrupo2, .Grupo3 = strGrupo3, .Grupo4 = strGrupo4})

            End If

        Catch ex As Exception
            Throw New Exception("Error ao pesquisar por grupo.", ex)
        End Try
    End Sub
#End Region

#Region "Custo Último Fornecedor"
    ''' <summary>
    ''' These menu items use the same numbers as the key shortcuts in frmConsulta_KeyDown.
    ''' </summary>
    Private Sub CustoPeloUltimoFornecedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustoPeloUltimoFornecedorToolStripMenuItem.Click
        Try
            sbSelecionaConsulta(1)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Custo Fornecedor"
    Private Sub CustoPeloFornecedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustoPeloFornecedorToolStripMenuItem.Click
        Try
            sbSelecionaConsulta(2)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Estoque"
    Private Sub EstoqueConsultaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EstoqueConsultaToolStripMenuItem.Click
        Try
            sbSelecionaConsulta(3)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Preço por Plano"
    Private Sub PreçoPorPlanoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreçoPorPlanoToolStripMenuItem.Click
        Try
            sbSelecionaConsulta(4)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Movimentação de Estoque"
    Private Sub MovimentaçãoDeEstoqueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MovimentaçãoDeEstoqueToolStripMenuItem.Click
        Try
            sbSelecionaConsulta(5)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region


#Region "Seleciona Consulta"
    ''' <summary>
    ''' Seleciona Consulta pelo Número
    ''' </summary>
    ''' <param name="p_intIndexConsulta">Número_da_Consulta</param>
    ''' <remarks></remarks>
    Private Sub sbSelecionaConsulta(ByVal p_intIndexConsulta As Integer)
        ' 1 and 2 call sbConsultaCustoFornecedor with True and False, 3 opens
        ' frmPesquisaEstoqueFilial, 4 frmPrecoPlano, 5 runs sbConsultaMovimentacaoEstoque, and 6
        ' opens frmPesquisaProduto; any other number does nothing.
        Try
            If p_intIndexConsulta = 1 Then
                sbConsultaCustoFornecedor(True)
            ElseIf p_intIndexConsulta = 2 Then
                sbConsultaCustoFornecedor(False)
            ElseIf p_intIndexConsulta = 3 Then
                sbAbreTelaPesquisaEstoqueFilial(intEmpresa, strUsuario)
            ElseIf p_intIndexConsulta = 4 Then
                sbAbreTelaPrecoPlano(intEmpresa, strUsuario)
            ElseIf p_intIndexConsulta = 5 Then
                sbConsultaMovimentacaoEstoque()
            ElseIf p_intIndexConsulta = 6 Then
                sbAbreTelaConsultaTudo()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar consulta.", ex)
        End Try
    End Sub
#End Region

#Region "sbConsultaCustoFornecedor(Ultimo Ou optional)"
    ''' <summary>
    ''' Última compra
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbConsultaCustoFornecedor(ByVal p_blnUltimoFornecedor As Boolean)
        ' Finds the item as objProdutoEstoqueResumo(intLimitador + selected row), so offset 36 and
        ' row 2 give item 38, and asks negProduto for its supplier. A supplier of 0 only shows a
        ' warning; otherwise a COM object is created by ProgID and called with the company, the
        ' item code, the supplier and fixed arguments.
        Try
            Dim intFornecedor As Integer = 0

            intFornecedor = objNegProduto.fnConsultaCustoFornecedor(intEmpresa, objProdutoEstoqueResumo(intLimitador + grdProdutos.SelectedRows(0).Index).CodigoItem, p_blnUltimoFornecedor)

            If intFornecedor <> 0 Then
                ' CreateObject resolves the ProgID at run time, and the call below is late-bound,
                ' so its name and arguments are checked only when it runs.
                Dim custo As Object = CreateObject("zolecus.custo")
                custo.ZProcessaCusto(intEmpresa.ToString(), "", "", "6", objProdutoEstoqueResumo(intLimitador + grdProdutos.SelectedRows(0).Index).CodigoItem.ToString(),
                                   intFornecedor.ToString(), "EXC", "0", "0", "0", "0", "", True)
            Else
                MostraMsg.sbMsgOk("Produto sem Fornecedor definido para o Custo.", "Produto", ImagemMsg.Alerta)
                Exit Sub
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao consultar custo fornecedor.", ex)
        End Try
    End Sub
#End Region

#Region "sb Tela Pesquisa Estoque Filial"
    ''' <summary>
    ''' Opens the form modally for the item at intLimitador plus the selected row and disposes it on
    ''' return; with no selected row the lookup throws.
    ''' </summary>
    Public Sub sbAbreTelaPesquisaEstoqueFilial(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objFrm As New frmPesquisaEstoqueFilial(p_intEmpresa, p_strUsuario, objProdutoEstoqueResumo(intLimitador + grdProdutos.SelectedRows(0).Index))
            objFrm.ShowDialog()
            objFrm.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de presquisa estoque filial.", ex)
        End Try

    End Sub
#End Region

#Region "sb Tela Preço por Plano"
    ''' <summary>
    ''' Same lookup and modal pattern, for frmPrecoPlano.
    ''' </summary>
    Public Sub sbAbreTelaPrecoPlano(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objFrm As New frmPrecoPlano(p_intEmpresa, p_strUsuario, objProdutoEstoqueResumo(intLimitador + grdProdutos.SelectedRows(0).Index))
            objFrm.ShowDialog()
            objFrm.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de pesquisa preço por plano.", ex)
        End Try

    End Sub
#End Region

#Region "sbAbreTelaConsultaTudo"
    ''' <summary>
    ''' Same pattern, passing only the item code to frmPesquisaProduto.
    ''' </summary>
    Public Sub sbAbreTelaConsultaTudo()
        Try
            Dim objFrm As New frmPesquisaProduto(objProdutoEstoqueResumo(intLimitador + grdProdutos.SelectedRows(0).Index).CodigoItem)
            objFrm.ShowDialog()
            objFrm.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de consulta de produto.", ex)
        End Try

    End Sub
#End Region

#Region "Consulta Movimentação Estoque"
    ''' <summary>
    ''' Calls another late-bound COM object with the company and the trimmed code of the item at
    ''' intLimitador plus the selected row.
    ''' </summary>
    Private Sub sbConsultaMovimentacaoEstoque()
        Try
            Dim gerencial As Object = CreateObject("zolecge.gerencial")
            gerencial.ZProcessaGerencial(intEmpresa.ToString(), "", "", "6", "", "", objProdutoEstoqueResumo(intLimitador + grdProdutos.SelectedRows(0).Index).CodigoItem.Trim)
        Catch ex As Exception
            Throw New Exception("Erro ao consultar movimentação estoque.", ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' This handler has no body, like the progress bar, group, title, menu, label, text box and
    ''' check box handlers below.
    ''' </summary>
    Private Sub grdProdutos_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdProdutos.CellContentClick

    End Sub

#Region "Progresso Click"
    Private Sub prbThread_Click(sender As Object, e As EventArgs) Handles prbThread.Click

    End Sub

#End Region

#Region "Eventos Click"

    Private Sub grpConsulta_Enter(sender As Object, e As EventArgs) Handles grpConsulta.Enter

    End Sub

    Private Sub Titulo_Load(sender As Object, e As EventArgs) Handles Titulo.Load

    End Sub
    Private Sub ToolStripSeparator1_Click(sender As Object, e As EventArgs) Handles ToolStripSeparator1.Click

    End Sub
    Private Sub PesquisaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PesquisaToolStripMenuItem.Click

    End Sub

    Private Sub ConsultaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsultaToolStripMenuItem.Click

    End Sub
    Private Sub mnuPrincipal_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuPrincipal.Opening

    End Sub

#End Region
    Private Sub lblRegistros_Click(sender As Object, e As EventArgs) Handles lblRegistros.Click

    End Sub
    Private Sub txtConteudo_TextChanged(sender As Object, e As EventArgs) Handles txtConteudo.TextChanged

    End Sub

#Region "Evento check"

    Private Sub chkOK_CheckedChanged(sender As Object, e As EventArgs) Handles chkOK.CheckedChanged

    End Sub

    Private Sub chkBloqueado_CheckedChanged(sender As Object, e As EventArgs) Handles chkBloqueado.CheckedChanged

    End Sub

    Private Sub chkInativo_CheckedChanged(sender As Object, e As EventArgs) Handles chkInativo.CheckedChanged

    End Sub

#End Region

#Region "Pesquisar todo preço"

    ''' <summary>
    ''' Same action as F4 in frmConsulta_KeyDown.
    ''' </summary>
    Private Sub PesquisarTodosOsPreçosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PesquisarTodosOsPreçosToolStripMenuItem.Click
        Try
            sbSelecionaConsulta(6)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

End Class
