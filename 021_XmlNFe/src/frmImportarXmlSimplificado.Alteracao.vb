' Lets the user edit how each item of an imported NF-e maps to the purchase order and clear or
' reject the import, on a form that edits in place the shared oPedidoCompra model. The value
' ItemSelecionado picks the item being edited, and -1 makes most routines do nothing. Choosing a
' product stores the candidate's index in the item's association, marks its grid row, persists the
' pairing and maps the candidate's PIS/COFINS CST codes to combo indexes. A product found through
' the capture screen is appended to the candidate list and then goes through that same path. The
' rest clears the screen, reads the movement type from a COM component, and opens the duplicates
' dialog, copying its results back.
Imports System.IO.Ports

Imports System.Windows.Forms
Imports System.Xml.Serialization

Imports PedidoCompra.clsPedidoCompra
Imports PedidoCompra.clsRecebimento
Imports PedidoCompra.clsCredito
Imports PedidoCompra.clsItem
Imports Impressao.clsImpNotaFiscal

Imports System.Text.Encoding
Imports CtoDadosAbstratoR1
Imports BancoDados.TAcesso
Imports Calculo
Imports Configuracao.Enumeracao
Imports sa_cad_Produto
Imports sa_glo_FuncoesGlobais
Imports Newtonsoft.Json
Imports sa_glo_Componentes
Imports XmlNFe.funcoes

Imports sa_cad_Empresa
Imports sa_seg_Seguranca

Partial Friend Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Passing -1 only syncs the product combo back to the index stored in the model; any other
    ''' value is stored as the current item's choice, then the grid row, persisted association and
    ''' PIS/COFINS CST indexes are updated from that candidate.
    ''' </summary>
    Private Sub sbAlterarItemSelecionado(ByVal p_Index As Integer)
        Try

            ' VB's And does not short-circuit, so all three tests run, but none dereferences the
            ' model, so a Nothing oPedidoCompra just skips both branches.
            If p_Index = -1 And Not oPedidoCompra Is Nothing And Not ItemSelecionado = -1 Then
                cbProdAssocItem.SelectedIndex = oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado
            ElseIf Not oPedidoCompra Is Nothing And Not ItemSelecionado = -1 Then
                oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = p_Index
                Call sbDesmarcaItemGrid(ItemSelecionado)
                ' The pairing is saved with the chosen candidate, the order's Codfor and the
                ' item's Codmat, before any CST index is changed.
                Call Negocio.sbPersistirAssociacao(oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index), oPedidoCompra.Pedido.Codfor, oPedidoCompra.Itens(ItemSelecionado).Codmat)
                ' CST indexes are only overwritten when the association's PISProduto flag is set;
                ' otherwise the current PIS choice is kept.
                If oPedidoCompra.Associacoes(ItemSelecionado).PISProduto = True Then
                    If oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTPIS.Trim <> "" Then
                        ' Maps the code to the combo's index: "50" to "56" give 0 to 6, "60" to
                        ' "67" give 7 to 14, "70" to "75" give 15 to 20 and "98" gives 21; for
                        ' example "62" gives 9.
                        Select Case oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTPIS.Trim
                            Case "50"
                                Call sbAlterarCSTPisSelecionado(0)
                            Case "51"
                                Call sbAlterarCSTPisSelecionado(1)
                            Case "52"
                                Call sbAlterarCSTPisSelecionado(2)
                            Case "53"
                                Call sbAlterarCSTPisSelecionado(3)
                            Case "54"
                                Call sbAlterarCSTPisSelecionado(4)
                            Case "55"
                                Call sbAlterarCSTPisSelecionado(5)
                            Case "56"
                                Call sbAlterarCSTPisSelecionado(6)
                            Case "60"
                                Call sbAlterarCSTPisSelecionado(7)
                            Case "61"
                                Call sbAlterarCSTPisSelecionado(8)
                            Case "62"
                                Call sbAlterarCSTPisSelecionado(9)
                            Case "63"
                                Call sbAlterarCSTPisSelecionado(10)
                            Case "64"
                                Call sbAlterarCSTPisSelecionado(11)
                            Case "65"
                                Call sbAlterarCSTPisSelecionado(12)
                            Case "66"
                                Call sbAlterarCSTPisSelecionado(13)
                            Case "67"
                                Call sbAlterarCSTPisSelecionado(14)
                            Case "70"
                                Call sbAlterarCSTPisSelecionado(15)
                            Case "71"
                                Call sbAlterarCSTPisSelecionado(16)
                            Case "72"
                                Call sbAlterarCSTPisSelecionado(17)
                            Case "73"
                                Call sbAlterarCSTPisSelecionado(18)
                            Case "74"
                                Call sbAlterarCSTPisSelecionado(19)
                            Case "75"
                                Call sbAlterarCSTPisSelecionado(20)
                            Case "98"
                                Call sbAlterarCSTPisSelecionado(21)
                            Case Else
                                ' An unknown code falls back to index 15, the same index as "70".
                                Call sbAlterarCSTPisSelecionado(15)
                        End Select
                    Else
                        ' A blank CST on the candidate also falls back to index 15.
                        Call sbAlterarCSTPisSelecionado(15)
                    End If
                End If

                ' Same mapping and fallbacks as for PIS, applied only when the COFINS flag of the
                ' association is set.
                If oPedidoCompra.Associacoes(ItemSelecionado).COFINSProduto = True Then
                    If oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTCOFINS.Trim <> "" Then
                        Select Case oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTCOFINS.Trim
                            Case "50"
                                Call sbAlterarCSTCofinsSelecionado(0)
                            Case "51"
                                Call sbAlterarCSTCofinsSelecionado(1)
                            Case "52"
                                Call sbAlterarCSTCofinsSelecionado(2)
                            Case "53"
                                Call sbAlterarCSTCofinsSelecionado(3)
                            Case "54"
                                Call sbAlterarCSTCofinsSelecionado(4)
                            Case "55"
                                Call sbAlterarCSTCofinsSelecionado(5)
                            Case "56"
                                Call sbAlterarCSTCofinsSelecionado(6)
                            Case "60"
                                Call sbAlterarCSTCofinsSelecionado(7)
                            Case "61"
                                Call sbAlterarCSTCofinsSelecionado(8)
                            Case "62"
                                Call sbAlterarCSTCofinsSelecionado(9)
                            Case "63"
                                Call sbAlterarCSTCofinsSelecionado(10)
                            Case "64"
                                Call sbAlterarCSTCofinsSelecionado(11)
                            Case "65"
                                Call sbAlterarCSTCofinsSelecionado(12)
                            Case "66"
                                Call sbAlterarCSTCofinsSelecionado(13)
                            Case "67"
                                Call sbAlterarCSTCofinsSelecionado(14)
                            Case "70"
                                Call sbAlterarCSTCofinsSelecionado(15)
                            Case "71"
                                Call sbAlterarCSTCofinsSelecionado(16)
                            Case "72"
                                Call sbAlterarCSTCofinsSelecionado(17)
                            Case "73"
                                Call sbAlterarCSTCofinsSelecionado(18)
                            Case "74"
                                Call sbAlterarCSTCofinsSelecionado(19)
                            Case "75"
                                Call sbAlterarCSTCofinsSelecionado(20)
                            Case "98"
                                Call sbAlterarCSTCofinsSelecionado(21)
                            Case Else
                                Call sbAlterarCSTCofinsSelecionado(15)
                        End Select
                    Else
                        Call sbAlterarCSTCofinsSelecionado(15)
                    End If
                End If

            End If

        Catch ex As Exception
            ' Every failure reaches the caller wrapped in this message, with the original as inner
            ' exception.
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A negative index means "use the typed text": the combo is searched for an exact match of the
    ''' trimmed text, and index 0 is used when nothing matches.
    ''' </summary>
    Private Sub sbAlterarCFOPSelecionado(ByVal p_Index As Integer)
        Try
            If Not oPedidoCompra Is Nothing And Not ItemSelecionado = -1 Then
                Dim v_index As Integer = p_Index
                If v_index < 0 Then
                    v_index = cbCFOPItem.FindStringExact(cbCFOPItem.Text.Trim)
                    If v_index < 0 Then
                        v_index = 0
                    End If
                End If
                ' The resolved index is saved on the association, so model and grid always get the
                ' same CFOP.
                oPedidoCompra.Associacoes(ItemSelecionado).CFOPSelecionado = v_index

                ' Column 9 of the grid's current row shows the CFOP text; an empty combo makes
                ' Items(0) throw here, which surfaces as the wrapped error.
                grdItens.Rows(grdItens.CurrentRow.Index).Cells(9).Value = cbCFOPItem.Items(v_index).ToString().Trim
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores only the index into the PIS CST combo; the combo's own selection is not touched here.
    ''' </summary>
    Private Sub sbAlterarCSTPisSelecionado(ByVal p_Index As Integer)
        Try
            If Not oPedidoCompra Is Nothing And Not ItemSelecionado = -1 Then
                oPedidoCompra.Associacoes(ItemSelecionado).CSTPISSelecionado = p_Index
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the PIS variant, but for the COFINS CST index.
    ''' </summary>
    Private Sub sbAlterarCSTCofinsSelecionado(ByVal p_Index As Integer)
        Try
            If Not oPedidoCompra Is Nothing And Not ItemSelecionado = -1 Then
                oPedidoCompra.Associacoes(ItemSelecionado).CSTCofinsSelecionado = p_Index
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every header, total and item field, empties the grid and the combos and drops the
    ''' conciliation lists, so nothing from the previous NF-e is left on screen.
    ''' </summary>
    Public Sub sbLimparTela()
        Try
            Me.txCodEmit.Text = ""
            Me.TxNomeEmit.Text = ""
            Me.txCnpjEmit.Text = ""
            Me.txIEemit.Text = ""
            Me.txUf.Text = ""

            Me.txNumeroNf.Text = ""
            Me.txSerieNf.Text = ""
            Me.TxChaveNfe.Text = ""
            Me.txDataNf.Text = ""

            Me.txFrete.Text = ""
            Me.txSeguro.Text = ""
            Me.txAcrescimo.Text = ""
            Me.txDesconto.Text = ""
            Me.txValorTotalNota.Text = ""

            Me.txBaseIcmsTotal.Text = ""
            Me.txValICMSTotal.Text = ""
            Me.txBaseICMSSTotal.Text = ""
            Me.txValorICMSSTotal.Text = ""

            Me.txBaseIPITotal.Text = ""
            Me.txValorIPITotal.Text = ""

            Me.txQuantidadeTotalItens.Text = ""
            Me.txValDescPecit.Text = ""
            Me.txValorPISTotal.Text = ""
            Me.txValorCofinsTotal.Text = ""

            Me.grdItens.Rows.Clear()

            Me.txDescricaoItem.Text = ""
            Me.txCSTItem.Text = ""
            Me.txValUnitItem.Text = ""
            Me.txQuantidadeItem.Text = ""
            Me.txValorTotalItem.Text = ""

            Me.txAliquotaIcmsItem.Text = ""
            Me.txBaseICMSItem.Text = ""
            Me.txValorICMSItem.Text = ""

            Me.txBaseICMSSItem.Text = ""
            Me.txValorICMSSItem.Text = ""

            Me.txAliquotaIPIItem.Text = ""
            Me.txBaseIPIItem.Text = ""
            Me.txValorIPIItem.Text = ""

            Me.txAliquotaPISItem.Text = ""
            Me.txBasePISItem.Text = ""
            Me.txValorPISItem.Text = ""

            Me.txAliquotaCofinsItem.Text = ""
            Me.txBaseCofinsItem.Text = ""
            Me.txValorCofinsItem.Text = ""

            Me.cbCFOPItem.Items.Clear()
            Me.cbProdAssocItem.Items.Clear()
            Me.cbCSTPISItem.Items.Clear()
            Me.cbCSTCofinsItem.Items.Clear()
            Me.cbPedidos.Items.Clear()

            Me.objListaPedidosConcilia = Nothing
            Me.auxPedidosConciliacao = Nothing

            ' Setting -1 makes the item-editing routines in this form skip their work until a new
            ' item is selected.
            ItemSelecionado = -1

            Call sbBloquearCamposICMSS()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the product capture screen; only a non-blank code whose Val is not zero is loaded, so
    ''' "0" or a cancelled search keeps the current association.
    ''' </summary>
    Private Sub sbBuscaProduto()
        Try
            Dim v_Produto As String = ""
            If Not ItemSelecionado = -1 Then
                v_Produto = sa_cad_Produto.negProduto.fnChamarTelaCaptura(intEmpresa, strUsuario).Coditem
                If v_Produto.Trim <> "" And Val(v_Produto) <> 0 Then
                    Call sbCarregaProdutoNovo(v_Produto)
                Else
                    ' On no choice, the combo is put back to the index stored in the model so it
                    ' does not show the search entry.
                    cbProdAssocItem.SelectedIndex = oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds the found product as a new candidate of the current item and selects it; callers must
    ''' have checked that ItemSelecionado is not -1.
    ''' </summary>
    Private Sub sbCarregaProdutoNovo(ByVal p_CodEquiv As String)
        Try
            Dim v_ItemSelecionado As clsItemAssociado = Negocio.fnBuscaProduto(p_CodEquiv)

            If Not oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis Is Nothing Then
                ' ReDim Preserve takes the upper bound, so passing Length grows the array by one:
                ' with 3 candidates the new one lands at index 3 and becomes the selection.
                ReDim Preserve oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length)
                oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length - 1) = v_ItemSelecionado
                oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length - 1
            Else
                ' With no candidate list yet, a one-element array is created and the selection
                ' becomes 0.
                ReDim oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(0)
                oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(0) = v_ItemSelecionado
                oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length - 1
            End If
            ' sbSelecionaItem runs for the current item first, then the new selection goes through
            ' sbAlterarItemSelecionado so grid, persisted pairing and CST indexes follow it.
            Call sbSelecionaItem(ItemSelecionado)
            Call sbAlterarItemSelecionado(oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gets the movement type from the late-bound COM component; its output arguments are read back
    ''' after the call.
    ''' </summary>
    Private Sub sbBuscaTpMov()
        Try
            Dim v_Dados As String = ""
            Dim v_Erro As Int16 = 0
            Dim v_MsgErro As String = ""
            Dim v_mensagem As String = ""
            Dim v_Empresa As Int16 = Configuracao.Config.Empresa
            Dim v_Usuario As String = Configuracao.Config.Usuario
            Dim objConfDocumento = CreateObject("zolepnf.confdocumento")

            Call objConfDocumento.ZConsulta(v_Empresa _
                                            , v_Usuario _
                                            , v_mensagem _
                                            , "1" _
                                            , "" _
                                            , v_Dados _
                                            , v_Erro _
                                            , v_MsgErro)

            ' A non-zero error code is raised with the component's message and then wrapped again
            ' by the Catch below.
            If v_Erro <> 0 Then
                Throw New System.Exception("Erro ao buscar tipo de movimento: " + v_MsgErro)
            End If
            If v_Dados <> "" Then
                ' Only the first comma-separated field is shown, e.g. "12,ABC" gives "12"; an
                ' empty result clears the box.
                txTipoMovimento.Text = v_Dados.Split(",")(0)
            Else
                txTipoMovimento.Text = ""
            End If

        Catch ex As Exception
            Throw New System.Exception("Erro ao pesquisar tipo de movimento.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation; only a Yes answer drops the order model and clears the screen, and
    ''' the order is released before the screen is reset.
    ''' </summary>
    Private Sub sbRejeitarNfe()
        Try
            If Not oPedidoCompra Is Nothing Then
                If MostraMsg.sbMsgSimNao("Deseja realmente rejeitar esta NF-e?", "Importardor de NF-e", ImagemMsg.Informacao, 1) = MsgBoxResult.Yes Then
                    oPedidoCompra = Nothing
                    Call sbLimparTela()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao rejeitar NF-e", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the grid row whose column 1 holds the item number p_Item + 1 (item 0 is row "1"), sets
    ''' the Ok image in column 0 and writes the chosen candidate's Codigo in column 3.
    ''' </summary>
    Private Sub sbDesmarcaItemGrid(ByVal p_Item As Integer)
        Try
            For i As Integer = 0 To grdItens.Rows.Count - 1

                ' The selection test reads the association at ItemSelecionado, not at p_Item, and
                ' because And does not short-circuit it runs for every row.
                If grdItens.Rows(i).Cells(1).Value = p_Item + 1 And Not oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = -1 Then
                    grdItens.Rows(i).Cells(0).Value = My.Resources.Ok
                    grdItens.Rows(i).Cells(3).Value = oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado).Codigo
                    ' Stops at the first matching row, so only one row is updated even if numbers
                    ' repeat.
                    Exit For
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every association has a selection; the first -1 returns False, and an
    ''' empty association array gives True.
    ''' </summary>
    Private Function fnVerificaItens() As Boolean
        Try
            Dim v_Retorno As Boolean = True
            For i = 0 To oPedidoCompra.Associacoes.Length - 1
                If oPedidoCompra.Associacoes(i).ItemSelecionado = -1 Then
                    v_Retorno = False
                    Exit For
                End If
            Next

            Return v_Retorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the order's values, then opens the duplicates dialog modally and copies its two
    ''' duplicate lists back into the order.
    ''' </summary>
    Private Sub sbMostraTelaDuplicatas()
        Try

            If Not oPedidoCompra Is Nothing Then

                ' Runs before the dialog is built, so the dialog gets whatever values this step
                ' leaves in the order.
                Call sbTransferirValoresNota()
                Dim v_tela As New frmDuplicatas(Configuracao.Config.Empresa,
                                                Configuracao.Config.Usuario,
                                                oPedidoCompra.Duplicatas,
                                                oPedidoCompra.Pedido.Valped,
                                    CDate(oPedidoCompra.Pedido.Dtemiss.Substring(6, 2) + "/" + oPedidoCompra.Pedido.Dtemiss.Substring(4, 2) + "/" + oPedidoCompra.Pedido.Dtemiss.Substring(0, 4)),
                                                oPedidoCompra.DuplicatasDt)
                v_tela.ShowDialog()
                ' The dialog's lists replace the order's own, so changes made there are kept after
                ' the dialog closes.
                oPedidoCompra.Duplicatas = v_tela.Duplicatas
                oPedidoCompra.DuplicatasDt = v_tela.DuplicatasDt
                v_tela.Dispose()
                v_tela = Nothing

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao abrir a tela de duplicatas", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the cursor on the product combo so the user can pick the associated product right away.
    ''' </summary>
    Private Sub sbFocoNoItem()
        Try
            cbProdAssocItem.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao focalizar o item.", ex)
        End Try
    End Sub
End Class
