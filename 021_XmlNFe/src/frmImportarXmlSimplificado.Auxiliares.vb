' Helper routines of the NF-e import form. They drive the item grid, the CFOP, fiscal and
' ICMS-substitution fields, and the dialogs for order search, reconciliation and notes. They share
' form-level state: oPedidoCompra holds the imported note, ItemSelecionado indexes its items and
' associations, and objListaPedidosConcilia, objListaPedidosOrigem and auxPedidosConciliacao hold
' the orders chosen for reconciliation. The order search refills those lists and empties the
' snapshot; the reconciliation screen then either takes that snapshot or rebuilds its working list
' from it before opening. Many routines rewrap failures in a new exception with a Portuguese
' message.
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports PedidoCompra
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais
Partial Friend Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

#Region "Variaveis Gerais"
#End Region

#Region "Procedimentos Privados"

    ''' <summary>
    ''' Returns keyboard focus to the items grid; a failure is rewrapped with its own message.
    ''' </summary>
    Private Sub sbFocoNaGrid()
        Try
            grdItens.Focus()
        Catch ex As Exception
            Throw New Exception("Erro ao focalizar a lista de itens.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles sorting when the header of column 0 is clicked: rows are sorted by the values of
    ''' column 10, while the glyph is drawn on column 0. OrdenacaoImagem holds the state: 1 sorts
    ''' descending and becomes 0, any other value sorts ascending and becomes 1. Example: from -1,
    ''' the first click sorts ascending (state 1), the second descending (state 0), the third
    ''' ascending again.
    ''' </summary>
    Private Sub sbOrdenarPorImagem(e As Windows.Forms.DataGridViewCellMouseEventArgs)
        Try
            If e.ColumnIndex = 0 Then
                If OrdenacaoImagem = 0 Then
                    grdItens.Sort(grdItens.Columns.Item(10), System.ComponentModel.ListSortDirection.Ascending)
                    grdItens.Columns.Item(0).HeaderCell.SortGlyphDirection = Windows.Forms.SortOrder.Ascending
                    OrdenacaoImagem = 1
                ElseIf OrdenacaoImagem = 1 Then
                    grdItens.Sort(grdItens.Columns.Item(10), System.ComponentModel.ListSortDirection.Descending)
                    grdItens.Columns.Item(0).HeaderCell.SortGlyphDirection = Windows.Forms.SortOrder.Descending
                    OrdenacaoImagem = 0
                Else
                    grdItens.Sort(grdItens.Columns.Item(10), System.ComponentModel.ListSortDirection.Ascending)
                    grdItens.Columns.Item(0).HeaderCell.SortGlyphDirection = Windows.Forms.SortOrder.Ascending
                    OrdenacaoImagem = 1
                End If
            Else
                ' A click on any other column resets the state to -1 and clears the glyph, so the
                ' next click on column 0 starts ascending.
                OrdenacaoImagem = -1
                grdItens.Columns.Item(0).HeaderCell.SortGlyphDirection = Windows.Forms.SortOrder.None
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao ordenar os itens", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the grid, the import group and the form together; KeyPreview follows, so
    ''' form-level key handling is off while disabled. Any exception is discarded, so callers never
    ''' see a failure from here.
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
    ''' Copies the trimmed Codmat of the selected item; nothing happens when no item is selected
    ''' (-1) or no note is loaded.
    ''' </summary>
    Private Sub sbCopiaCodigoProduto()
        Try
            If ItemSelecionado > -1 And oPedidoCompra IsNot Nothing Then
                Clipboard.Clear()
                Clipboard.SetText(oPedidoCompra.Itens(ItemSelecionado).Codmat.Trim)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao copiar código do produto.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens reconciliation between the note and the selected orders, passing objPedidoNota from
    ''' oPedidoCompra.Clone rather than oPedidoCompra itself. Returns True only when the dialog ends
    ''' with OK; with p_Confirma it also calls sbConfirmar and takes the dialog's Pedidos and
    ''' Conciliacao. Returns False with a warning when items lack associations or no orders are
    ''' selected, and silently when no note is loaded.
    ''' </summary>
    Private Function fnMostraTelaConciliacao(Optional ByVal p_Confirma As Boolean = False) As Boolean
        Try
            fnMostraTelaConciliacao = False
            If oPedidoCompra IsNot Nothing Then
                Dim objPedidoNota As clsPedidoCompra
                objPedidoNota = oPedidoCompra.Clone
                If objListaPedidosConcilia IsNot Nothing Then
                    Dim x As Integer

                    'Limpa Associações da lista de conciliação.
                    If auxPedidosConciliacao Is Nothing Then
                        ' With no snapshot yet, as right after an order search, one is built from
                        ' clones of the selected orders.
                        ReDim auxPedidosConciliacao(objListaPedidosConcilia.Length - 1)
                        For x = 0 To objListaPedidosConcilia.Length - 1
                            auxPedidosConciliacao(x) = objListaPedidosConcilia(x).Clone
                        Next
                    Else
                        ' On later calls the working list is replaced by clones of the snapshot,
                        ' so changes an earlier dialog made to the orders do not reach this one.
                        ReDim objListaPedidosConcilia(auxPedidosConciliacao.Length - 1)
                        For x = 0 To auxPedidosConciliacao.Length - 1
                            objListaPedidosConcilia(x) = auxPedidosConciliacao(x).Clone
                        Next
                    End If

                    ' The dialog opens only when fnVerificaItens accepts the items; otherwise the
                    ' user is told some items have no associations.
                    If fnVerificaItens() Then
                        Dim frmConciliacao As New frmConciliacao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objListaPedidosConcilia, objPedidoNota)
                        If frmConciliacao.ShowDialog = Windows.Forms.DialogResult.OK Then
                            fnMostraTelaConciliacao = True
                            If p_Confirma = True Then
                                frmConciliacao.sbConfirmar()
                                ' The working list and xmlConciliacao change only on confirmation;
                                ' a plain OK still returns True but keeps the previous lists.
                                objListaPedidosConcilia = frmConciliacao.Pedidos
                                xmlConciliacao = frmConciliacao.Conciliacao

                            End If
                        End If
                        ' Disposed in every case after use; its results are read before this
                        ' point.
                        frmConciliacao.Dispose()
                        frmConciliacao = Nothing
                    Else
                        MostraMsg.sbMsgOk("Existem itens sem associações.", "Importador de NF-e", ImagemMsg.Alerta)
                        Exit Function
                    End If
                Else
                    MostraMsg.sbMsgOk("Não há pedidos selecionados para conciliação.", "Importador de NF-e", ImagemMsg.Alerta)
                    Exit Function
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao chamar a tela de conciliação", ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens the order search for p_codFornec, or, at the default -1, for the supplier of the
    ''' loaded note (Pedido.Codfor). Because of Or, an explicit supplier code works even with no
    ''' note loaded.
    ''' </summary>
    Private Sub sbMostraTelaBuscaPedidos(Optional ByVal p_codFornec As Long = -1)
        Try
            If oPedidoCompra IsNot Nothing Or p_codFornec <> -1 Then
                Dim frmBuscaPedidos As frmBuscaPedidos
                If p_codFornec = -1 Then
                    frmBuscaPedidos = New frmBuscaPedidos(oPedidoCompra.Pedido.Codfor)
                Else
                    frmBuscaPedidos = New frmBuscaPedidos(p_codFornec)
                End If
                frmBuscaPedidos.ShowDialog()
                ' After the dialog closes, the combo and both lists are reset before being
                ' refilled; emptying auxPedidosConciliacao makes the next reconciliation take a
                ' new snapshot.
                cbPedidos.Items.Clear()
                objListaPedidosConcilia = Nothing
                auxPedidosConciliacao = Nothing
                objListaPedidosConcilia = frmBuscaPedidos.PedidosSelecionados
                If objListaPedidosConcilia IsNot Nothing Then
                    ' objListaPedidosOrigem keeps its own clones of the selection as it came from
                    ' the search.
                    ReDim objListaPedidosOrigem(objListaPedidosConcilia.Length - 1)
                    For I = 0 To objListaPedidosConcilia.Length - 1
                        objListaPedidosOrigem(I) = objListaPedidosConcilia(I).Clone
                    Next
                Else
                    objListaPedidosOrigem = Nothing
                End If
                If objListaPedidosConcilia IsNot Nothing Then
                    ' The combo lists each order's Numped in array order, so combo index i matches
                    ' order i, and the first is selected.
                    For i = 0 To objListaPedidosConcilia.Length - 1
                        cbPedidos.Items.Add(objListaPedidosConcilia(i).Pedido.Numped)
                    Next
                    cbPedidos.SelectedIndex = 0
                End If

                frmBuscaPedidos.Dispose()
                frmBuscaPedidos = Nothing
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar Pedidos", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The notes dialog is reused between calls and exists only once an NF-e has been imported;
    ''' otherwise an alert is shown.
    ''' </summary>
    Private Sub sbMostraTelaObservacoes()
        Try
            If objTelaObservacao IsNot Nothing Then
                objTelaObservacao.ShowDialog()
            Else
                MostraMsg.sbMsgOk("Não existe NF-e importada", "Importador de XML NFe", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro na chamada da tela de observações.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the CFOP typed in cbCFOPItem; empty text counts as valid. Other text must have 4
    ''' characters, be recognized by the global fnVerificaCFOP (an empty answer means unknown) and
    ''' share its first digit with the item's first possible CFOP: 1 within the state, 2 from
    ''' another state, 3 import. Example: reference 1102, typed 2102 gives the within-state message.
    ''' Every rejection clears the text and returns False.
    ''' </summary>
    Private Function fnVerificaCFOP() As Boolean
        Try
            fnVerificaCFOP = True
            If cbCFOPItem.Text.Trim <> "" Then
                If cbCFOPItem.Text.Trim.Length = 4 Then
                    If sa_glo_FuncoesGlobais.Globais.fnVerificaCFOP(cbCFOPItem.Text.Trim).Trim = "" Then
                        MostraMsg.sbMsgOk("CFOP inválido.", "Importador de XML NFe", ImagemMsg.Alerta)
                        cbCFOPItem.Text = ""
                        fnVerificaCFOP = False
                        Exit Function
                    Else
                        ' Only the first entry of CFOPsPossiveis serves as reference for the
                        ' origin digit.
                        If oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis(0).Substring(0, 1) <> cbCFOPItem.Text.Trim.Substring(0, 1) Then
                            Select Case oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis(0).Substring(0, 1)
                                Case "1"
                                    MostraMsg.sbMsgOk("CFOP deve ser de dentro do estado.", "Importador de XML NFe", ImagemMsg.Alerta)
                                Case "2"
                                    MostraMsg.sbMsgOk("CFOP deve ser de fora do estado.", "Importador de XML NFe", ImagemMsg.Alerta)
                                Case "3"
                                    MostraMsg.sbMsgOk("CFOP deve ser de importação.", "Importador de XML NFe", ImagemMsg.Alerta)
                            End Select
                            cbCFOPItem.Text = ""
                            fnVerificaCFOP = False
                            Exit Function
                        End If
                    End If
                Else
                    MostraMsg.sbMsgOk("CFOP inválido.", "Importador de XML NFe", ImagemMsg.Alerta)
                    cbCFOPItem.Text = ""
                    fnVerificaCFOP = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro na validação do CFOP", ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds the validated CFOP to the selected item's possible list, reloads the combo from the
    ''' whole list and selects the index in CFOPSelecionado. On rejection, focus returns to the
    ''' combo for correction.
    ''' </summary>
    Private Sub sbAdicionarCFOP()
        Try
            If oPedidoCompra IsNot Nothing And ItemSelecionado <> -1 Then
                If fnVerificaCFOP() Then
                    oPedidoCompra.Associacoes(ItemSelecionado).sbAdicionarCFOP(cbCFOPItem.Text.Trim)
                    cbCFOPItem.Items.Clear()
                    For i = 0 To oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis.Length - 1
                        cbCFOPItem.Items.Add(oPedidoCompra.Associacoes(ItemSelecionado).CFOPsPossiveis(i).Trim)
                    Next
                    cbCFOPItem.SelectedIndex = oPedidoCompra.Associacoes(ItemSelecionado).CFOPSelecionado
                    MostraMsg.sbMsgOk("CFOP adicionado com sucesso.", "Importador de NF-e")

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
            ' Closing runs the form's closing handlers inside this Try, so their failures arrive
            ' rewrapped.
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Registers the supplier from the NF-e XML with the buyer code from txComprador, converted by
    ''' fnToDbl then CInt, and the buyer name. It needs permission IFOXML in XMLNFE; when denied,
    ''' each Yes calls this function again and repeats the check, and No returns 0.
    ''' </summary>
    Private Function fnAdicionarFornecedor(ByVal p_xmlNFE As XDocument)
        Try
            fnAdicionarFornecedor = 0
            If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "XMLNFE", "IFOXML") Then
                fnAdicionarFornecedor = Negocio.fnAdicionaFornecedor(p_xmlNFE, CInt(fnToDbl(txComprador.Text.Trim)), txNomeComprador.Text.Trim)
            Else
                If MostraMsg.sbMsgSimNao("Usuário sem permissão, deseja tentar novamente?", "Importador de NF-e", ImagemMsg.Pergunta, 0) = vbYes Then
                    fnAdicionarFornecedor = CInt(fnAdicionarFornecedor(p_xmlNFE))
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Compares the note item's tax situation and ICMS rate with the associated product's
    ''' registration. Returns -1 when nothing diverges or the user declines to edit; otherwise it
    ''' opens the material editor and returns the result of a new check on the reloaded product.
    ''' </summary>
    Private Function fnVerificaICMSItem(ByVal p_objItemAssociado As clsItemAssociado, p_ItemNota As PedidoCompra.clsPecIt) As Double
        Try
            Dim auxResultado As String = ""
            fnVerificaICMSItem = 0
            If p_ItemNota.Sittrib <> p_objItemAssociado.SitTrib Then
                ' Codes 0 to 4 map to the letters I, T, N, F and S in the message; other codes are
                ' shown as numbers.
                Select Case p_ItemNota.Sittrib
                    Case 0
                        auxResultado = auxResultado & "Situação tributária deveria ser: I - Isento" + vbNewLine
                    Case 1
                        auxResultado = auxResultado & "Situação tributária deveria ser: T - Tributado" + vbNewLine
                    Case 2
                        auxResultado = auxResultado & "Situação tributária deveria ser: N - Não Tributado" + vbNewLine
                    Case 3
                        auxResultado = auxResultado & "Situação tributária deveria ser: F - Substituto" + vbNewLine
                    Case 4
                        auxResultado = auxResultado & "Situação tributária deveria ser: S - ISS" + vbNewLine
                    Case Else
                        auxResultado = auxResultado & "Situação tributária deveria ser: " & p_ItemNota.Sittrib & vbNewLine
                End Select
            End If
            ' Situation 3 compares the substitution rate Percicmss with the rate of CodICMSS; any
            ' other compares Percicms with CodICMS. The note's rate is formatted with 2 decimals
            ' before comparing, while the message shows 4 decimals.
            If p_ItemNota.Sittrib = 3 Then
                If (fnToDbl(fnFormataValor(p_ItemNota.Percicmss, 2)) <> Negocio.fnBuscaICMS(p_objItemAssociado.CodICMSS)) Then
                    auxResultado = auxResultado & "Aliquota de ICMS substituto deveria ser: " & fnFormataValor(p_ItemNota.Percicmss, 4).Trim & "%" + vbNewLine
                End If
            Else
                If (fnToDbl(fnFormataValor(p_ItemNota.Percicms, 2)) <> Negocio.fnBuscaICMS(p_objItemAssociado.CodICMS)) Then
                    auxResultado = auxResultado & "Aliquota de ICMS deveria ser: " & fnFormataValor(p_ItemNota.Percicms, 4) & "%" + vbNewLine
                End If
            End If
            If auxResultado.Trim <> "" Then
                If MostraMsg.sbMsgSimNao("Existem divergencias fiscais no cadastro do produto: " & p_objItemAssociado.Codigo.Trim & "." + vbNewLine _
                                         & auxResultado & "Deseja alterar o produto?", "Importador de XML", ImagemMsg.Alerta, 0) = vbYes Then
                    Dim shtEmpresa As Short
                    Dim strUsuario As String
                    Dim shtOpcao As Short
                    Dim strDESMAT As String
                    Dim m_RetCod_1versionado As String
                    Dim shtRetorno As Short
                    Dim strMSG As String
                    shtEmpresa = Configuracao.Config.Empresa
                    strUsuario = Configuracao.Config.Usuario
                    shtOpcao = 1
                    strDESMAT = ""
                    m_RetCod_1versionado = ""
                    shtRetorno = 0
                    strMSG = ""
                    ' The form is hidden while the late-bound zolemat.material component runs; the
                    ' Catch also calls Show, so the form reappears after a failure.
                    Me.Hide()
                    Dim oMaterial As Object = CreateObject("zolemat.material")
                    oMaterial.zprocessa(shtEmpresa, strUsuario, "", "", "2", shtOpcao, p_objItemAssociado.CodigoMaterial, strDESMAT, m_RetCod_1versionado, "", shtRetorno, strMSG)
                    Me.Show()
                    ' A return of 99 means the editor failed, with its text in strMSG; any other
                    ' value reloads the product by Codigo and checks again, so the cycle repeats
                    ' until the data match or the user declines.
                    If shtRetorno <> 99 Then
                        p_objItemAssociado = Negocio.fnBuscaProduto(p_objItemAssociado.Codigo)
                        fnVerificaICMSItem = fnVerificaICMSItem(p_objItemAssociado, p_ItemNota)
                    Else
                        Throw New Exception("Erro no cadastro de materiais: " & strMSG.Trim)
                    End If
                Else
                    fnVerificaICMSItem = -1
                End If
            Else
                fnVerificaICMSItem = -1
            End If
        Catch ex As Exception
            Me.Show()
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Renames the imported file in its own folder by prefixing IMPORTADO_; for example
    ''' C:\nfe\nota.xml becomes C:\nfe\IMPORTADO_nota.xml. An empty path skips the rename.
    ''' </summary>
    Private Sub sbRemomeiaArquivo()
        Try
            If strCaminhoArquivo.Trim <> "" Then
                Dim fArquivo As FileInfo = New FileInfo(strCaminhoArquivo)
                Dim strNovoNome As String = fArquivo.DirectoryName & "\" & "IMPORTADO_" & fArquivo.Name
                fArquivo = Nothing
                Rename(strCaminhoArquivo, strNovoNome)
            End If
        Catch ex As Exception 'Nao importa se nao conseguiu renomear o arquivo.
        End Try
    End Sub

    ''' <summary>
    ''' Makes the CST, ICMS-substitution and note-total fields read-only again and clears
    ''' blnAjusteManualICMSS, undoing sbLiberarCamposICMSS.
    ''' </summary>
    Private Sub sbBloquearCamposICMSS()
        Try
            txBaseICMSSItem.ReadOnly = True
            txValorICMSSItem.ReadOnly = True
            txCSTItem.ReadOnly = True
            txBaseICMSSTotal.ReadOnly = True
            txValorICMSSTotal.ReadOnly = True
            txValorTotalNota.ReadOnly = True
            blnAjusteManualICMSS = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Unlocks the same six fields and sets blnAjusteManualICMSS only when a note is loaded, a task
    ''' record for XmlNFe exists, the user holds NFeSim and confirms the warning; if any condition
    ''' fails, nothing changes and no message is shown.
    ''' </summary>
    Private Sub sbLiberarCamposICMSS()
        Try
            If oPedidoCompra IsNot Nothing AndAlso New sa_seg_Seguranca.negTarefa(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsulta01(Configuracao.Config.Empresa, "XmlNFe") IsNot Nothing Then
                If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Configuracao.Config.Empresa, Configuracao.Config.Usuario, "XmlNFe", "NFeSim") Then
                    If MostraMsg.sbMsgSimNao("Alteração de valores pode causar problemas na geração do documento de compra. Deseja realmente desbloquear os campos de CST, ICMS Sub. e Total da Nota ?", "Atenção", ImagemMsg.Alerta, 1) = vbYes Then
                        txBaseICMSSItem.ReadOnly = False
                        txValorICMSSItem.ReadOnly = False
                        txCSTItem.ReadOnly = False
                        txBaseICMSSTotal.ReadOnly = False
                        txValorICMSSTotal.ReadOnly = False
                        txValorTotalNota.ReadOnly = False
                        blnAjusteManualICMSS = True
                    End If

                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the edited CST, substitution base and substitution value back into the note item of
    ''' the current grid row. The item index is column 1 minus 1, so row number 3 maps to index 2;
    ''' Val gives 0 for non-numeric text, giving -1, which is skipped.
    ''' </summary>
    Private Sub sbTransferirValorItem()
        Try
            If grdItens.CurrentRow.Index >= 0 And oPedidoCompra IsNot Nothing Then
                Dim itemnota As Integer = CInt(Val(grdItens.Rows(grdItens.CurrentRow.Index).Cells(1).Value) - 1)
                If itemnota > -1 Then

                    ' Numeric text is stored; other text is replaced by the stored value, so the
                    ' item never takes a non-numeric entry. The CST is also copied to grid column
                    ' 11 so the row shows it.
                    If IsNumeric(txCSTItem.Text.Trim) Then
                        oPedidoCompra.Itens(itemnota).Codsittrib = txCSTItem.Text
                        grdItens.Rows(grdItens.CurrentRow.Index).Cells(11).Value = oPedidoCompra.Itens(itemnota).Codsittrib
                    Else
                        txCSTItem.Text = oPedidoCompra.Itens(itemnota).Codsittrib
                    End If

                    ' The same store-or-revert rule applies to the base and the value, converted
                    ' with CDbl.
                    If IsNumeric(txBaseICMSSItem.Text.Trim) Then
                        oPedidoCompra.Itens(itemnota).Baseicmssub = CDbl(txBaseICMSSItem.Text)
                    Else
                        txBaseICMSSItem.Text = CStr(oPedidoCompra.Itens(itemnota).Baseicmssub)
                    End If

                    If IsNumeric(txValorICMSSItem.Text.Trim) Then
                        oPedidoCompra.Itens(itemnota).Valsub = CDbl(txValorICMSSItem.Text)
                    Else
                        txValorICMSSItem.Text = CStr(oPedidoCompra.Itens(itemnota).Valsub)
                    End If


                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
