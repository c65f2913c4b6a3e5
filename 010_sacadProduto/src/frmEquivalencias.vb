' Edits the list of equivalences (alternate codes tied to a price type) of one product in a
' WinForms dialog. The constructor turns the product's equivalences into a working list of
' summaries, and the Load event binds a grid to that list and the detail controls to one screen
' object for the current selection. Grid clicks, buttons, menu items and shortcut keys all go to
' the same routines for new, copy, save and delete. Save and delete go through the business object
' under a permission check and then offer the same action for other configured companies. Whether
' the current selection is in the working list decides between update and insert. Only on exit is
' the working list written back into the product, which the caller reads through Produto.
Option Explicit On
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_est_Estoque
Imports sa_cad_fornecedor
Imports sa_cad_Produto.negProduto
Imports sa_cad_Empresa.negEmpresa
Imports System.ComponentModel
Imports Configuracao
Imports Configuracao.Config

''' <summary>
''' Descrição: Tela para edição/adição de informações de produto.
''' </summary>
''' <remarks></remarks>
Public Class frmEquivalencias

#Region "Declarações"

    ''' <summary>
    ''' Business object supplied by the caller, used to complete fields from the product, check
    ''' duplicates and movements, persist, delete and replicate.
    ''' </summary>
    Private objNegocio As negProduto
    ''' <summary>
    ''' Product being edited: its Prcitem is the base price for every percentage calculation, and
    ''' its Equivalencias list is replaced by sbSair.
    ''' </summary>
    Private objProduto As basProdutoExtendidoTela
    ''' <summary>
    ''' Binding source for the detail controls. The controls are bound once in sbCarregaTela, and
    ''' afterwards only its DataSource is swapped to a new screen object on select, new, copy and
    ''' save, followed by ResetBindings.
    ''' </summary>
    Private objDataBiding As BindingSource
    ''' <summary>
    ''' Binding source between the grid and objEquivalencias; because a List(Of T) raises no change
    ''' events, every add, replace or remove in the list is followed by ResetBindings on this
    ''' source.
    ''' </summary>
    Private objDataBidingLista As BindingSource
    ''' <summary>
    ''' Working list shown in the grid, so a grid row index is used directly as an index into this
    ''' list.
    ''' </summary>
    Private objEquivalencias As List(Of basEquivalenciaResumo)
    ''' <summary>
    ''' Current selection: if IndexOf finds it in objEquivalencias, a save updates that entry,
    ''' otherwise the save is an insert.
    ''' </summary>
    Private objEquivalenciaSelecionada As basEquivalenciaResumo
    ''' <summary>
    ''' Object the detail controls are bound to; saves and replication build their data from this
    ''' object rather than from the summary.
    ''' </summary>
    Private objEquivalenciaSelecionadaTela As basEquivalenciaTela
    Private objUnidades As List(Of basUnidade)
    Private objTipoPreco As List(Of basTipoPreco)
    ''' <summary>
    ''' Options for the availability combo. The combo's SelectedIndex is bound to Disponibilidade,
    ''' so the position of an entry in this list is the value stored, and the first entry is the
    ''' default for new records.
    ''' </summary>
    Private CONST_DISPONIBILIDADE As List(Of String) = {" 0-Ok",
                                                       "1-Bloqueado",
                                                       "2-Inativo",
                                                       "5-Ok Cartao Fidelidade",
                                                       "6-Bloqueado Cartao Fidelidade",
                                                       "7-Inativo Cartao Fidelidade"}.ToList

    ''' <summary>
    ''' Weight-unit options, used as DataSource for both weight-unit combos. Two controls bound to
    ''' one list share a position through the form's BindingContext, so choosing in one also moves
    ''' the other.
    ''' </summary>
    Private CONST_UNIDADEPESO As List(Of String) = {"GR - Grama",
                                                    "KG - Quilograma",
                                                    "TN - Tonelada"}.ToList

#End Region

    ''' Declaração dos eventos da tela.
#Region "Eventos da tela"

    ''' <summary>
    ''' Must be called with the product, its business object, the units and the price types.
    ''' InitializeComponent runs first so the controls exist before any field is used, and the
    ''' working list is built from the product's current equivalences.
    ''' </summary>
    Sub New(ByVal p_objNegocio As negProduto, ByVal p_objProduto As basProdutoExtendidoTela, _
            ByVal p_objUnidades As List(Of basUnidade), ByVal p_objTiposDePreco As List(Of basTipoPreco))
        Try

            ' Esta chamada é necessária pelo Windows Form Designer.
            InitializeComponent()

            ' Adicione qualquer inicialização depois da chamada InitializeComponent().

            objNegocio = p_objNegocio
            objProduto = p_objProduto
            objUnidades = p_objUnidades
            objTipoPreco = p_objTiposDePreco

            ' Each existing equivalence becomes a summary in a new list; the product's own list is
            ' left as it is until sbSair.
            objEquivalencias = objProduto.Equivalencias.Select(Function(Equivalencia) New basEquivalenciaResumo(Equivalencia)).ToList


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shortcut keys share the routines used by the buttons and menu items. Escape and F5 count
    ''' only without modifiers, and the Ctrl shortcuts only with Ctrl alone, so Ctrl+Shift
    ''' combinations are ignored.
    ''' </summary>
    Private Sub frmEquivalencias_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try

            ' Sai da tela
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                ' Escape and Ctrl+S both leave through sbSair, which writes the working list back
                ' into the product before closing.
                Call sbSair()

                ' Sai da tela
            ElseIf e.KeyCode = Keys.S And e.Modifiers = Keys.Control Then
                Call sbSair()

                ' Incluir produto
            ElseIf e.KeyCode = Keys.I And e.Modifiers = Keys.Control Then
                Call sbSalvar()

                ' Alterar produto
            ElseIf e.KeyCode = Keys.A And e.Modifiers = Keys.Control Then
                Call sbSalvar()

                ' Excluir produto
            ElseIf e.KeyCode = Keys.E And e.Modifiers = Keys.Control Then
                Call sbExcluir()

                ' Novo produto
            ElseIf e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then
                Call sbNovo()

                ' Copiar produto
            ElseIf e.KeyCode = Keys.F5 And e.Modifiers = Keys.None Then
                Call sbCopiar()

                ' Código Similar
            ElseIf e.KeyCode = Keys.D And e.Modifiers = Keys.Control Then
                Call sbCodigoSimilar()

                ' Pesquisar outro código de produto
            ElseIf e.KeyCode = Keys.U And e.Modifiers = Keys.Control Then
                Call sbPesquisar()

                ' Distribuição de produto
            ElseIf e.KeyCode = Keys.T And e.Modifiers = Keys.Control Then
                Call sbDistribuicao()

                ' Habilita desconto acrescimo
            ElseIf e.KeyCode = Keys.H And e.Modifiers = Keys.Control Then
                Call sbHabilitaDescontoAcrescimo()
            End If

        Catch ex As Exception
            ' Exceptions from any shortcut are shown to the user instead of propagating out of the
            ' key event.
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the column header gives RowIndex -1, which sbSelcionarEquivalencia ignores.
    ''' </summary>
    Private Sub grdEquivalencias_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdEquivalencias.CellClick
        Try
            Call sbSelcionarEquivalencia(e.RowIndex)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the whole text when any of these boxes gets focus, so typing replaces the value.
    ''' Errors are swallowed so that focus changes never raise a message.
    ''' </summary>
    Private Sub txtGeral_GotFocus(sender As Object, e As System.EventArgs) Handles txtEquivalencia.GotFocus, txtNivel.GotFocus, txtPrecoVenda.GotFocus, txtQuantidadeUnidade.GotFocus, txtDescontoVenda.GotFocus, txtDescontoAcrescimo.GotFocus, txtPrecoPromocao.GotFocus, txtPesoBruto.GotFocus, txtPesoLiquido.GotFocus, txtPesoliquidoConv.GotFocus, txtPrecoVendaReduzido.GotFocus
        Try
            Call Globais.sbSelecionaTudo(sender)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Key filter for the value boxes. It differs from txtNumericos_KeyPress only in the third
    ''' argument passed to fnSoValor, and the returned character replaces the one typed.
    ''' </summary>
    Private Sub txtNumericosValor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtQuantidadeUnidade.KeyPress, txtPrecoPromocao.KeyPress, txtDescontoVenda.KeyPress, txtDescontoAcrescimo.KeyPress, txtPrecoVenda.KeyPress, txtPesoliquidoConv.KeyPress, txtPesoLiquido.KeyPress, txtPesoBruto.KeyPress, txtPrecoVendaReduzido.KeyPress
        Try
            e.KeyChar = fnSoValor(sender, e.KeyChar, True, 4, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Key filter for the code and level boxes, with False as the third argument of fnSoValor.
    ''' </summary>
    Private Sub txtNumericos_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtEquivalencia.KeyPress, txtNivel.KeyPress
        Try
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, 4, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Buttons and menu items call the same routines as the shortcut keys; each handler shows any
    ''' exception to the user with Config.Usuario.
    ''' </summary>
    Private Sub btnNovo_Click(sender As System.Object, e As System.EventArgs) Handles btnNovo.Click
        Try
            Call sbNovo()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnCopiar_Click(sender As System.Object, e As System.EventArgs) Handles btnCopiar.Click
        Try
            Call sbCopiar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnSalvar_Click(sender As System.Object, e As System.EventArgs) Handles btnSalvar.Click
        Try
            Call sbSalvar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnExcluir_Click(sender As System.Object, e As System.EventArgs) Handles btnExcluir.Click
        Try
            Call sbExcluir()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As System.Object, e As System.EventArgs) Handles btnSair.Click
        Try
            Call sbSair()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Incluir and Alterar menu items both call sbSalvar, where membership of the selection in
    ''' the working list picks insert or update.
    ''' </summary>
    Private Sub IncluirToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IncluirToolStripMenuItem.Click
        Try
            Call sbSalvar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub AlterarToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AlterarToolStripMenuItem.Click
        Try
            Call sbSalvar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub ExcluirToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExcluirToolStripMenuItem.Click
        Try
            Call sbExcluir()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub CopiarToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopiarToolStripMenuItem.Click
        Try
            Call sbCopiar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub NovoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NovoToolStripMenuItem.Click
        Try
            Call sbNovo()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub CódigoSimilarToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CódigoSimilarToolStripMenuItem.Click
        Try
            Call sbCodigoSimilar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub DistribuiçãoDoProdutoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DistribuiçãoDoProdutoToolStripMenuItem.Click
        Try
            Call sbDistribuicao()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PesquisarOutroCódigoDeProdutoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PesquisarOutroCódigoDeProdutoToolStripMenuItem.Click
        Try
            Call sbPesquisar()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub HabilitaPercentualDescontoAcréscimoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HabilitaPercentualDescontoAcréscimoToolStripMenuItem.Click
        Try
            Call sbHabilitaDescontoAcrescimo()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Transfer is reachable only from this menu item; no shortcut key calls sbTransferencia.
    ''' </summary>
    Private Sub TranferênciaDeCódigoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TranferênciaDeCódigoToolStripMenuItem.Click
        Try
            Call sbTransferencia()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub SairToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SairToolStripMenuItem.Click
        Try
            Call sbSair()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The whole screen setup happens here; a failure inside sbCarregaTela reaches the user wrapped
    ''' as "Erro ao carregar Tela."
    ''' </summary>
    Private Sub frmEquivalencias_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Call sbCarregaTela()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the promotion dates into the bound object as soon as a picker is validated. The null
    ''' check covers validation before sbCarregaTela has created the binding source.
    ''' </summary>
    Private Sub dtpDatas_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles dtpDataFinalPromocao.Validating, dtpDataInicioPromocao.Validating
        Try
            If Not objDataBiding Is Nothing Then
                objDataBiding.EndEdit()
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtPrecoVenda_LostFocus(sender As Object, e As System.EventArgs) Handles txtPrecoVenda.LostFocus
        Try
            ' Leaving the price box recomputes the percentage from the typed price.
            Call sbAlteraPreco(False)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtDescontoAcrescimo_LostFocus(sender As Object, e As System.EventArgs) Handles txtDescontoAcrescimo.LostFocus
        Try
            ' Leaving the percentage box recomputes the price from the percentage, but only while
            ' the price still equals the base price.
            Call sbAlteraPreco(True)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Also raised when sbCarregaCombos sets the combo's DataSource; at that point objDataBiding is
    ''' still Nothing, so sbAlteraTipoPreco does nothing.
    ''' </summary>
    Private Sub cmbTipoPreco_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbTipoPreco.SelectedIndexChanged
        Try
            Call sbAlteraTipoPreco()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the radio pair raises CheckedChanged on both buttons, so sbAlteraPreco(True) runs
    ''' twice per switch. Because it only touches a price equal to the base price, the second run
    ''' gives the same result.
    ''' </summary>
    Private Sub radDesconto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radDesconto.CheckedChanged
        Try
            Call sbAlteraPreco(True)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Completes the typed code (check digit or zero padding, per configuration) when the box is
    ''' validated, before the value is committed.
    ''' </summary>
    Private Sub txtEquivalencia_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtEquivalencia.Validating
        Try
            Call sbTrataCodigo()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' Also raised when sbAlteraPreco(False) or sbAlteraTipoPreco set the radio in code. The
    ''' base-price check inside sbAlteraPreco keeps a price the user typed from being overwritten by
    ''' that nested call.
    ''' </summary>
    Private Sub radAcrescimo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radAcrescimo.CheckedChanged
        Try
            Call sbAlteraPreco(True)
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

    ''' Declaração dos procedimentos e funções da tela.
#Region "Procedimentos e funções da tela"

    ''' <summary>
    ''' Order matters: the combos get their data sources before any binding is added, the grid is
    ''' bound before its columns are renamed, and the default record is built before the detail
    ''' bindings are added, because each binding reads its property from objDataBiding's current
    ''' object.
    ''' </summary>
    Private Sub sbCarregaTela()
        Try
            ' Shows the file version of the running assembly and the operator in the title
            ' component.
            Titulo1.sbAlteraMensagem(1, "Versão: " + FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " + Usuario)

            Titulo1.Empresa = Config.Empresa

            Call sbCarregaCombos()

            ' Grid columns are generated from the public properties of basEquivalenciaResumo.
            objDataBidingLista = New BindingSource()
            objDataBidingLista.DataSource = objEquivalencias
            grdEquivalencias.DataSource = objDataBidingLista

            ' The length of the code box follows the configured code type; any other type uses
            ' IN_TamanhoCodigo.
            Select Case Config.IN_TipoCod.Trim.ToUpper
                Case "EAN8"
                    txtEquivalencia.MaxLength = 8
                Case "EAN13"
                    txtEquivalencia.MaxLength = 13
                Case "DUN14EAN13", "DUN14"
                    txtEquivalencia.MaxLength = 14
                Case Else
                    txtEquivalencia.MaxLength = Config.IN_TamanhoCodigo
            End Select

            ' Headers are set by column position, so they depend on the property order of
            ' basEquivalenciaResumo; at least seven generated columns are required, or indexing
            ' throws.
            grdEquivalencias.Columns(0).HeaderText = "Equivalência"
            grdEquivalencias.Columns(1).HeaderText = "Tipo Preço"
            grdEquivalencias.Columns(2).HeaderText = "Unidade"
            grdEquivalencias.Columns(3).HeaderText = "Qtd. Unidade"
            grdEquivalencias.Columns(4).HeaderText = "Valor"
            grdEquivalencias.Columns(5).HeaderText = "Percentual"
            grdEquivalencias.Columns(6).HeaderText = "Descrição"

            grdEquivalencias.AutoResizeColumns()

            ' The screen starts on a new, unsaved record built the same way as in sbNovo: base
            ' price, first price type, product unit and first availability.
            objDataBiding = New BindingSource()

            Dim objEquivalencia As New basEquivalencia
            objEquivalencia.Valor = objProduto.Prcitem
            objEquivalencia.Tipo = objTipoPreco.First.Tipo
            objEquivalencia.Unditem = objProduto.Unditem
            objEquivalencia.Dispon = CONST_DISPONIBILIDADE.First

            ' The returned object is used instead of the one passed in;
            ' fnCompletarCamposEquivalencia fills the remaining fields from the product.
            objEquivalencia = objNegocio.fnCompletarCamposEquivalencia(New basProduto(objProduto), objEquivalencia)

            objEquivalenciaSelecionada = New basEquivalenciaResumo(objEquivalencia)
            objEquivalenciaSelecionadaTela = New basEquivalenciaTela(objEquivalenciaSelecionada)

            objDataBiding.DataSource = objEquivalenciaSelecionadaTela

            ' Data members are property names of basEquivalenciaTela, resolved at run time; a name
            ' that does not match a property makes DataBindings.Add throw.
            txtEquivalencia.DataBindings.Add("text", objDataBiding, "CODEQUIV")
            txtQuantidadeUnidade.DataBindings.Add("text", objDataBiding, "QTDUND")
            txtPrecoVenda.DataBindings.Add("text", objDataBiding, "VALOR")
            txtDescontoAcrescimo.DataBindings.Add("text", objDataBiding, "PerValor")
            txtNivel.DataBindings.Add("text", objDataBiding, "Nivel")
            txtPrecoPromocao.DataBindings.Add("text", objDataBiding, "PRCPROM")
            txtDescontoVenda.DataBindings.Add("text", objDataBiding, "PERDESC")
            txtPesoBruto.DataBindings.Add("text", objDataBiding, "PesoBruto")
            txtPesoLiquido.DataBindings.Add("text", objDataBiding, "PesoLiquido")
            txtPesoliquidoConv.DataBindings.Add("text", objDataBiding, "FatorConvGer")
            txtPrecoVendaReduzido.DataBindings.Add("text", objDataBiding, "ValReduzido")

            ' Each date picker binds Checked and its text to separate properties, so an unchecked
            ' picker is represented by the flag property, not by the date.
            dtpDataInicioPromocao.DataBindings.Add("Checked", objDataBiding, "CheckInicioPromocao")
            dtpDataInicioPromocao.DataBindings.Add("text", objDataBiding, "Dtiprom")
            dtpDataFinalPromocao.DataBindings.Add("Checked", objDataBiding, "CheckFimPromocao")
            dtpDataFinalPromocao.DataBindings.Add("text", objDataBiding, "Dtfprom")
            radDesconto.DataBindings.Add("Checked", objDataBiding, "Desconto")
            radAcrescimo.DataBindings.Add("Checked", objDataBiding, "Acrescimo")
            chkUnidadeCompraPadrao.DataBindings.Add("Checked", objDataBiding, "UnidadeCompraPadrao")
            ' Binds the index, not the text, so Disponibilidade holds a position in
            ' CONST_DISPONIBILIDADE.
            cmbDisponibilidade.DataBindings.Add("SelectedIndex", objDataBiding, "Disponibilidade")
            cmbUnidade.DataBindings.Add("text", objDataBiding, "UNDITEM")
            cmbTipoPreco.DataBindings.Add("text", objDataBiding, "TIPO")

            ' Writes the formatted base price into the box after binding, so the box shows the
            ' product's formatting of Prcitem.
            txtPrecoVenda.Text = fnFormataValor(objProduto.Prcitem)

            ' Changes prices only if the type shown in the combo differs from the record's Tipo.
            Call sbAlteraTipoPreco()

            ' Puts the combos on their first entries, overriding what the bindings showed,
            ' including the product's unit.
            cmbUnidade.SelectedIndex = 0
            cmbDisponibilidade.SelectedIndex = 0

        Catch ex As Exception
            Throw New Exception("Erro ao carregar Tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Must run only once, before the bindings are added: WinForms rejects Items.Clear on a combo
    ''' whose DataSource is already set.
    ''' </summary>
    Private Sub sbCarregaCombos()
        Try

            cmbDisponibilidade.Items.Clear()
            cmbDisponibilidade.DataSource = CONST_DISPONIBILIDADE

            cmbUnidade.Items.Clear()
            cmbUnidade.DataSource = objUnidades
            ' Shown text of the unit combo; the "text" binding to UNDITEM therefore has to match
            ' these codes.
            cmbUnidade.DisplayMember = "Codigo"

            cmbUnidadePeso.Items.Clear()
            cmbUnidadePeso.DataSource = CONST_UNIDADEPESO

            cmbUnidadePesoConv.Items.Clear()
            cmbUnidadePesoConv.DataSource = CONST_UNIDADEPESO

            cmbTipoPreco.Items.Clear()
            cmbTipoPreco.DataSource = objTipoPreco
            ' Shown text of the price-type combo; the "text" binding to TIPO matches against these
            ' values, and sbAlteraTipoPreco looks up objTipoPreco by the combo's SelectedIndex.
            cmbTipoPreco.DisplayMember = "Tipo"
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the grid row at p_intIndex into the detail controls. The grid is bound to
    ''' objEquivalencias, so the row index is the list index.
    ''' </summary>
    Private Sub sbSelcionarEquivalencia(p_intIndex As Integer)

        Try
            ' Header clicks arrive as -1 and leave the current selection unchanged.
            If p_intIndex > -1 Then
                objEquivalenciaSelecionada = objEquivalencias(p_intIndex)
                objEquivalenciaSelecionadaTela = New basEquivalenciaTela(objEquivalenciaSelecionada)
                objDataBiding.DataSource = objEquivalenciaSelecionadaTela

                ' Code and price type together identify a stored equivalence (they are the
                ' duplicate check and delete key), so they are locked while an existing record is
                ' shown.
                txtEquivalencia.Enabled = False
                cmbTipoPreco.Enabled = False

                ' True because the data source is a new object, so every control rereads its
                ' property.
                objDataBiding.ResetBindings(True)

                ' Reapplies the percentage to the price only when the loaded price equals the base
                ' price, as sbAlteraPreco checks.
                Call sbAlteraPreco(True)

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar a equivalencia.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps price and percentage consistent in both directions, always relative to
    ''' objProduto.Prcitem. The guard skips calls made before the screen is loaded.
    ''' </summary>
    Private Sub sbAlteraPreco(p_blnPerentual As Boolean)
        Try
            If Not objProduto Is Nothing AndAlso Not objDataBiding Is Nothing Then
                Dim dblCalculo As Double = 0

                ' Percentage to price. Example: base 10.00 and 15 percent give a step of 1.50, so
                ' 11.50 with Acrescimo checked or 8.50 with Desconto checked. A price that already
                ' differs from the base is left unchanged.
                If p_blnPerentual Then
                    dblCalculo = objProduto.Prcitem * (fnToDbl(txtDescontoAcrescimo.Text) / 100)

                    If radAcrescimo.Checked Then
                        If CDbl(txtPrecoVenda.Text.Trim) = objProduto.Prcitem Then
                            txtPrecoVenda.Text = fnFormataValor(objProduto.Prcitem + dblCalculo)
                        End If
                    Else
                        If CDbl(txtPrecoVenda.Text.Trim) = objProduto.Prcitem Then
                            txtPrecoVenda.Text = fnFormataValor(objProduto.Prcitem - dblCalculo)
                        End If
                    End If

                Else
                    ' Price to percentage, skipped when the box holds exactly "0". Example: base
                    ' 10.00 and price 12.00 give a difference of 2.00, so Acrescimo is checked and
                    ' the percentage is 2 / 10 = 0.2, shown as 20.
                    If Not txtPrecoVenda.Text.Trim = "0" Then
                        dblCalculo = fnToDbl(txtPrecoVenda.Text) - objProduto.Prcitem

                        ' A price equal to the base gives 0 and selects Desconto.
                        If dblCalculo > 0 Then
                            ' Setting a radio raises its CheckedChanged, which calls this routine
                            ' again with True; that call changes nothing, because the price no
                            ' longer equals the base.
                            radAcrescimo.Checked = True
                        Else
                            radDesconto.Checked = True
                        End If

                        ' The ratio passes through fnFormataValor and back through CDbl before it
                        ' is multiplied by 100, so the percentage keeps only the precision of that
                        ' formatting.
                        txtDescontoAcrescimo.Text = CStr(CDbl(fnFormataValor(Math.Abs(dblCalculo) / objProduto.Prcitem)) * 100)

                        ' Commits the radio and percentage changes made in code into the bound
                        ' object.
                        objDataBiding.EndEdit()
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar o preço.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the default percentage of the price type chosen in the combo. Runs only after
    ''' loading, with a type selected, and when that type differs from the record's Tipo, so
    ''' reselecting the same type or loading a record does not reset its prices.
    ''' </summary>
    Private Sub sbAlteraTipoPreco()
        Try
            If Not objProduto Is Nothing AndAlso Not objDataBiding Is Nothing AndAlso Not cmbTipoPreco.SelectedIndex = -1 AndAlso _
                Not objTipoPreco(cmbTipoPreco.SelectedIndex).Tipo = objEquivalenciaSelecionadaTela.Tipo Then

                ' The sign of Percdesc picks the direction: positive means Acrescimo, zero or
                ' negative means Desconto.
                If objTipoPreco(cmbTipoPreco.SelectedIndex).Percdesc > 0 Then
                    radAcrescimo.Checked = True
                Else
                    radDesconto.Checked = True
                End If

                ' The price is reset to the base after the radio is set, so the final
                ' sbAlteraPreco(True) call sees price equal to base and applies the percentage.
                ' Example: base 20.00 and Percdesc -5 give Desconto, 5 percent and price 19.00.
                txtPrecoVenda.Text = fnFormataValor(objProduto.Prcitem)
                txtDescontoAcrescimo.Text = fnFormataValor(Math.Abs(objTipoPreco(cmbTipoPreco.SelectedIndex).Percdesc))

                Call sbAlteraPreco(True)
                objDataBiding.EndEdit()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar o preco", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the code of the bound record for barcode-type configurations. Other code types always
    ''' return True.
    ''' </summary>
    Private Function fnValidaCampos() As Boolean
        Try
            Dim blnValida As Boolean = True

            Select Case Config.IN_TipoCod.Trim.ToUpper
                Case "EAN8", "EAN13", "DUN14EAN13", "DUN14"
                    ' A code that is not numeric, or is zero, returns False without a message.
                    If IsNumeric(objEquivalenciaSelecionadaTela.Codequiv.Trim) AndAlso Not fnToDbl(objEquivalenciaSelecionadaTela.Codequiv.Trim) = 0 Then
                        ' On a failed check, "CHECA" rejects with a message, "CALCULA" replaces
                        ' the code with the computed one and still returns True, and any other
                        ' setting accepts the code as typed.
                        If Not fnVerificaEAN(objEquivalenciaSelecionadaTela.Codequiv) Then
                            If Config.IN_Digito.Trim = "CHECA" Then
                                MostraMsg.sbMsgOk("Favor informar um código " + Config.IN_TipoCod.Trim + " válido.", "Produto", ImagemMsg.Erro)
                                blnValida = False
                            ElseIf Config.IN_Digito.Trim = "CALCULA" Then
                                Select Case Config.IN_TipoCod.Trim.ToUpper
                                    Case "EAN8"
                                        objEquivalenciaSelecionadaTela.Codequiv = fnCalculaDigitoEAN8(objEquivalenciaSelecionadaTela.Codequiv)
                                    Case "EAN13"
                                        objEquivalenciaSelecionadaTela.Codequiv = fnCalculaDigitoEAN13(objEquivalenciaSelecionadaTela.Codequiv)
                                    Case "DUN14EAN13", "DUN14"
                                        objEquivalenciaSelecionadaTela.Codequiv = fnCalculaDigitoEAN14(objEquivalenciaSelecionadaTela.Codequiv)
                                End Select
                            End If
                        End If
                    Else
                        blnValida = False
                    End If
            End Select

            Return blnValida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Completes the code in the text box, then commits it to the bound record.
    ''' </summary>
    Private Sub sbTrataCodigo()
        Try
            ' This test matches IN_TipoCod exactly as stored, while the inner selects trim and
            ' uppercase it.
            If Config.IN_TipoCod = "EAN8" Or Config.IN_TipoCod = "EAN13" Or Config.IN_TipoCod = "DUN14EAN13" Or Config.IN_TipoCod = "DUN14" Then
                If Config.IN_Digito.Trim = "CALCULA" Then
                    Select Case Config.IN_TipoCod.Trim.ToUpper
                        Case "EAN8"
                            txtEquivalencia.Text = fnCalculaDigitoEAN8(txtEquivalencia.Text)
                        Case "EAN13"
                            txtEquivalencia.Text = fnCalculaDigitoEAN13(txtEquivalencia.Text)
                        Case "DUN14EAN13", "DUN14"
                            txtEquivalencia.Text = fnCalculaDigitoEAN14(txtEquivalencia.Text)
                    End Select
                Else
                    'Preenche o código com zeros a esquerda
                    Select Case Config.IN_TipoCod.Trim.ToUpper
                        Case "EAN8"
                            txtEquivalencia.Text = txtEquivalencia.Text.PadLeft(8, "0"c)
                        Case "EAN13"
                            txtEquivalencia.Text = txtEquivalencia.Text.PadLeft(13, "0"c)
                        Case "DUN14EAN13", "DUN14"
                            txtEquivalencia.Text = txtEquivalencia.Text.PadLeft(14, "0"c)
                    End Select
                End If
            Else
                ' For other code types, zero padding up to IN_TamanhoCodigo is applied only when
                ' IN_ZeroCodigoItem is "SIM".
                If Config.IN_ZeroCodigoItem = "SIM" Then
                    txtEquivalencia.Text = txtEquivalencia.Text.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
                End If

            End If

            ' Required because the text was changed in code during validation; without it Codequiv
            ' could keep the unpadded value.
            objDataBiding.EndEdit()

        Catch ex As Exception
            Throw New Exception("Erro ao tratar codigo da equivalênca.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts an unsaved record with the same defaults as the initial screen. It is not in
    ''' objEquivalencias, so the next save inserts it.
    ''' </summary>
    Private Sub sbNovo()
        Try

            Dim objEquivalencia As New basEquivalencia

            objEquivalencia.Valor = objProduto.Prcitem
            objEquivalencia.Tipo = objTipoPreco.First.Tipo
            objEquivalencia.Unditem = objProduto.Unditem
            objEquivalencia.Dispon = CONST_DISPONIBILIDADE.First
            objEquivalencia = objNegocio.fnCompletarCamposEquivalencia(New basProduto(objProduto), objEquivalencia)

            objEquivalenciaSelecionada = New basEquivalenciaResumo(objEquivalencia)
            objEquivalenciaSelecionadaTela = New basEquivalenciaTela(objEquivalenciaSelecionada)
            objDataBiding.DataSource = objEquivalenciaSelecionadaTela

            objDataBiding.ResetBindings(True)

            ' The key fields are unlocked so the new record can get its own code and price type.
            txtEquivalencia.Enabled = True
            cmbTipoPreco.Enabled = True

        Catch ex As Exception
            Throw New Exception("Erro ao criar nova equivalência.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes an unsaved copy of the current record that the next save will insert.
    ''' </summary>
    Private Sub sbCopiar()
        Try

            ' Commits pending edits first so the clone includes them.
            objDataBiding.EndEdit()

            objEquivalenciaSelecionadaTela = objEquivalenciaSelecionadaTela.Clone()
            ' The summary is new and not in the list, so IndexOf returns -1 and saving the copy
            ' with the same code and type gets the duplicate message.
            objEquivalenciaSelecionada = New basEquivalenciaResumo(objEquivalenciaSelecionadaTela)

            txtEquivalencia.Enabled = True
            cmbTipoPreco.Enabled = True

            objDataBiding.DataSource = objEquivalenciaSelecionadaTela
            objDataBiding.ResetBindings(True)
        Catch ex As Exception
            Throw New Exception("Erro ao copiar equivalência.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the selected equivalence if it is in the working list, otherwise inserts it after a
    ''' duplicate check. Both paths require permission, persist through the business object, refresh
    ''' the grid and then offer replication to other companies.
    ''' </summary>
    Private Sub sbSalvar()
        Try

            objDataBiding.EndEdit()

            ' IndexOf on the working list decides the path: found means update.
            Dim intIndex As Integer = objEquivalencias.IndexOf(objEquivalenciaSelecionada)

            If Not intIndex = -1 Then
                Dim strLogin As String
                ' Permission loop: if the current user lacks the right, fnLogin asks for another
                ' login. An empty result leads to the retry question, and answering No leaves
                ' without saving; a successful save leaves through Exit Do.
                Do
                    If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEMAT", "EQUIV") = False Then
                        strLogin = sa_seg_Seguranca.negSeguranca.fnLogin("PJOLEMAT", "EQUIV")
                    Else
                        strLogin = Usuario
                    End If

                    If strLogin <> "" Then
                        objDataBiding.EndEdit()
                        Dim objEquivalencia As basEquivalencia

                        ' The stored record is rebuilt from the screen object and completed from
                        ' the product before persisting.
                        objEquivalencia = objNegocio.fnCompletarCamposEquivalencia(New basProduto(objProduto), _
                                                                                   New basEquivalencia(objEquivalenciaSelecionadaTela))
                        ' The login that authorised the save is passed only when it differs from
                        ' the current user; otherwise an empty string is passed.
                        objNegocio.NegocioEquivalencia.sbPersistir(objEquivalencia, IIf(strLogin <> Usuario, strLogin, ""))
                        ' The list entry is replaced rather than edited, so the grid and the
                        ' selection point to the saved state.
                        objEquivalencias(intIndex) = New basEquivalenciaResumo(objEquivalencia)
                        objEquivalenciaSelecionada = objEquivalencias(intIndex)

                        objDataBidingLista.ResetBindings(True)

                        ' Rebuilds the screen object from the saved entry, so the replication
                        ' below sends the saved values.
                        Call sbSelcionarEquivalencia(intIndex)

                        sbReplicarParaEmpresas(True, strLogin)

                        MostraMsg.sbMsgOk("Equivalência alterada com sucesso.", "Produto", ImagemMsg.Sucesso)
                        Exit Do
                    End If
                Loop While MostraMsg.sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Erro, 0) <> MsgBoxResult.No

            Else
                ' Duplicates are checked in two places: in storage for the current company by code
                ' and price type, and in the working list.
                If Not objNegocio.fnVerificaEquivalencia(Config.Empresa, objEquivalenciaSelecionadaTela.Codequiv, objEquivalenciaSelecionadaTela.Tipo) Then

                    ' The local check catches records added earlier in this session; the stored
                    ' code is trimmed before comparing, the typed code is not.
                    If objEquivalencias.Find(Function(equivalencia) equivalencia.Equivalencia.Trim = objEquivalenciaSelecionadaTela.Codequiv And equivalencia.Tipo = objEquivalenciaSelecionadaTela.Tipo) Is Nothing Then
                        Dim strLogin As String
                        Do
                            If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEMAT", "EQUIV") = False Then
                                strLogin = sa_seg_Seguranca.negSeguranca.fnLogin("PJOLEMAT", "EQUIV")
                            Else
                                strLogin = Usuario
                            End If

                            If strLogin <> "" Then
                                objDataBiding.EndEdit()
                                Dim objEquivalencia As basEquivalencia

                                objEquivalencia = objNegocio.fnCompletarCamposEquivalencia(New basProduto(objProduto), _
                                                                                   New basEquivalencia(objEquivalenciaSelecionadaTela))
                                objNegocio.NegocioEquivalencia.sbPersistir(objEquivalencia, IIf(strLogin <> Usuario, strLogin, ""))
                                ' The new summary is appended, so it becomes the last grid row and
                                ' the current selection.
                                objEquivalencias.Add(New basEquivalenciaResumo(objEquivalencia))
                                objEquivalenciaSelecionada = objEquivalencias.Last
                                objEquivalenciaSelecionadaTela = New basEquivalenciaTela(objEquivalenciaSelecionada)
                                objDataBiding.DataSource = objEquivalenciaSelecionadaTela
                                objDataBiding.ResetBindings(True)

                                ' After insert the record counts as existing, so its key fields
                                ' are locked as on selection.
                                txtEquivalencia.Enabled = False
                                cmbTipoPreco.Enabled = False
                                objDataBidingLista.ResetBindings(True)

                                sbReplicarParaEmpresas(True, strLogin)

                                MostraMsg.sbMsgOk("Equivalência incluida com sucesso.", "Produto", ImagemMsg.Sucesso)
                                Exit Do
                            End If
                        Loop While MostraMsg.sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Erro, 0) <> MsgBoxResult.No
                    Else
                        MostraMsg.sbMsgOk("A equivalência ja existe, favor utilizar outro código ou tipo de preço.", "Produto", ImagemMsg.Erro)
                    End If
                Else
                    MostraMsg.sbMsgOk("A equivalência ja existe, favor utilizar outro código ou tipo de preço.", "Produto", ImagemMsg.Erro)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Salvar.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected equivalence, first in the other companies and then locally, only when
    ''' it has no movements and the user confirms and has permission.
    ''' </summary>
    Private Sub sbExcluir()
        Try

            objDataBiding.EndEdit()

            ' Only an equivalence in the working list can be deleted; an unsaved new or copied
            ' record gets the "none selected" message.
            If Not objEquivalencias.IndexOf(objEquivalenciaSelecionada) = -1 Then
                ' Movements are checked in the product's company by code; any movement blocks
                ' deletion.
                If Not objNegocio.fnVerificaMovimentacaoEquivalencia(objProduto.Empresa, objEquivalenciaSelecionada.Equivalencia) Then
                    If MostraMsg.sbMsgSimNao("Deseja realmente excluir esta equivalencia?", "Produto", ImagemMsg.Sucesso) = MsgBoxResult.Yes Then
                        Dim strLogin As String
                        Do
                            ' Same permission loop as in sbSalvar, but with the "EXCLUI" right.
                            If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEMAT", "EXCLUI") = False Then
                                strLogin = sa_seg_Seguranca.negSeguranca.fnLogin("PJOLEMAT", "EXCLUI")
                            Else
                                strLogin = Usuario
                            End If

                            If strLogin <> "" Then
                                ' The local record is deleted unless the other-branch delete
                                ' returns False. Answering No, cancelling the branch dialog, or
                                ' having no other branch configured all return True.
                                If fnReplicarExclusaoParaEmpresas(True, strLogin) Then

                                    Dim objEquivalencia As basEquivalencia
                                    ' The key for the local delete is company, code, price type
                                    ' and item, taken from the selected summary.
                                    objEquivalencia = New basEquivalencia(objEquivalenciaSelecionada)


                                    objNegocio.NegocioEquivalencia.sbExcluir(objEquivalencia.Empresa, objEquivalencia.Codequiv, objEquivalencia.Tipo, objEquivalencia.Coditem, IIf(strLogin <> Usuario, strLogin, ""))

                                    ' The grid's position goes to the first row while the row is still there (Mono's
                                    ' grid throws when the reset below finds it past the end of the list).
                                    objDataBidingLista.Position = 0
                                    objEquivalencias.Remove(objEquivalenciaSelecionada)
                                    ' After removal the editor is reset to a blank unsaved record
                                    ' so no deleted entry stays selected.
                                    sbNovo()
                                    objDataBidingLista.ResetBindings(True)

                                    MostraMsg.sbMsgOk("Equivalencia excluida com sucesso.", "Produto", ImagemMsg.Sucesso)

                                Else
                                    ' Reached when the delete in the other companies returned
                                    ' False; the local record is kept.
                                    MostraMsg.sbMsgOk("Exclusão cancelada, o produto possui movimentações em outras empresas.", "Produto", ImagemMsg.Erro)
                                End If

                                Exit Do
                            End If
                        Loop While MostraMsg.sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Erro, 0) <> MsgBoxResult.No
                    End If
                Else
                    MostraMsg.sbMsgOk("O produto possui movimentações, não é possível excluir o mesmo.", "Produto", ImagemMsg.Erro)
                End If
            Else
                MostraMsg.sbMsgOk("Nenhuma equivalencia selecionada.", "Produto", ImagemMsg.Erro)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Excluir.", ex)
        End Try
    End Sub

    Private Sub sbCodigoSimilar()
    End Sub

    Private Sub sbPesquisar()
    End Sub

    Private Sub sbDistribuicao()
    End Sub

    Private Sub sbHabilitaDescontoAcrescimo()
    End Sub

    Private Sub sbTransferencia()
    End Sub

    ''' <summary>
    ''' Offers to copy the current screen record to other companies. Only the selection made in
    ''' frmSelecaoEmpresa decides the targets and whether price and availability are copied.
    ''' </summary>
    Private Sub sbReplicarParaEmpresas(p_blnMostraMensagem As Boolean, p_strUsuarioLiberacao As String)
        Try
            If Config.IN_EmpresaGera.Count > 0 Then
                Dim objEmpresas As New List(Of Integer)
                ' Each configured entry is converted with CInt, dropping the current company and
                ' 0. Example: entries "1", "3" and "0" with current company 1 leave only 3. A
                ' non-numeric entry makes CInt throw, which reaches the caller as "Erro ao
                ' replicar."
                objEmpresas.AddRange(Config.IN_EmpresaGera.Where(Function(Empresa) Not CInt(Empresa) = Config.Empresa And Not CInt(Empresa) = 0).Select(Function(Empresa) CInt(Empresa)).ToList)

                If objEmpresas.Count > 0 Then
                    Dim blnReplicar As Boolean = False

                    ' With p_blnMostraMensagem False the question is skipped and the "no
                    ' companies" messages are not shown, but the company dialog is still shown.
                    If p_blnMostraMensagem Then
                        'Exibir a mensagem com a Confirmação
                        If MostraMsg.sbMsgSimNao("Deseja copiar a equivalência para as outras empresas?", "Produto", ImagemMsg.Nenhuma) = MsgBoxResult.Yes Then
                            blnReplicar = True
                        End If
                    Else
                        blnReplicar = True
                    End If


                    If blnReplicar Then

                        'Replica 

                        Dim SelecaoEmpresa As New frmSelecaoEmpresa(Config.Empresa, "Selecionar as empresas para a replicação:")

                        If SelecaoEmpresa.ShowDialog = DialogResult.OK Then
                            objNegocio.sbReplicarEquivalenciaEmpresas(objEquivalenciaSelecionadaTela, _
                                                                      SelecaoEmpresa.Empresas, _
                                                                      SelecaoEmpresa.ReplicaPreco, _
                                                                      SelecaoEmpresa.ReplicaDisponibilidade, _
                                                                      p_strUsuarioLiberacao)
                        End If
                        ' Disposed explicitly because a form shown with ShowDialog is not disposed
                        ' when it closes.
                        SelecaoEmpresa.Dispose()
                    End If
                ElseIf p_blnMostraMensagem Then
                    MostraMsg.sbMsgOk("Não há empresas configuradas para replicação.", "Produto", ImagemMsg.Erro)
                End If
            ElseIf p_blnMostraMensagem Then
                MostraMsg.sbMsgOk("Não há empresas configuradas para replicação.", "Produto", ImagemMsg.Erro)
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao replicar.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Offers to delete the current screen record in other companies and reports whether the caller
    ''' may go on with the local delete.
    ''' </summary>
    Private Function fnReplicarExclusaoParaEmpresas(p_blnMostraMensagem As Boolean, p_strUsuarioLiberacao As String) As Boolean
        Try
            Dim blnProcessado As Boolean = True
            If Config.IN_EmpresaGera.Count > 0 Then
                Dim objEmpresas As New List(Of Integer)
                ' Same company filter as in sbReplicarParaEmpresas; the filtered list is used only
                ' to see whether any other company is left.
                objEmpresas.AddRange(Config.IN_EmpresaGera.Where(Function(Empresa) Not CInt(Empresa) = Config.Empresa And Not CInt(Empresa) = 0).Select(Function(Empresa) CInt(Empresa)).ToList)

                If objEmpresas.Count > 0 Then

                    Dim blnExclui As Boolean = False
                    If p_blnMostraMensagem Then
                        'Exibir a mensagem com a Confirmação
                        If MostraMsg.sbMsgSimNao("Deseja excluir a equivalência nas outras empresas?", "Produto", ImagemMsg.Nenhuma) = MsgBoxResult.Yes Then
                            blnExclui = True
                        End If
                    Else
                        blnExclui = True
                    End If

                    If blnExclui Then

                        'Exclui nas empresas selecionadas

                        Dim SelecaoEmpresa As New frmSelecaoEmpresa(Config.Empresa, "Selecionar as empresas para a exclusão:")

                        ' Cancelling the company dialog leaves blnProcessado True, so the local
                        ' delete still goes ahead.
                        If SelecaoEmpresa.ShowDialog = DialogResult.OK Then
                            blnProcessado = objNegocio.fnDeletarEquivalenciaEmpresas(objEquivalenciaSelecionadaTela.Codequiv, _
                                                                                     objEquivalenciaSelecionadaTela.Tipo, _
                                                                                     objEquivalenciaSelecionadaTela.Coditem, _
                                                                                     SelecaoEmpresa.Empresas, _
                                                                                     p_strUsuarioLiberacao)
                        End If
                        SelecaoEmpresa.Dispose()
                    End If
                ElseIf p_blnMostraMensagem Then
                    MostraMsg.sbMsgOk("Não há empresas configuradas para a exclusão.", "Produto", ImagemMsg.Erro)
                End If
            ElseIf p_blnMostraMensagem Then
                MostraMsg.sbMsgOk("Não há empresas configuradas para a exclusão.", "Produto", ImagemMsg.Erro)
            End If

            ' Stays True unless fnDeletarEquivalenciaEmpresas ran and returned False.
            Return blnProcessado
        Catch ex As Exception
            Throw New Exception("Erro ao replicar.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes the working list back into the product as full equivalence objects and closes. Only
    ''' this routine writes the list back, so the caller sees the changes through Produto only after
    ''' leaving through it.
    ''' </summary>
    Private Sub sbSair()
        Try
            objProduto.Equivalencias.Clear()
            objProduto.Equivalencias = objEquivalencias.Select(Function(Equivalencia) New basEquivalencia(Equivalencia)).ToList
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the same product object passed to the constructor, with its equivalences replaced
    ''' once sbSair has run.
    ''' </summary>
    Public ReadOnly Property Produto As basProdutoExtendidoTela
        Get
            Return objProduto
        End Get
    End Property

#End Region

End Class
