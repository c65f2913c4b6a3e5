' Supports the screen that imports an NF-e XML into a purchase order: it fills and checks the
' buyer and movement-type fields, records the choices made for one invoice item, and clears the
' screen. The per-item choices are the associated product, CFOP and PIS/COFINS CST, and they are
' stored in oPedidoCompra.Associacoes at the position held in ItemSelecionado. The item setters do
' nothing while oPedidoCompra is Nothing or ItemSelecionado is -1, and sbLimparTela puts the form
' back into that state. Choosing an associated product persists the association and then moves the
' PIS and COFINS CST choices to match that product. Errors are wrapped in a new exception with a
' Portuguese message and rethrown to the caller.
Imports System.Windows.Forms
Imports PedidoCompra
Imports sa_glo_Componentes
Imports BancoDados.TabelasIniciais
Imports sa_glo_Browser
Imports sa_cad_Empresa
Imports Impressao


Partial Class frmImportarXml
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gets the user's default buyer for the configured company from the late-bound component and
    ''' fills the buyer code, name and department boxes; the code relies on ZProcessa filling the
    ''' variables passed to it.
    ''' </summary>
    Private Sub sbBuscaComprador()
        Try
            Dim lngCodComp As Integer = 0
            Dim strNomComp As String = ""
            Dim intCodDepto As Integer = 0
            Dim iCodErr As Int16 = 0
            Dim sMsgErr As String = ""
            Dim strVazio As String = ""
            Dim iCodEmpresa As Int16 = Configuracao.Config.Empresa
            Dim strUsuario As String = Configuracao.Config.Usuario
            ' CreateObject binds late, so the ZProcessa call is resolved only at run time; if the
            ' component cannot be created, the error is caught below and wrapped.
            Dim oNegCompr = CreateObject("renbetia.vendedor")
            oNegCompr.ZProcessa(iCodEmpresa, _
                                strUsuario, _
                                strVazio, _
                                2, _
                                lngCodComp, _
                                strNomComp, _
                                intCodDepto, _
                                iCodErr, _
                                sMsgErr)

            ' A nonzero iCodErr is turned into an exception carrying the component's message; the
            ' Catch below wraps it again, so that message ends up as the inner exception.
            If iCodErr <> 0 Then
                Throw New Exception("Erro ao buscar comprador: " & sMsgErr)
            Else
                ' A buyer code of 0 shows as an empty box rather than "0".
                txComprador.Text = IIf(lngCodComp = 0, "", lngCodComp)
                txNomeComprador.Text = strNomComp
                txDepartamento.Text = intCodDepto
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar o comprador.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed buyer code; an empty box is left alone. When the lookup returns a blank name,
    ''' the name box shows the error text and the code box is cleared, so no unknown code stays on
    ''' screen, and the department is looked up only for a buyer that was found.
    ''' </summary>
    Private Sub sbVerificaComprador()
        Try

            If txComprador.Text.Trim <> "" Then
                Dim strNome As String = ""
                strNome = Negocio.fnBuscaNomeComprador(txComprador.Text.Trim)
                If strNome.Trim = "" Then
                    txNomeComprador.Text = "Comprador não existe."
                    txComprador.Text = ""
                Else
                    txNomeComprador.Text = strNome.Trim
                    txDepartamento.Text = Negocio.fnBuscaDepartamento(txComprador.Text.Trim)
                End If
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao verificar o comprador.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the typed movement type for the configured company and checks it in order: not found,
    ''' then Flges = 2 (rejected with the message that it must be an entry type), then whether it
    ''' generates cost, which is only shown as a tooltip.
    ''' </summary>
    Private Sub sbVerificaTipoMovimento()
        Try

            If txTipoMovimento.Text.Trim <> "" Then
                ' CType throws on non-numeric text such as "12a"; the Catch then clears the box
                ' before rethrowing.
                objTipoMovimento = objNegTipoMovimento.fnConsulta01(Configuracao.Config.Empresa, CType(txTipoMovimento.Text.Trim, Integer))
                If objTipoMovimento.Count = 0 Then
                    MostraMsg.sbMsgOk("Tipo de movimento não encontrado", "importador de NF-e", ImagemMsg.Alerta)
                    txTipoMovimento.Text = ""
                    txTipoMovimento.Focus()
                ElseIf objTipoMovimento.Item(0).Flges = 2 Then
                    MostraMsg.sbMsgOk("Tipo de movimento deve ser de entrada", "importador de NF-e", ImagemMsg.Alerta)
                    txTipoMovimento.Text = ""
                    txTipoMovimento.Focus()
                ElseIf (objTipoMovimento.Item(0).Flgcunit = "0" And _
                        objTipoMovimento.Item(0).Flgcpad = "0" And _
                        objTipoMovimento.Item(0).Flgcmed = "0") Or _
                        objTipoMovimento.Item(0).Ctaest.Trim <> "1" Then
                    ' Reached when all three cost flags are "0" or Ctaest is not "1"; for example,
                    ' Flgcunit = "1" with Ctaest = "0" still counts as not generating cost.
                    ToolTip1.Show("Tipo de movimento não gera custo.", txTipoMovimento, 3000)
                Else
                    ' The comparison ignores case and surrounding spaces, so " sim " counts as
                    ' enabled; otherwise a longer 10-second tooltip warns that no cost will be
                    ' generated.
                    If Configuracao.Config.IN_PrecoVendaAutomatico.Trim.ToUpper = "SIM" Then
                        ToolTip1.Show("Tipo de movimento GERA custo.", txTipoMovimento, 3000)
                    Else
                        ToolTip1.Show("Tipo de movimento GERA custo." & vbCrLf & "Porém a configuração de preço de venda automático não está marcada." & vbCrLf & "Não será gerado custo.", txTipoMovimento, 10000)
                    End If
                    
                End If
            End If
        Catch ex As Exception
            ' Clears the box so a value that failed the check is not kept.
            txTipoMovimento.Text = ""
   
            Throw New Exception("Erro ao verificar o tipo de movimento", ex)
        End Try
    End Sub

    ''' <summary>
    ''' With p_Index = -1, only puts the stored product choice of the current item back into the
    ''' combo, without persisting anything. Any other index is stored as the item's chosen product,
    ''' persisted for the order's supplier and the item's Codmat, and then used to set the PIS and
    ''' COFINS CST choices.
    ''' </summary>
    Private Sub sbAlterarItemSelecionado(ByVal p_Index As Integer)
        Try
            If p_Index = -1 And Not oPedidoCompra Is Nothing And ItemSelecionado <> -1 Then
                ' Restores the combo selection from the stored value.
                cbProdAssocItem.SelectedIndex = oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado

            ElseIf Not oPedidoCompra Is Nothing And ItemSelecionado <> -1 Then

                ' p_Index must be a valid position in ItensPossiveis, because the same index is
                ' used below to read the product and its CSTs.
                oPedidoCompra.Associacoes(ItemSelecionado).ItemSelecionado = p_Index
                sbDesmarcaItemGrid(ItemSelecionado)

                'persistir 
                Negocio.sbPersistirAssociacao( _
                    oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index), _
                    oPedidoCompra.Pedido.Codfor, _
                    oPedidoCompra.Itens(ItemSelecionado).Codmat)

                ' Runs only when the association flags PIS as taken from the product. Each CST
                ' maps to its position in the sequence 50–56, 60–67, 70–75, 98; for example "62"
                ' gives 9 and "98" gives 21. Empty or unlisted codes fall back to 15, which is the
                ' position of "70".
                If oPedidoCompra.Associacoes(ItemSelecionado).PISProduto Then
                    If oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTPIS.Trim <> "" Then

                        Select Case oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTPIS.Trim
                            Case "50"
                                sbAlterarCSTPisSelecionado(0)
                            Case "51"
                                sbAlterarCSTPisSelecionado(1)
                            Case "52"
                                sbAlterarCSTPisSelecionado(2)
                            Case "53"
                                sbAlterarCSTPisSelecionado(3)
                            Case "54"
                                sbAlterarCSTPisSelecionado(4)
                            Case "55"
                                sbAlterarCSTPisSelecionado(5)
                            Case "56"
                                sbAlterarCSTPisSelecionado(6)
                            Case "60"
                                sbAlterarCSTPisSelecionado(7)
                            Case "61"
                                sbAlterarCSTPisSelecionado(8)
                            Case "62"
                                sbAlterarCSTPisSelecionado(9)
                            Case "63"
                                sbAlterarCSTPisSelecionado(10)
                            Case "64"
                                sbAlterarCSTPisSelecionado(11)
                            Case "65"
                                sbAlterarCSTPisSelecionado(12)
                            Case "66"
                                sbAlterarCSTPisSelecionado(13)
                            Case "67"
                                sbAlterarCSTPisSelecionado(14)
                            Case "70"
                                sbAlterarCSTPisSelecionado(15)
                            Case "71"
                                sbAlterarCSTPisSelecionado(16)
                            Case "72"
                                sbAlterarCSTPisSelecionado(17)
                            Case "73"
                                sbAlterarCSTPisSelecionado(18)
                            Case "74"
                                sbAlterarCSTPisSelecionado(19)
                            Case "75"
                                sbAlterarCSTPisSelecionado(20)
                            Case "98"
                                sbAlterarCSTPisSelecionado(21)
                            Case Else
                                sbAlterarCSTPisSelecionado(15)
                        End Select
                    Else
                        sbAlterarCSTPisSelecionado(15)
                    End If
                End If

                ' Same mapping as for PIS, applied to the product's COFINS CST when COFINS comes
                ' from the product; for example "51" gives 1, and an empty code gives 15.
                If oPedidoCompra.Associacoes(ItemSelecionado).COFINSProduto Then
                    If oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTCOFINS.Trim <> "" Then

                        Select Case oPedidoCompra.Associacoes(ItemSelecionado).ItensPossiveis(p_Index).CSTCOFINS.Trim
                            Case "50"
                                sbAlterarCSTCofinsSelecionado(0)
                            Case "51"
                                sbAlterarCSTCofinsSelecionado(1)
                            Case "52"
                                sbAlterarCSTCofinsSelecionado(2)
                            Case "53"
                                sbAlterarCSTCofinsSelecionado(3)
                            Case "54"
                                sbAlterarCSTCofinsSelecionado(4)
                            Case "55"
                                sbAlterarCSTCofinsSelecionado(5)
                            Case "56"
                                sbAlterarCSTCofinsSelecionado(6)
                            Case "60"
                                sbAlterarCSTCofinsSelecionado(7)
                            Case "61"
                                sbAlterarCSTCofinsSelecionado(8)
                            Case "62"
                                sbAlterarCSTCofinsSelecionado(9)
                            Case "63"
                                sbAlterarCSTCofinsSelecionado(10)
                            Case "64"
                                sbAlterarCSTCofinsSelecionado(11)
                            Case "65"
                                sbAlterarCSTCofinsSelecionado(12)
                            Case "66"
                                sbAlterarCSTCofinsSelecionado(13)
                            Case "67"
                                sbAlterarCSTCofinsSelecionado(14)
                            Case "70"
                                sbAlterarCSTCofinsSelecionado(15)
                            Case "71"
                                sbAlterarCSTCofinsSelecionado(16)
                            Case "72"
                                sbAlterarCSTCofinsSelecionado(17)
                            Case "73"
                                sbAlterarCSTCofinsSelecionado(18)
                            Case "74"
                                sbAlterarCSTCofinsSelecionado(19)
                            Case "75"
                                sbAlterarCSTCofinsSelecionado(20)
                            Case "98"
                                sbAlterarCSTCofinsSelecionado(21)
                            Case Else
                                sbAlterarCSTCofinsSelecionado(15)
                        End Select
                    Else
                        sbAlterarCSTCofinsSelecionado(15)
                    End If
                End If
                
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the CFOP choice for the selected item. A negative p_Index means the user typed the
    ''' value, so the exact text is looked up in the combo; when nothing matches, the first entry
    ''' (index 0) is used.
    ''' </summary>
    Private Sub sbAlterarCFOPSelecionado(ByVal p_Index As Integer)
        Try

            If Not oPedidoCompra Is Nothing And ItemSelecionado <> -1 Then
                Dim Codigo As Integer = p_Index
                If Codigo < 0 Then
                    ' FindStringExact ignores case; the typed text is trimmed before the lookup.
                    Codigo = cbCFOPItem.FindStringExact(cbCFOPItem.Text.Trim)
                    If Codigo < 0 Then _
                        Codigo = 0
                End If
                oPedidoCompra.Associacoes(ItemSelecionado).CFOPSelecionado = Codigo
                ' Writes to the grid's current row, not to a row chosen by ItemSelecionado, so the
                ' two must point at the same item; the combo must also have at least one entry, or
                ' Items(Codigo) throws and the error is wrapped.
                grdItens.Rows.Item(grdItens.CurrentRow.Index).Cells.Item(9).Value = cbCFOPItem.Items(Codigo).ToString.Trim
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only stores the PIS CST combo index for the selected item; it does nothing when there is no
    ''' order or no selected item.
    ''' </summary>
    Private Sub sbAlterarCSTPisSelecionado(ByVal p_Index As Integer)
        Try

            If Not oPedidoCompra Is Nothing And ItemSelecionado <> -1 Then
                oPedidoCompra.Associacoes(ItemSelecionado).CSTPISSelecionado = p_Index
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only stores the COFINS CST combo index for the selected item, with the same no-op case as
    ''' the PIS setter.
    ''' </summary>
    Private Sub sbAlterarCSTCofinsSelecionado(ByVal p_Index As Integer)
        Try

            If Not oPedidoCompra Is Nothing And ItemSelecionado <> -1 Then
                oPedidoCompra.Associacoes(ItemSelecionado).CSTCofinsSelecionado = p_Index
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar o item associado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for a new import: the header and totals, the item grid, the item detail
    ''' boxes, the combo lists and the reconciliation order lists.
    ''' </summary>
    Public Sub sbLimparTela()
        Try
            'Cabecalho e Totais
            txCodEmit.Text = ""
            TxNomeEmit.Text = ""
            txCnpjEmit.Text = ""
            txIEemit.Text = ""
            txUf.Text = ""
            txNumeroNf.Text = ""
            txSerieNf.Text = ""
            TxChaveNfe.Text = ""
            txDataNf.Text = ""
            txFrete.Text = ""
            txSeguro.Text = ""
            txAcrescimo.Text = ""
            txDesconto.Text = ""
            txValorTotalNota.Text = ""

            txBaseIcmsTotal.Text = ""
            txValICMSTotal.Text = ""
            txBaseICMSSTotal.Text = ""
            txValorICMSSTotal.Text = ""
            txBaseIPITotal.Text = ""
            txValorIPITotal.Text = ""
            txValorTotalItens.Text = ""

            txValDescPecit.Text = ""
            txValorPISTotal.Text = ""
            txValorCofinsTotal.Text = ""

            grdItens.Rows.Clear()

            'Detalhes Item
            txDescricaoItem.Text = ""
            txCSTItem.Text = ""
            txValUnitItem.Text = ""
            txQuantidadeItem.Text = ""
            txValorTotalItem.Text = ""
            txAliquotaIcmsItem.Text = ""
            txBaseICMSItem.Text = ""
            txValorICMSItem.Text = ""
            txBaseICMSSItem.Text = ""
            txValorICMSSItem.Text = ""
            txAliquotaIPIItem.Text = ""
            txBaseIPIItem.Text = ""
            txValorIPIItem.Text = ""
            txAliquotaPISItem.Text = ""
            txBasePISItem.Text = ""
            txValorPISItem.Text = ""
            txAliquotaCofinsItem.Text = ""
            txBaseCofinsItem.Text = ""
            txValorCofinsItem.Text = ""


            cbCFOPItem.Items.Clear()
            cbProdAssocItem.Items.Clear()

            cbCSTPISItem.Items.Clear()
            cbCSTCofinsItem.Items.Clear()
            cbPedidos.Items.Clear()
            ' These are set to Nothing rather than emptied, so code that uses them later must
            ' create them again.
            objListaPedidosConcilia = Nothing
            auxPedidosConciliacao = Nothing
            ' With -1, every item setter in this part becomes a no-op until an item is selected
            ' again.
            ItemSelecionado = -1

            ' Called last, after all fields have been cleared.
            sbBloquearCamposICMSS()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
