' A lookup screen that searches production lots through negProducaoLote, lists them in grdLotes
' and shows the items of the chosen lot in grdItens. It runs in one of two modes fixed by the
' constructor. In capture mode, the capture button, Ctrl+C or a double-click on a lot loads that
' lot's extended detail into objLoteCapturado and closes with OK, so the caller reads
' LoteCapturado. Otherwise a double-click opens the lot in frmDigitacao and then repeats the
' search. Item loading and capture find lots by id in objLotesCaregados, and item double-clicks
' read objLoteDetalhe, so a search must fill both grids before those actions can find anything.
' Event handlers show any exception, while the helper methods wrap failures in a new exception
' with a Portuguese message.
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes

Imports Configuracao

Friend Class frmConsulta

    ''' <summary>
    ''' Built once per company and user in the constructor; every search and every extended-detail
    ''' lookup goes through it.
    ''' </summary>
    Private objNegocio As negProducaoLote
    ''' <summary>
    ''' Set only in the constructor. It decides whether the capture button shows, what a lot
    ''' double-click does, and whether sbCapturar does anything at all.
    ''' </summary>
    Private blnModoCaptura As Boolean

    ''' <summary>
    ''' Stays Nothing unless a capture runs, so a caller that gets Cancel from Sair, Escape or a
    ''' load error reads Nothing from LoteCapturado.
    ''' </summary>
    Private objLoteCapturado As basProducaoLoteExtendido

    ''' <summary>
    ''' Replaced only when a search returns at least one lot, so a search with no results keeps the
    ''' previous list and grids.
    ''' </summary>
    Private objLotesCaregados As List(Of basProducaoLote)

    ''' <summary>
    ''' Extended detail of the lot whose items grdItens shows. It is overwritten whenever
    ''' sbCarregaGridItens finds the requested lot and is read by sbDetalheDoItem.
    ''' </summary>
    Private objLoteDetalhe As basProducaoLoteExtendido

#Region " Construtor "

    ''' <summary>
    ''' p_blnModoCaptura selects capture mode for the form's whole lifetime; the company and user
    ''' are passed to the business object.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnModoCaptura As Boolean)

        Try

            ' Inicialização do formulário
            InitializeComponent()

            objNegocio = New negProducaoLote(p_intEmpresa, p_strUsuario)

            blnModoCaptura = p_blnModoCaptura

            objLoteCapturado = Nothing

        Catch ex As Exception

            ' Rethrows with the original stack, so a construction failure reaches the code that
            ' creates the form.
            Throw

        End Try

    End Sub

#End Region

#Region " Eventos dos Objetos "

    Private Sub frmColsulta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            'Carrega os valores iniciais do form
            sbCarregar()

            ' The date filter is switched on only for the first search, which covers the seven
            ' days that sbCarregar just set. It is switched off again so later searches ignore
            ' dates unless the user checks the box. sbCarregar must run first because the search
            ' reads the combo index and the date pickers.
            chkData.Checked = True

            sbPesquisar()

            chkData.Checked = False

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

            ' If loading fails, the form closes with Cancel.
            sbSair(False)

        End Try

    End Sub

    Private Sub grdItens_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdItens.CellDoubleClick

        Try

            sbDetalheDoItem(e.RowIndex)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub grdLotes_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdLotes.SelectionChanged

        Try

            ' Passing -1 makes sbSelecionarLote work out the row from the current selection.
            sbSelecionarLote(-1)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btnCapturar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapturar.Click

        Try

            sbCapturar()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btnPesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPesquisar.Click

        Try

            sbPesquisar()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub grdLotes_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLotes.CellClick

        Try

            ' A header click gives RowIndex -1, which falls back to the selected row in the same
            ' way as SelectionChanged.
            sbSelecionarLote(e.RowIndex)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub grdLotes_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdLotes.CellDoubleClick

        Try

            ' A double-click on a header row passes -1. In capture mode that means the selected
            ' row is used; in the other mode sbAbreLote ignores it.
            If blnModoCaptura = True Then

                sbCapturar(e.RowIndex)

            Else

                sbAbreLote(e.RowIndex)

            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btnSair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSair.Click

        Try

            sbSair(False)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub txtPesquisa_LostFocus(sender As Object, e As System.EventArgs) Handles txtPesquisa.LostFocus

        Try

            sbFormatarEntrada()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub frmColsulta_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try

            ' Escape with no modifier keys closes with Cancel.
            If (e.KeyCode = Keys.Escape And e.Modifiers = Keys.None) Then

                sbSair(False)

            End If

            ' This only checks that Control is held, so Ctrl+Shift+C also captures. Outside
            ' capture mode sbCapturar does nothing.
            If (e.KeyCode = Keys.C And e.Control) Then

                sbCapturar()

            End If

            ' Enter with no modifier keys becomes TAB and moves focus. When focus leaves
            ' txtPesquisa, its LostFocus handler pads product codes.
            If (e.KeyCode = Keys.Enter) And e.Modifiers = Keys.None Then

                SendKeys.Send("{TAB}")

            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

#End Region

#Region " Metodos "

    Private Sub sbCarregar()

        Try

            'Colocar o usuário do sistema
            Titulo.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)

            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)

            Titulo.Empresa = Config.Empresa

            If blnModoCaptura = True Then

                btnCapturar.Visible = True

            Else

                btnCapturar.Visible = False

            End If

            ' The order of these entries is what the index Select Case in sbPesquisar relies on,
            ' and index 2 is what sbFormatarEntrada checks, so reordering them changes both.
            cmbTipoPesquisa.Items.Add("Lote")
            cmbTipoPesquisa.Items.Add("Produto Desc.")
            cmbTipoPesquisa.Items.Add("Produto Cód.")
            cmbTipoPesquisa.Items.Add("Produto Etiq.")
            cmbTipoPesquisa.Items.Add("Série")

            cmbTipoPesquisa.SelectedIndex = 0


            ' The default range runs from seven days before now up to now.
            dtpDataInicial.Value = DateAdd(DateInterval.Day, -7, Now)

            dtpDataFinal.Value = Now

        Catch ex As Exception

            Throw New Exception("Erro ao Carregar a Tela", ex)

        End Try

    End Sub

    Private Sub sbPesquisar()

        Try

            ' Every status box that is ticked adds one status name; if none are ticked, an empty
            ' list is passed to the query.
            Dim oStatus As List(Of String) = New List(Of String)

            ' Monta Lista de Status
            If chkStatusPendente.Checked = True Then

                oStatus.Add("PENDENTE")

            End If

            If chkStatusConcluido.Checked = True Then

                oStatus.Add("CONCLUIDO")

            End If

            If chkStatusFinalizado.Checked = True Then

                oStatus.Add("FINALIZADO")

            End If

            If chkStatusCancelado.Checked = True Then

                oStatus.Add("CANCELADO")

            End If

            Dim objTipoPesquisa As negProducaoLote.enmTipoPesquisa

            ' Verifica Tipo de Pesquisa
            If txtPesquisa.Text.Trim <> "" Then

                Select Case cmbTipoPesquisa.SelectedIndex

                    Case 0 : objTipoPesquisa = negProducaoLote.enmTipoPesquisa.IdLote
                    Case 1 : objTipoPesquisa = negProducaoLote.enmTipoPesquisa.ProdutoDescricao
                    Case 2 : objTipoPesquisa = negProducaoLote.enmTipoPesquisa.ProdutoCodigo
                    Case 3 : objTipoPesquisa = negProducaoLote.enmTipoPesquisa.ProdutoEtiqueta
                    Case 4 : objTipoPesquisa = negProducaoLote.enmTipoPesquisa.Serie
                    Case Else : objTipoPesquisa = negProducaoLote.enmTipoPesquisa.Nenhum

                End Select

            Else

                objTipoPesquisa = negProducaoLote.enmTipoPesquisa.Nenhum

            End If

            ' Executa Pesquisa
            Dim oLotes As List(Of basProducaoLote) = objNegocio.fnConsultaParametrizada(objTipoPesquisa, txtPesquisa.Text.Replace("'", "").Replace("--", "").Replace("*", ""), oStatus, chkData.Checked, dtpDataInicial.Value, dtpDataFinal.Value)

            ' The search text was sent with single quotes, "--" and "*" removed, so "AB'C--*"
            ' becomes "ABC". A non-empty result replaces objLotesCaregados, rebuilds the lot grid
            ' and loads the items of the first lot. An empty result leaves the previous data in
            ' place.
            If oLotes.Count > 0 Then

                objLotesCaregados = oLotes

                sbCarregaGridLote()

                sbCarregaGridItens(objLotesCaregados.First.Idlote)

            Else

                MostraMsg.sbMsgOk("Nenhum resultado para a pesquisa.", negProducaoLote.NomeAplicacao)

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao Pesquisar.", ex)

        End Try

    End Sub

    Private Sub sbCarregaGridLote()

        Dim intRow As Integer

        Try

            ' Both grids are emptied. The item grid is refilled afterwards by the caller through
            ' sbCarregaGridItens.
            grdLotes.Rows.Clear()

            grdItens.Rows.Clear()

            For Each Lote As basProducaoLote In objLotesCaregados

                intRow = grdLotes.Rows.Add()

                ' The colIdLote cell is what selection, opening and capture later read to look up
                ' the lot.
                grdLotes.Rows(intRow).Cells("colIdLote").Value = Lote.Idlote

                grdLotes.Rows(intRow).Cells("colDescricaoLote").Value = Lote.Descricao.Trim

                grdLotes.Rows(intRow).Cells("colQuantidadeItensLote").Value = Lote.Qtdmat

                grdLotes.Rows(intRow).Cells("colStatusLote").Value = Lote.Status

                grdLotes.Rows(intRow).Cells("colDataLote").Value = fnFormatarData(Lote.Datainclusao)

            Next

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Private Sub sbCarregaGridItens(p_intIdLote As Integer)

        Dim intRow As Integer

        Try

            grdItens.Rows.Clear()

            ' Busca Lote
            Dim oLote As basProducaoLote = objLotesCaregados.Find(Function(Lote) Lote.Idlote = p_intIdLote)

            ' If the id is not in objLotesCaregados, the item grid stays empty and objLoteDetalhe
            ' keeps whatever it held before.
            If oLote IsNot Nothing Then

                ' The extended lot supplies the item list, and it is kept in objLoteDetalhe for
                ' item double-clicks.
                objLoteDetalhe = objNegocio.fnBuscaExtendido(oLote)

                If objLoteDetalhe IsNot Nothing Then

                    For Each objItem As basProducaoItemExtendido In objLoteDetalhe.Itens

                        intRow = grdItens.Rows.Add()

                        grdItens.Rows(intRow).Cells("colIDItem").Value = objItem.Iditem

                        ' The item is labeled as the lot description followed by the item id in
                        ' parentheses, for example "LOTE A(15)".
                        grdItens.Rows(intRow).Cells("colDescricaoItem").Value = objLoteDetalhe.Descricao.Trim & "(" & objItem.Iditem & ")"

                        ' The count of the item's Perifericos list.
                        grdItens.Rows(intRow).Cells("colQtdPerifericos").Value = objItem.Perifericos.Count

                        grdItens.Rows(intRow).Cells("colStatusItem").Value = objItem.Status

                    Next

                End If

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Private Sub sbAbreLote(ByVal p_intIndex As Integer)

        Try

            ' Verifica Modo de abertura
            If blnModoCaptura = False AndAlso p_intIndex <> -1 Then

                ' Runs only outside capture mode and only for a real row index.
                Dim intIdLote As Integer = fnToDbl(grdLotes.Rows(p_intIndex).Cells("colIdLote").Value)

                ' Opens the lot for editing in a modal window, disposes it after it closes, and
                ' then repeats the search with the current filters so the grids show any changes.
                Dim objForm As New frmDigitacao(Config.Empresa, Config.Usuario, intIdLote)

                objForm.ShowDialog()
                objForm.Dispose()

                ' Atualiza Grid
                sbPesquisar()

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao abrir o lote.", ex)

        End Try

    End Sub

    Private Sub sbSelecionarLote(ByVal p_intIndex As Integer)

        Try

            Dim intIdLote As Integer

            ' Verifica Tipo de chamada
            Select Case p_intIndex
                ' -1 means the currently selected row is used. If nothing is selected, the index
                ' stays -1 and the item grid is cleared.
                Case -1

                    ' Verifica Itens Selecionados
                    If grdLotes.SelectedRows.Count > 0 Then

                        p_intIndex = grdLotes.SelectedRows(0).Index

                    End If

            End Select

            ' Verifica Solicitação
            If p_intIndex <> -1 Then

                ' A row whose id cell is empty is skipped, which leaves the item grid as it was.
                If grdLotes.Rows(p_intIndex).Cells("colIdLote").Value IsNot Nothing Then

                    intIdLote = fnToDbl(grdLotes.Rows(p_intIndex).Cells("colIdLote").Value)

                    ' Carrega itens
                    sbCarregaGridItens(intIdLote)

                End If

            Else

                ' Limpa Itens
                grdItens.Rows.Clear()

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao selecionar o lote.", ex)

        End Try

    End Sub

    Private Sub sbCapturar(Optional ByVal p_intIndex As Integer = -1)

        Try

            ' verifica se a tela esta em modo de captura
            If blnModoCaptura = True Then

                Dim intIdLote As Integer

                ' Verifica Tipo de chamada
                Select Case p_intIndex
                    ' This resolves -1 to the selected row in the same way as sbSelecionarLote.
                    Case -1

                        ' Verifica Itens Selecionados
                        If grdLotes.SelectedRows.Count > 0 Then

                            p_intIndex = grdLotes.SelectedRows(0).Index

                        End If

                End Select

                ' Verifica Solicitação
                If p_intIndex <> -1 Then

                    ' Captura Id do Lote
                    intIdLote = fnToDbl(grdLotes.Rows(p_intIndex).Cells("colIdLote").Value)

                    ' The lot is looked up in the list from the last search, not fetched again by
                    ' id.
                    Dim objLoteSelecionado As basProducaoLote = objLotesCaregados.Find(Function(Lote) Lote.Idlote = intIdLote)

                    ' Manda o lote selecionadou para a digitação
                    objLoteCapturado = objNegocio.fnBuscaExtendido(objLoteSelecionado)

                    ' objLoteCapturado is set before closing with OK, so the caller can read
                    ' LoteCapturado once ShowDialog returns.
                    sbSair(True)

                Else

                    ' Shown when there is neither a clicked row nor a selected row.
                    MostraMsg.sbMsgOk("Nenhum lote selecionado, favor selecionar um lote para a captura.", negProducaoLote.NomeAplicacao, ImagemMsg.Informacao)

                End If

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao capturar.", ex)

        End Try

    End Sub

    Private Sub sbDetalheDoItem(ByVal p_intIndex As Integer)

        Try

            ' Verifica se chamada é valida
            If p_intIndex <> -1 Then

                ' objLoteDetalhe belongs to the lot whose items are listed, so the clicked item id
                ' is searched in that lot.
                If objLoteDetalhe IsNot Nothing Then

                    ' Captura Id do Itens
                    Dim intIdItem As Integer = fnToDbl(grdItens.Rows(p_intIndex).Cells("colIDItem").Value)

                    ' Busca Item dentro do Lote
                    Dim objItem As basProducaoItemExtendido = objLoteDetalhe.Itens.Find(Function(item) item.Iditem = intIdItem)

                    If objItem IsNot Nothing Then

                        ' A status of "OK", compared after trimming and ignoring case, opens the
                        ' editor with the whole extended lot and the item id. Any other status
                        ' shows the item's cancellation reason instead.
                        If objItem.Status.Trim.ToUpper = "OK" Then

                            ' FORM para Edição do Item
                            Dim objForm As New frmEditarItem(objLoteDetalhe, intIdItem)

                            objForm.ShowDialog()
                            objForm.Dispose()

                        Else

                            ' Recupera motivo do cancelamento
                            Dim frmMotivo As New frmMotivoCancelamento(objItem.Motcancelamento)

                            frmMotivo.ShowDialog()
                            frmMotivo.Dispose()

                        End If


                    End If

                Else

                    MostraMsg.sbMsgOk("Nenhum lote selecionado, favor selecionar um lote.", negProducaoLote.NomeAplicacao)

                End If

            Else

                MostraMsg.sbMsgOk("Nenhum item selecionado, favor selecionar um item.", negProducaoLote.NomeAplicacao)

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao exibir detalhes do item.", ex)

        End Try

    End Sub

    Private Sub sbFormatarEntrada()

        Try

            ' Index 2 is "Produto Cód.". Non-blank text is left-padded with zeros to
            ' Config.IN_TamCodigoItem characters; with a length of 6, "123" becomes "000123". Text
            ' already that long is unchanged.
            If cmbTipoPesquisa.SelectedIndex = 2 Then

                If txtPesquisa.Text.Trim <> "" Then

                    txtPesquisa.Text = txtPesquisa.Text.PadLeft(Config.IN_TamCodigoItem, "0")

                End If

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao formnatar a entrada da consulta.", ex)

        End Try


    End Sub

    Private Sub sbSair(ByVal p_blnOk As Boolean)

        Try

            ' Verifica Saida
            If p_blnOk = True Then

                ' DialogResult is set before Close, and it is the value ShowDialog returns to the
                ' caller.
                DialogResult = Windows.Forms.DialogResult.OK

            Else

                DialogResult = Windows.Forms.DialogResult.Cancel

            End If

            'Saí da tela
            Me.Close()

        Catch ex As Exception

            Throw New Exception("Erro ao Sair", ex)

        End Try

    End Sub

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' The lot captured by sbCapturar, read by the caller after an OK result; in every other case
    ''' it is Nothing.
    ''' </summary>
    Public ReadOnly Property LoteCapturado As basProducaoLoteExtendido
        Get

            Return objLoteCapturado

        End Get
    End Property

#End Region

End Class
