' Lets the user edit the tax and money values of an imported purchase order, both the note totals
' and the values of the selected item. The Liberar/Bloquear routines unlock or lock each group of
' text boxes and show the state by colour. fnTrataEntradaValor filters keystrokes while the user
' types. On transfer, each box with numeric text is normalized to two decimals by
' sbFormataEntradaValor and parsed into oPedidoCompra: totals go to Pedido, item values go to
' Itens(ItemSelecionado), and some are mirrored into grdItens. A non-numeric box is instead
' refilled from the model, so the screen and oPedidoCompra stay in step.
Imports BLL
Imports DAL
Imports BancoDados
Imports FuncoesGlobais
Imports System.Windows.Forms
Imports System.ComponentModel
Partial Friend Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

#Region "ROTINAS"

#Region "AUXILIARES"
    ''' <summary>
    ''' Copies the 13 note-total boxes into the order header. Each box is formatted first and then
    ''' parsed, so the model receives the rounded value: typing "10,456" gives "10,46" and stores
    ''' 10.46. oPedidoCompra is dereferenced without a check, so it must be loaded before this runs.
    ''' </summary>
    Private Sub sbTransferirValoresNota()
        Try
            ' IsNumeric also guards sbFormataEntradaValor, which takes Substring(0, 1) of the
            ' trimmed text, so it never sees an empty box from here.
            If IsNumeric(txValorTotalNota.Text.Trim) = True Then
                sbFormataEntradaValor(txValorTotalNota)
                oPedidoCompra.Pedido.Valped = CDbl(txValorTotalNota.Text)
            Else
                ' Invalid or empty input is discarded by writing the stored Double back through
                ' implicit conversion, which does not pad decimals: a stored 1500 reappears as
                ' "1500", not "1500,00".
                txValorTotalNota.Text = oPedidoCompra.Pedido.Valped
            End If
            If IsNumeric(txBaseIcmsTotal.Text.Trim) = True Then
                sbFormataEntradaValor(txBaseIcmsTotal)
                oPedidoCompra.Pedido.Baseicms = CDbl(txBaseIcmsTotal.Text)
            Else
                txBaseIcmsTotal.Text = oPedidoCompra.Pedido.Baseicms
            End If
            If IsNumeric(txValICMSTotal.Text.Trim) = True Then
                sbFormataEntradaValor(txValICMSTotal)
                oPedidoCompra.Pedido.Icms = CDbl(txValICMSTotal.Text)
            Else
                txValICMSTotal.Text = oPedidoCompra.Pedido.Icms
            End If
            If IsNumeric(txBaseICMSSTotal.Text.Trim) = True Then
                sbFormataEntradaValor(txBaseICMSSTotal)
                oPedidoCompra.Pedido.Basesub = CDbl(txBaseICMSSTotal.Text)
            Else
                txBaseICMSSTotal.Text = oPedidoCompra.Pedido.Basesub
            End If
            If IsNumeric(txValorICMSSTotal.Text.Trim) = True Then
                sbFormataEntradaValor(txValorICMSSTotal)
                oPedidoCompra.Pedido.Valsub = CDbl(txValorICMSSTotal.Text)
            Else
                txValorICMSSTotal.Text = oPedidoCompra.Pedido.Valsub
            End If
            If IsNumeric(txBaseIPITotal.Text.Trim) = True Then
                sbFormataEntradaValor(txBaseIPITotal)
                oPedidoCompra.Pedido.Baseipi = CDbl(txBaseIPITotal.Text)
            Else
                txBaseIPITotal.Text = oPedidoCompra.Pedido.Baseipi
            End If
            If IsNumeric(txValorIPITotal.Text.Trim) = True Then
                sbFormataEntradaValor(txValorIPITotal)
                oPedidoCompra.Pedido.Valipi = CDbl(txValorIPITotal.Text)
            Else
                txValorIPITotal.Text = oPedidoCompra.Pedido.Valipi
            End If
            ' PIS and COFINS totals have no Pedido property here; they live in the form-level
            ' fields auxTxValorPISTotal and auxTxValorCofinsTotal, which are also the source when
            ' the box is reset.
            If IsNumeric(txValorPISTotal.Text.Trim) = True Then
                sbFormataEntradaValor(txValorPISTotal)
                auxTxValorPISTotal = CDbl(txValorPISTotal.Text)
            Else
                txValorPISTotal.Text = auxTxValorPISTotal
            End If
            If IsNumeric(txValorCofinsTotal.Text.Trim) = True Then
                sbFormataEntradaValor(txValorCofinsTotal)
                auxTxValorCofinsTotal = CDbl(txValorCofinsTotal.Text)
            Else
                txValorCofinsTotal.Text = auxTxValorCofinsTotal
            End If
            If IsNumeric(txFrete.Text.Trim) = True Then
                sbFormataEntradaValor(txFrete)
                oPedidoCompra.Pedido.Valfrete = CDbl(txFrete.Text)
            Else
                txFrete.Text = oPedidoCompra.Pedido.Valfrete
            End If
            If IsNumeric(txSeguro.Text.Trim) = True Then
                sbFormataEntradaValor(txSeguro)
                oPedidoCompra.Pedido.Valseguro = CDbl(txSeguro.Text)
            Else
                txSeguro.Text = oPedidoCompra.Pedido.Valseguro
            End If
            If IsNumeric(txDesconto.Text.Trim) = True Then
                sbFormataEntradaValor(txDesconto)
                oPedidoCompra.Pedido.Valdesc = CDbl(txDesconto.Text)
            Else
                txDesconto.Text = oPedidoCompra.Pedido.Valdesc
            End If
            If IsNumeric(txAcrescimo.Text.Trim) = True Then
                sbFormataEntradaValor(txAcrescimo)
                oPedidoCompra.Pedido.Valacresc = CDbl(txAcrescimo.Text)
            Else
                txAcrescimo.Text = oPedidoCompra.Pedido.Valacresc
            End If
        Catch ex As Exception
            ' Every failure, including one from sbFormataEntradaValor, reaches the caller as this
            ' exception with the original kept as InnerException.
            Throw New Exception("Erro ao transferir valores da nota", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Makes the same 13 note-total boxes that fnEhCampoTotalNota recognises editable; white
    ''' background marks the editable state. sbBloquearAlteracaoValoresNota is its exact
    ''' counterpart.
    ''' </summary>
    Private Sub sbLiberarAlteracaoValoresNota()
        Try
            txValorTotalNota.ReadOnly = False
            txValorTotalNota.BackColor = Color.White

            txBaseIcmsTotal.ReadOnly = False
            txBaseIcmsTotal.BackColor = Color.White

            txValICMSTotal.ReadOnly = False
            txValICMSTotal.BackColor = Color.White

            txBaseICMSSTotal.ReadOnly = False
            txBaseICMSSTotal.BackColor = Color.White

            txValorICMSSTotal.ReadOnly = False
            txValorICMSSTotal.BackColor = Color.White

            txBaseIPITotal.ReadOnly = False
            txBaseIPITotal.BackColor = Color.White

            txValorIPITotal.ReadOnly = False
            txValorIPITotal.BackColor = Color.White

            txValorPISTotal.ReadOnly = False
            txValorPISTotal.BackColor = Color.White

            txValorCofinsTotal.ReadOnly = False
            txValorCofinsTotal.BackColor = Color.White

            txFrete.ReadOnly = False
            txFrete.BackColor = Color.White

            txSeguro.ReadOnly = False
            txSeguro.BackColor = Color.White

            txDesconto.ReadOnly = False
            txDesconto.BackColor = Color.White

            txAcrescimo.ReadOnly = False
            txAcrescimo.BackColor = Color.White

        Catch ex As Exception
            Throw New Exception("Erro ao liberar alteração de valores da nota", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reverses sbLiberarAlteracaoValoresNota: ReadOnly plus light gray for the same boxes, so the
    ''' user cannot type into totals until they are unlocked again.
    ''' </summary>
    Private Sub sbBloquearAlteracaoValoresNota()
        Try
            txValorTotalNota.ReadOnly = True
            txValorTotalNota.BackColor = Color.LightGray

            txBaseIcmsTotal.ReadOnly = True
            txBaseIcmsTotal.BackColor = Color.LightGray

            txValICMSTotal.ReadOnly = True
            txValICMSTotal.BackColor = Color.LightGray

            txBaseICMSSTotal.ReadOnly = True
            txBaseICMSSTotal.BackColor = Color.LightGray

            txValorICMSSTotal.ReadOnly = True
            txValorICMSSTotal.BackColor = Color.LightGray

            txBaseIPITotal.ReadOnly = True
            txBaseIPITotal.BackColor = Color.LightGray

            txValorIPITotal.ReadOnly = True
            txValorIPITotal.BackColor = Color.LightGray

            txValorPISTotal.ReadOnly = True
            txValorPISTotal.BackColor = Color.LightGray

            txValorCofinsTotal.ReadOnly = True
            txValorCofinsTotal.BackColor = Color.LightGray

            txFrete.ReadOnly = True
            txFrete.BackColor = Color.LightGray

            txSeguro.ReadOnly = True
            txSeguro.BackColor = Color.LightGray

            txDesconto.ReadOnly = True
            txDesconto.BackColor = Color.LightGray

            txAcrescimo.ReadOnly = True
            txAcrescimo.BackColor = Color.LightGray

        Catch ex As Exception
            Throw New Exception("Erro ao bloquear alteração de valores da nota", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Unlocks the item detail boxes, including txCSTItem, which sbTransferirValoresItem never
    ''' reads back into the model. Keep this list and sbBloquearAlteracaoValoresItens matching, or a
    ''' box will stay in the wrong state.
    ''' </summary>
    Private Sub sbLiberarAlteracaoValoresItens()
        Try
            txCSTItem.ReadOnly = False
            txCSTItem.BackColor = Color.White
            txValUnitItem.ReadOnly = False
            txValUnitItem.BackColor = Color.White
            txBaseICMSItem.ReadOnly = False
            txBaseICMSItem.BackColor = Color.White
            txBaseIPIItem.ReadOnly = False
            txBaseIPIItem.BackColor = Color.White
            txBasePISItem.ReadOnly = False
            txBasePISItem.BackColor = Color.White
            txBaseCofinsItem.ReadOnly = False
            txBaseCofinsItem.BackColor = Color.White
            txValUnitItem.ReadOnly = False
            txValUnitItem.BackColor = Color.White
            txValorICMSItem.ReadOnly = False
            txValorICMSItem.BackColor = Color.White
            txAliquotaIPIItem.ReadOnly = False
            txAliquotaIPIItem.BackColor = Color.White
            txAliquotaPISItem.ReadOnly = False
            txAliquotaPISItem.BackColor = Color.White
            txAliquotaCofinsItem.ReadOnly = False
            txAliquotaCofinsItem.BackColor = Color.White
            txBaseICMSSItem.ReadOnly = False
            txBaseICMSSItem.BackColor = Color.White
            txValorIPIItem.ReadOnly = False
            txValorIPIItem.BackColor = Color.White
            txValorPISItem.ReadOnly = False
            txValorPISItem.BackColor = Color.White
            txValorCofinsItem.ReadOnly = False
            txValorCofinsItem.BackColor = Color.White
            txValDescPecit.ReadOnly = False
            txValDescPecit.BackColor = Color.White
            txValorICMSSItem.ReadOnly = False
            txValorICMSSItem.BackColor = Color.White
            txValorTotalItem.ReadOnly = False
            txValorTotalItem.BackColor = Color.White
            txAliquotaIcmsItem.ReadOnly = False
            txAliquotaIcmsItem.BackColor = Color.White
        Catch ex As Exception
            Throw New Exception("Erro ao liberar alteração de valores dos itens", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of sbLiberarAlteracaoValoresItens, with the same boxes set to ReadOnly and light
    ''' gray.
    ''' </summary>
    Private Sub sbBloquearAlteracaoValoresItens()
        Try
            txCSTItem.ReadOnly = True
            txCSTItem.BackColor = Color.LightGray
            txValUnitItem.ReadOnly = True
            txValUnitItem.BackColor = Color.LightGray
            txBaseICMSItem.ReadOnly = True
            txBaseICMSItem.BackColor = Color.LightGray
            txBaseIPIItem.ReadOnly = True
            txBaseIPIItem.BackColor = Color.LightGray
            txBasePISItem.ReadOnly = True
            txBasePISItem.BackColor = Color.LightGray
            txBaseCofinsItem.ReadOnly = True
            txBaseCofinsItem.BackColor = Color.LightGray
            txValUnitItem.ReadOnly = True
            txValUnitItem.BackColor = Color.LightGray
            txValorICMSItem.ReadOnly = True
            txValorICMSItem.BackColor = Color.LightGray
            txAliquotaIPIItem.ReadOnly = True
            txAliquotaIPIItem.BackColor = Color.LightGray
            txAliquotaPISItem.ReadOnly = True
            txAliquotaPISItem.BackColor = Color.LightGray
            txAliquotaCofinsItem.ReadOnly = True
            txAliquotaCofinsItem.BackColor = Color.LightGray
            txBaseICMSSItem.ReadOnly = True
            txBaseICMSSItem.BackColor = Color.LightGray
            txValorIPIItem.ReadOnly = True
            txValorIPIItem.BackColor = Color.LightGray
            txValorPISItem.ReadOnly = True
            txValorPISItem.BackColor = Color.LightGray
            txValorCofinsItem.ReadOnly = True
            txValorCofinsItem.BackColor = Color.LightGray
            txValDescPecit.ReadOnly = True
            txValDescPecit.BackColor = Color.LightGray
            txValorICMSSItem.ReadOnly = True
            txValorICMSSItem.BackColor = Color.LightGray
            txValorTotalItem.ReadOnly = True
            txValorTotalItem.BackColor = Color.LightGray
            txAliquotaIcmsItem.ReadOnly = True
            txAliquotaIcmsItem.BackColor = Color.LightGray
        Catch ex As Exception
            Throw New Exception("Erro ao bloquear alteração de valores dos itens", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the item boxes into oPedidoCompra.Itens(ItemSelecionado) using the same rule as the
    ''' note totals: numeric text is formatted and stored, anything else is replaced from the model.
    ''' Four of the values are also pushed into the visible grid row.
    ''' </summary>
    Private Sub sbTransferirValoresItem()
        Try
            ' Both conditions are evaluated because And does not short-circuit; the index test
            ' only confirms the grid has a current row.
            If grdItens.CurrentRow.Index >= 0 And oPedidoCompra IsNot Nothing Then
                ' The index used for Itens and for grdItens.Rows is ItemSelecionado, not the
                ' current grid row, so it must point to the same position in both the list and the
                ' grid. -1 means no item is selected and nothing is transferred.
                Dim Linha As Integer = ItemSelecionado
                If Linha > -1 Then
                    If IsNumeric(txBaseICMSItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txBaseICMSItem)
                        oPedidoCompra.Itens(Linha).Baseicms = CDbl(txBaseICMSItem.Text)
                    Else
                        txBaseICMSItem.Text = oPedidoCompra.Itens(Linha).Baseicms
                    End If
                    If IsNumeric(txBaseIPIItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txBaseIPIItem)
                        oPedidoCompra.Itens(Linha).Baseipi = CDbl(txBaseIPIItem.Text)
                    Else
                        txBaseIPIItem.Text = oPedidoCompra.Itens(Linha).Baseipi
                    End If
                    If IsNumeric(txBasePISItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txBasePISItem)
                        oPedidoCompra.Itens(Linha).BasePis = CDbl(txBasePISItem.Text)
                    Else
                        txBasePISItem.Text = oPedidoCompra.Itens(Linha).BasePis
                    End If
                    If IsNumeric(txBaseCofinsItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txBaseCofinsItem)
                        oPedidoCompra.Itens(Linha).BaseCofins = CDbl(txBaseCofinsItem.Text)
                    Else
                        txBaseCofinsItem.Text = oPedidoCompra.Itens(Linha).BaseCofins
                    End If
                    If IsNumeric(txValUnitItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txValUnitItem)
                        oPedidoCompra.Itens(Linha).Valunit = CDbl(txValUnitItem.Text)
                        ' Grid column 5 receives the formatted text rather than the Double, so the
                        ' grid shows exactly what the box shows, for example "12,50".
                        grdItens.Rows(Linha).Cells(5).Value = txValUnitItem.Text
                    Else
                        txValUnitItem.Text = oPedidoCompra.Itens(Linha).Valunit
                    End If
                    If IsNumeric(txValorICMSItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txValorICMSItem)
                        oPedidoCompra.Itens(Linha).Valicms = CDbl(txValorICMSItem.Text)
                    Else
                        txValorICMSItem.Text = oPedidoCompra.Itens(Linha).Valicms
                    End If
                    If IsNumeric(txAliquotaIPIItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txAliquotaIPIItem)
                        oPedidoCompra.Itens(Linha).Percipi = CDbl(txAliquotaIPIItem.Text)
                    Else
                        txAliquotaIPIItem.Text = oPedidoCompra.Itens(Linha).Percipi
                    End If
                    If IsNumeric(txAliquotaPISItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txAliquotaPISItem)
                        oPedidoCompra.Itens(Linha).AliquotaPis = CDbl(txAliquotaPISItem.Text)
                    Else
                        txAliquotaPISItem.Text = oPedidoCompra.Itens(Linha).AliquotaPis
                    End If
                    If IsNumeric(txAliquotaCofinsItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txAliquotaCofinsItem)
                        oPedidoCompra.Itens(Linha).AliquotaCofins = CDbl(txAliquotaCofinsItem.Text)
                    Else
                        txAliquotaCofinsItem.Text = oPedidoCompra.Itens(Linha).AliquotaCofins
                    End If
                    If IsNumeric(txBaseICMSSItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txBaseICMSSItem)
                        oPedidoCompra.Itens(Linha).Baseicmssub = CDbl(txBaseICMSSItem.Text)
                    Else
                        txBaseICMSSItem.Text = oPedidoCompra.Itens(Linha).Baseicmssub
                    End If
                    If IsNumeric(txValorIPIItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txValorIPIItem)
                        oPedidoCompra.Itens(Linha).Valipi = CDbl(txValorIPIItem.Text)
                    Else
                        txValorIPIItem.Text = oPedidoCompra.Itens(Linha).Valipi
                    End If
                    If IsNumeric(txValorPISItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txValorPISItem)
                        oPedidoCompra.Itens(Linha).ValPis = CDbl(txValorPISItem.Text)
                    Else
                        txValorPISItem.Text = oPedidoCompra.Itens(Linha).ValPis
                    End If
                    If IsNumeric(txValorCofinsItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txValorCofinsItem)
                        oPedidoCompra.Itens(Linha).ValCofins = CDbl(txValorCofinsItem.Text)
                    Else
                        txValorCofinsItem.Text = oPedidoCompra.Itens(Linha).ValCofins
                    End If
                    If IsNumeric(txValDescPecit.Text.Trim) = True Then
                        sbFormataEntradaValor(txValDescPecit)
                        oPedidoCompra.Itens(Linha).Valdesc = CDbl(txValDescPecit.Text)
                        ' Column 7 mirrors the item discount; columns 8 and 10 below mirror the
                        ' item total and ICMS rate. All other item values change only in the
                        ' model.
                        grdItens.Rows(Linha).Cells(7).Value = txValDescPecit.Text
                    Else
                        txValDescPecit.Text = oPedidoCompra.Itens(Linha).Valdesc
                    End If
                    If IsNumeric(txValorICMSSItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txValorICMSSItem)
                        oPedidoCompra.Itens(Linha).Valsub = CDbl(txValorICMSSItem.Text)
                    Else
                        txValorICMSSItem.Text = oPedidoCompra.Itens(Linha).Valsub
                    End If
                    If IsNumeric(txValorTotalItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txValorTotalItem)
                        oPedidoCompra.Itens(Linha).ValTotal = CDbl(txValorTotalItem.Text)
                        grdItens.Rows(Linha).Cells(8).Value = txValorTotalItem.Text
                    Else
                        txValorTotalItem.Text = oPedidoCompra.Itens(Linha).ValTotal
                    End If
                    If IsNumeric(txAliquotaIcmsItem.Text.Trim) = True Then
                        sbFormataEntradaValor(txAliquotaIcmsItem)
                        oPedidoCompra.Itens(Linha).Percicms = CDbl(txAliquotaIcmsItem.Text)
                        grdItens.Rows(Linha).Cells(10).Value = txAliquotaIcmsItem.Text
                    Else
                        txAliquotaIcmsItem.Text = oPedidoCompra.Itens(Linha).Percicms
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao transferir valor do item", ex)
        End Try
    End Sub
    ''' <summary>
    ''' KeyPress filter for the value boxes. It changes the KeyPressEventArgs passed in, because
    ''' KeyPressEventArgs is a class and the returned object is the same instance. The caller's e
    ''' therefore carries the new KeyChar whether or not the return value is used.
    ''' </summary>
    Private Function fnTrataEntradaValor(ByVal p_e As KeyPressEventArgs, ByVal p_txt As TextBox) As KeyPressEventArgs
        Try
            Dim rKeyPressEventArgs As KeyPressEventArgs = p_e
            ' When the whole content is selected, typing replaces it: the box is cleared before
            ' the key is judged. Clearing first also lets a comma through on a box that already
            ' held one, because the comma check below sees the emptied text.
            If p_txt.SelectedText.Trim = p_txt.Text.Trim Then p_txt.Text = ""
            ' A dot is turned into a comma. Together with the single-comma rule below, the box can
            ' hold at most one separator, in the form that CDbl and Format parse in the
            ' comma-decimal culture the code is written for.
            If rKeyPressEventArgs.KeyChar = "." Then
                rKeyPressEventArgs.KeyChar = ","
            End If
            ' Only digits, control keys such as Backspace, and the comma survive. Any other key
            ' has its KeyChar blanked, so a letter typed into "12" leaves "12".
            If Not Char.IsNumber(rKeyPressEventArgs.KeyChar) And Not Char.IsControl(rKeyPressEventArgs.KeyChar) And rKeyPressEventArgs.KeyChar <> "," Then
                rKeyPressEventArgs.KeyChar = ""
            End If
            ' A second comma is rejected: with "12,5" in the box, pressing "." becomes "," and is
            ' then dropped because InStr finds the existing one.
            If rKeyPressEventArgs.KeyChar = "," Then
                If InStr(p_txt.Text, ",") > 0 Then
                    rKeyPressEventArgs.KeyChar = ""
                End If
            End If
            ' Returning the same object lets a handler write e = fnTrataEntradaValor(e, box) or
            ' ignore the result with the same effect.
            Return rKeyPressEventArgs
        Catch ex As Exception
            Throw New Exception("Erro no tratamento da entrada do valor", ex)
        End Try
    End Function
    ''' <summary>
    ''' Identity test (Is), not a name or text comparison, over the 13 note-total boxes. A new total
    ''' box must be added here as well, or sbFormataEntradaValor will treat it as an item field and
    ''' skip it when no item is selected.
    ''' </summary>
    Private Function fnEhCampoTotalNota(ByVal p_txt As TextBox) As Boolean
        Return p_txt Is txValorTotalNota OrElse p_txt Is txBaseIcmsTotal OrElse p_txt Is txValICMSTotal OrElse _
            p_txt Is txBaseICMSSTotal OrElse p_txt Is txValorICMSSTotal OrElse p_txt Is txBaseIPITotal OrElse _
            p_txt Is txValorIPITotal OrElse p_txt Is txValorPISTotal OrElse p_txt Is txValorCofinsTotal OrElse _
            p_txt Is txFrete OrElse p_txt Is txSeguro OrElse p_txt Is txDesconto OrElse p_txt Is txAcrescimo
    End Function
    ''' <summary>
    ''' Normalizes a box's text to two decimal places before the caller parses it. Callers in this
    ''' file invoke it only after IsNumeric succeeded, so the trimmed text is non-empty.
    ''' </summary>
    Private Sub sbFormataEntradaValor(ByVal p_txt As TextBox)
        Try
            ' This guard applies to the item fields only; the note totals are always formatted.
            ' With no item selected, an item field is left as typed and is only converted by the caller.
            If ItemSelecionado = -1 AndAlso Not fnEhCampoTotalNota(p_txt) Then Exit Sub
            ' A leading comma gets a zero so CDbl has an integer part: ",5" becomes "0,5".
            If p_txt.Text.Trim.Substring(0, 1) = "," Then
                p_txt.Text = "0" & p_txt.Text.Trim
            End If
            ' A trailing comma gets a zero: "12," becomes "12,0". The two checks chain, so a lone
            ' "," becomes "0," and then "0,0".
            If p_txt.Text.Trim.Substring(p_txt.Text.Trim.Length - 1, 1) = "," Then
                p_txt.Text = p_txt.Text.Trim & "0"
            End If
            ' Rounds and pads to two decimals with the current culture's separator: "0,5" becomes
            ' "0,50" and "3" becomes "3,00". The caller then reads this rounded text back with
            ' CDbl.
            p_txt.Text = Format(CDbl(p_txt.Text.Trim), "0.00")
        Catch ex As Exception
            Throw New Exception("Erro na formatação da entrada do valor", ex)
        End Try
    End Sub

#End Region

#End Region


End Class
