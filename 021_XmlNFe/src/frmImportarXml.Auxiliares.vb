' Helper routines for the NF-e import form. They look up products and movement types through
' late-bound COM objects created by ProgID, keep the per-item associations in oPedidoCompra in
' step with the item grid and combo boxes, validate and add CFOPs, and open modal dialogs for
' duplicates, reconciliation, order search and observations. Most routines share ItemSelecionado,
' an index into both Associacoes and Itens, where -1 means no item. Order search must run before
' reconciliation, because it fills objListaPedidosConcilia and clears the backup that
' reconciliation builds on its first call.
Imports System.Xml
Imports sa_glo_FuncoesGlobais
Imports Newtonsoft.Json.Linq
Imports sa_glo_Componentes
Imports sa_glo_Browser
Imports sa_seg_Seguranca
Imports System.ComponentModel
Imports Configuracao


Partial Friend Class frmImportarXml
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the product lookup for the current item and does nothing while no item is selected
    ''' (-1). A usable return code loads that product as a new candidate. Any other return puts the
    ''' combo back on the candidate already stored for the item.
    ''' </summary>
    Private Sub sbBuscaProduto()
        Try
            Dim auxVarRet As String = ""
            Dim auxCodErro As Short = 0
            Dim auxDesErro As String = ""
            Dim auxCodigo As String = ""
            Dim auxEmpresa As Short = Config.Empresa
            Dim auxUsuario As String = Config.Usuario
            If Not ItemSelecionado = -1 Then
                ' The call is late-bound, and the code treats auxCodErro and auxDesErro, read
                ' after the call, as its error result.
                auxVarRet = CreateObject("zolematcv.material").ZConsulta(auxEmpresa, auxUsuario, auxCodigo, auxCodErro, auxDesErro)
                If Not auxCodErro = 0 Then Throw New Exception("Erro ao buscar produto: " & auxDesErro)
                ' Val turns non-numeric text into 0, so a blank, "0" or non-numeric return counts
                ' as no choice. For example "00123" gives 123 and loads the product, while "0"
                ' restores the old selection.
                If Not auxVarRet.Trim = "" And Not Val(auxVarRet) = 0 Then
                    sbCarregaProdutoNovo(auxVarRet)
                Else
                    cbProdAssocItem.SelectedIndex = oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Appends the product found by Negocio.fnBuscaProduto to the item's candidate list, makes it
    ''' the selected candidate, then refreshes the item display and the chosen candidate.
    ''' </summary>
    Private Sub sbCarregaProdutoNovo(ByVal p_CodEquiv As String)
        Try
            Dim auxItemAssociado As clsItemAssociado = Negocio.fnBuscaProduto(p_CodEquiv)
            If oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis IsNot Nothing Then
                ' ReDim Preserve with the current Length as the new upper bound grows the array by
                ' exactly one. A list of 3 (indices 0 to 2) becomes 4, the new product goes in
                ' slot 3, and ItemSelecionado becomes 3.
                ReDim Preserve oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length)
                oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length - 1) = auxItemAssociado
                oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length - 1
            Else
                ' With no candidates yet, a one-slot array is created, so the new product becomes
                ' candidate 0.
                ReDim oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(0)
                oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(0) = auxItemAssociado
                oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis.Length - 1
            End If
            sbSelecionaItem(ItemSelecionado)
            sbAlterarItemSelecionado(oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills txTipoMovimento with the first comma-separated field returned by the
    ''' document-configuration lookup, so a return of "12,Compra" shows "12", and an empty return
    ''' clears the box.
    ''' </summary>
    Private Sub sbBuscaTpMov()
        Try
            Dim auxVarRet As String = ""
            Dim auxCodErro As Short = 0
            Dim auxDesErro As String = ""
            Dim auxCodigo As String = ""
            Dim auxEmpresa As Short = Config.Empresa
            Dim auxUsuario As String = Config.Usuario
            CreateObject("zolepnf.confdocumento").ZConsulta(auxEmpresa, auxUsuario, auxCodigo, "1", "", auxVarRet, auxCodErro, auxDesErro)
            If Not auxCodErro = 0 Then Throw New Exception("Erro ao buscar tipo de movimento: " & auxDesErro)
            If Not auxVarRet = "" Then txTipoMovimento.Text = auxVarRet.Split(","c)(0) Else txTipoMovimento.Text = ""
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar tipo de movimento.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no NF-e is loaded. Otherwise, only a Yes answer drops the loaded order and
    ''' clears the screen.
    ''' </summary>
    Private Sub sbRejeitarNfe()
        Try
            If oPedidoCompra IsNot Nothing Then
                If MostraMsg.sbMsgSimNao("Deseja realmente rejeitar esta NF-e?", "Importardor de NF-e", ImagemMsg.Alerta, 1) = vbYes Then
                    oPedidoCompra = Nothing
                    sbLimparTela()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao rejeitar NF-e", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the grid row whose column 1 holds p_Item + 1, since the grid numbers items from 1 and
    ''' the arrays from 0, so p_Item 4 matches the row showing 5. That row gets the Ok image in
    ''' column 0 and the selected candidate's code in column 3. The association it reads is the one
    ''' at ItemSelecionado, and nothing changes while that association has no candidate selected.
    ''' </summary>
    Private Sub sbDesmarcaItemGrid(ByVal p_Item As Integer)
        Try
            Dim i As Integer
            For i = 0 To grdItens.Rows.Count - 1
                If grdItens.Rows(i).Cells(1).Value = p_Item + 1 And Not oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = -1 Then
                    grdItens.Rows(i).Cells(0).Value = My.Resources.Ok
                    grdItens.Rows(i).Cells(3).Value = oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado).Codigo
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every association has a selected candidate, stopping at the first -1.
    ''' An empty Associacoes array returns True.
    ''' </summary>
    Private Function fnVerificaItens() As Boolean
        Dim auxRet As Boolean = True
        Try
            Dim i As Integer
            For i = 0 To oPedidoCompra.Associacoes.Length - 1
                If oPedidoCompra.Associacoes(i).ItemSelecionado = -1 Then
                    auxRet = False
                    Exit For
                End If
            Next
            Return auxRet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the duplicates dialog with the order value and issue date, then copies the dialog's
    ''' Duplicatas and DuplicatasDt back whatever way it was closed.
    ''' </summary>
    Private Sub sbMostraTelaDuplicatas()
        Try
            If oPedidoCompra IsNot Nothing Then
                ' Dtemiss is read as yyyyMMdd text: characters 6-7, 4-5 and 0-3 are rebuilt as
                ' day/month/year before CDate, which parses them under the current culture.
                Dim auxForm As New frmDuplicatas(Config.Empresa, Config.Usuario, oPedidoCompra.Duplicatas, oPedidoCompra.Pedido.Valped, CDate(oPedidoCompra.Pedido.Dtemiss.Substring(6, 2) & "/" & oPedidoCompra.Pedido.Dtemiss.Substring(4, 2) & "/" & oPedidoCompra.Pedido.Dtemiss.Substring(0, 4)), oPedidoCompra.DuplicatasDt)
                auxForm.ShowDialog()
                oPedidoCompra.Duplicatas = auxForm.Duplicatas
                oPedidoCompra.DuplicatasDt = auxForm.DuplicatasDt
                auxForm.Dispose()
                auxForm = Nothing
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao abrir a tela de duplicatas", ex)
        End Try
    End Sub

    Private Sub sbFocoNoItem()
        Try
            cbProdAssocItem.Focus()
        Catch ex As Exception
            Throw New Exception("Erro ao focalizar o item.", ex)
        End Try
    End Sub

    Private Sub sbFocoNaGrid()
        Try
            grdItens.Focus()
        Catch ex As Exception
            Throw New Exception("Erro ao focalizar a lista de itens.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The image column 0 is not sorted by itself; clicking its header sorts the grid by column 10
    ''' and sets the glyph on column 0. OrdenacaoImagem gives the next direction: 0 or -1 sorts
    ''' ascending and stores 1, and 1 sorts descending and stores 0. Repeated clicks therefore
    ''' alternate ascending, descending, ascending.
    ''' </summary>
    Private Sub sbOrdenarPorImagem(ByVal e As DataGridViewCellMouseEventArgs)
        Try
            If e.ColumnIndex = 0 Then
                If OrdenacaoImagem = 0 Then
                    grdItens.Sort(grdItens.Columns(10), ListSortDirection.Ascending)
                    grdItens.Columns(0).HeaderCell.SortGlyphDirection = SortOrder.Ascending
                    OrdenacaoImagem = 1
                ElseIf OrdenacaoImagem = 1 Then
                    grdItens.Sort(grdItens.Columns(10), ListSortDirection.Descending)
                    grdItens.Columns(0).HeaderCell.SortGlyphDirection = SortOrder.Descending
                    OrdenacaoImagem = 0
                Else
                    grdItens.Sort(grdItens.Columns(10), ListSortDirection.Ascending)
                    grdItens.Columns(0).HeaderCell.SortGlyphDirection = SortOrder.Ascending
                    OrdenacaoImagem = 1
                End If
            Else
                ' A click on any other column resets the state to -1 and clears the image column's
                ' glyph, so the next image-column click starts ascending.
                OrdenacaoImagem = -1
                grdItens.Columns(0).HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao ordenar os itens", ex)
        End Try
    End Sub

    ''' <summary>
    ''' KeyPreview is switched together with Enabled, so the form's keyboard shortcuts are blocked
    ''' while the screen is disabled. Errors here are ignored, so callers never get an exception
    ''' from this routine.
    ''' </summary>
    Private Sub sbHabilitarTela(ByVal p_Habilita As Boolean)
        Try
            If p_Habilita Then
                grdItens.Enabled = True
                grpImportar.Enabled = True
                Me.KeyPreview = True
                Me.Enabled = True
            Else
                grdItens.Enabled = False
                grpImportar.Enabled = False
                Me.KeyPreview = False
                Me.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the trimmed Codmat of the current NF-e item, not of the associated product.
    ''' Clipboard.SetText throws on an empty string, and that error is wrapped like any other.
    ''' </summary>
    Private Sub sbCopiaCodigoProduto()
        Try
            If ItemSelecionado > -1 And Not oPedidoCompra Is Nothing Then
                Clipboard.Clear()
                Clipboard.SetText(oPedidoCompra.Itens(ItemSelecionado).Codmat.Trim)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao copiar código do produto.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens reconciliation with the selected purchase orders and a Clone of the loaded NF-e order.
    ''' It returns True only when the dialog ends with OK and every item is associated; a missing
    ''' NF-e, no selected orders or unassociated items return False, the last two after a warning.
    ''' </summary>
    Private Function fnMostraTelaConciliacao(Optional ByVal p_Confirma As Boolean = False) As Boolean
        Try
            Dim auxForm As frmConciliacao
            Dim auxRet As Boolean = False
            If Not oPedidoCompra Is Nothing Then
                Dim auxPedOrig As clsPedidoCompra = oPedidoCompra.Clone
                If objListaPedidosConcilia IsNot Nothing Then
                    'faz uma copia dos pedidos
                    Dim Cont As Integer
                    ' The first call keeps clones of the selected orders in auxPedidosConciliacao.
                    ' Later calls rebuild objListaPedidosConcilia from those clones, so each
                    ' opening starts from the orders as they were before the first reconciliation.
                    If auxPedidosConciliacao Is Nothing Then
                        ReDim auxPedidosConciliacao(objListaPedidosConcilia.Length - 1)
                        For Cont = 0 To objListaPedidosConcilia.Length - 1
                            auxPedidosConciliacao(Cont) = objListaPedidosConcilia(Cont).Clone
                        Next
                    Else
                        ReDim objListaPedidosConcilia(auxPedidosConciliacao.Length - 1)
                        For Cont = 0 To auxPedidosConciliacao.Length - 1
                            objListaPedidosConcilia(Cont) = auxPedidosConciliacao(Cont).Clone
                        Next
                    End If
                    If fnVerificaItens() Then
                        auxForm = New frmConciliacao(Config.Empresa, Config.Usuario, objListaPedidosConcilia, auxPedOrig)
                        If auxForm.ShowDialog = DialogResult.OK Then
                            auxRet = True
                            ' Only with p_Confirma does the dialog's result get applied:
                            ' sbConfirmar runs, then its Pedidos replace the order list and its
                            ' Conciliacao is kept in xmlConciliacao.
                            If p_Confirma Then
                                auxForm.sbConfirmar()
                                objListaPedidosConcilia = auxForm.Pedidos
                                xmlConciliacao = auxForm.Conciliacao
                            End If
                        End If
                        auxForm.Dispose()
                        auxForm = Nothing
                    Else
                        MostraMsg.sbMsgOk("Existem itens sem associações.", "Importador de NF-e", ImagemMsg.Alerta)
                    End If
                Else
                    MostraMsg.sbMsgOk("Não há pedidos selecionados para conciliação.", "Importador de NF-e", ImagemMsg.Alerta)
                End If
            End If
            Return auxRet
        Catch ex As Exception
            Throw New Exception("Erro ao chamar a tela de conciliação", ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs when an NF-e is loaded or a supplier code is passed; the explicit code, when given,
    ''' takes priority over the loaded order's supplier.
    ''' </summary>
    Private Sub sbMostraTelaBuscaPedidos(Optional ByVal p_codFornec As Long = -1)
        Try
            If (Not oPedidoCompra Is Nothing) Or Not p_codFornec = -1 Then
                Dim auxForm As frmBuscaPedidos
                If p_codFornec = -1 Then auxForm = New frmBuscaPedidos(CStr(oPedidoCompra.Pedido.Codfor)) Else auxForm = New frmBuscaPedidos(CStr(p_codFornec))

                auxForm.ShowDialog()
                cbPedidos.Items.Clear()
                ' Clearing auxPedidosConciliacao makes the next reconciliation take a fresh
                ' snapshot of the newly chosen orders.
                objListaPedidosConcilia = Nothing
                auxPedidosConciliacao = Nothing
                objListaPedidosConcilia = auxForm.PedidosSelecionados
                Dim Cont As Integer
                If objListaPedidosConcilia IsNot Nothing Then
                    ' objListaPedidosOrigem holds separate clones of the orders as selected, kept
                    ' apart from the list that reconciliation changes.
                    ReDim objListaPedidosOrigem(objListaPedidosConcilia.Length - 1)
                    For Cont = 0 To objListaPedidosConcilia.Length - 1
                        objListaPedidosOrigem(Cont) = objListaPedidosConcilia(Cont).Clone
                    Next
                Else
                    objListaPedidosOrigem = Nothing
                End If
                ' The combo lists each order's Numped in array order, and the first one is
                ' selected.
                If objListaPedidosConcilia IsNot Nothing Then
                    For Cont = 0 To objListaPedidosConcilia.Length - 1
                        cbPedidos.Items.Add(objListaPedidosConcilia(Cont).Pedido.Numped)
                    Next
                    cbPedidos.SelectedIndex = 0
                End If
                auxForm.Dispose()
                auxForm = Nothing
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar Pedidos", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The observations form kept in objTelaObservacao is reused and shown modally each time;
    ''' Nothing means no NF-e has been imported.
    ''' </summary>
    Private Sub sbMostraTelaObservacoes()
        Try
            If Not objTelaObservacao Is Nothing Then
                objTelaObservacao.ShowDialog()
            Else
                MostraMsg.sbMsgOk("Não existe NF-e importada", "Importador de XML NFe", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro na chamada da tela de observações.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A blank CFOP passes. Otherwise it must have 4 characters, be recognised by
    ''' Globais.fnVerificaCFOP, and start with the same digit as the item's first possible CFOP. Any
    ''' failure shows a warning, clears the text and returns False.
    ''' </summary>
    Private Function fnVerificaCFOP() As Boolean
        Try
            Dim auxRet As Boolean = True
            If Not cbCFOPItem.Text.Trim = "" Then
                If cbCFOPItem.Text.Trim.Length = 4 Then
                    If Not Globais.fnVerificaCFOP(cbCFOPItem.Text.Trim).Trim = "" Then
                        ' The first digit gives the operation's origin: 1 in-state, 2
                        ' out-of-state, 3 import. With a first possible CFOP of "1102", typing
                        ' "2102" gives the in-state message. For other digits the entry is still
                        ' rejected, but without a message.
                        If oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis(0).Substring(0, 1) <> cbCFOPItem.Text.Trim.Substring(0, 1) Then
                            Select Case oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis(0).Substring(0, 1)
                                Case "1" : sa_glo_Componentes.MostraMsg.sbMsgOk("CFOP deve ser de dentro do estado.", "Importador de XML NFe", sa_glo_Componentes.ImagemMsg.Alerta)
                                Case "2" : sa_glo_Componentes.MostraMsg.sbMsgOk("CFOP deve ser de fora do estado.", "Importador de XML NFe", sa_glo_Componentes.ImagemMsg.Alerta)
                                Case "3" : sa_glo_Componentes.MostraMsg.sbMsgOk("CFOP deve ser de importação.", "Importador de XML NFe", sa_glo_Componentes.ImagemMsg.Alerta)
                            End Select
                            cbCFOPItem.Text = ""
                            auxRet = False
                        End If
                    Else
                        sa_glo_Componentes.MostraMsg.sbMsgOk("CFOP inválido.", "Importador de XML NFe", sa_glo_Componentes.ImagemMsg.Alerta)
                        cbCFOPItem.Text = ""
                        auxRet = False
                    End If
                Else
                    sa_glo_Componentes.MostraMsg.sbMsgOk("CFOP inválido.", "Importador de XML NFe", sa_glo_Componentes.ImagemMsg.Alerta)
                    cbCFOPItem.Text = ""
                    auxRet = False
                End If
            End If
            Return auxRet
        Catch ex As Exception
            Throw New Exception("Erro na validação do CFOP", ex)
        End Try
    End Function

    ''' <summary>
    ''' After the CFOP passes validation, it is added to the current association, and the combo is
    ''' rebuilt from CFOPsPossiveis so it shows the stored list with CFOPSelecionado selected. A
    ''' blank entry passes validation, so it also reaches sbAdicionarCFOP. A failed check moves the
    ''' focus back to the CFOP box.
    ''' </summary>
    Private Sub sbAdicionarCFOP()
        Try
            If Not oPedidoCompra Is Nothing And Not ItemSelecionado = -1 Then
                If fnVerificaCFOP() Then
                    oPedidoCompra.Associacoes(ItemSelecionado).sbAdicionarCFOP(cbCFOPItem.Text.Trim)
                    cbCFOPItem.Items.Clear()
                    For Cont As Integer = 0 To oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis.Length - 1
                        cbCFOPItem.Items.Add(oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis(Cont).Trim)
                    Next
                    cbCFOPItem.SelectedIndex = oPedidoCompra.Associacoes(ItemSelecionado).CFOPSelecionado
                    sa_glo_Componentes.MostraMsg.sbMsgOk("CFOP adicionado com sucesso.", "Importador de NF-e")
                Else
                    cbCFOPItem.Focus()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao adicionar o CFOP.", ex)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the NF-e's supplier only when the user holds the "XMLNFE"/"IFOXML" permission, passing
    ''' the buyer code and name from the screen. It returns 0 when the user declines to retry.
    ''' </summary>
    Private Function fnAdicionarFornecedor(ByVal p_xmlNFE As XDocument)
        Dim auxRet As Integer
        Try
            auxRet = 0
            If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "XMLNFE", "IFOXML") Then
                ' The buyer code goes through fnToDbl and then CInt, which rounds half to even, so
                ' 2.5 gives 2.
                auxRet = Negocio.fnAdicionaFornecedor(p_xmlNFE, CInt(Globais.fnToDbl(txComprador.Text.Trim())), txNomeComprador.Text.Trim())
            Else
                ' Each Yes answer calls this function again and checks the permission afresh,
                ' adding one level of recursion per retry.
                If MostraMsg.sbMsgSimNao("Usuário sem permissão, deseja tentar novamente?", "Importador de NF-e", sa_glo_Componentes.ImagemMsg.Alerta, 0) = vbYes Then
                    auxRet = fnAdicionarFornecedor(p_xmlNFE)
                End If
            End If
            Return auxRet
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
