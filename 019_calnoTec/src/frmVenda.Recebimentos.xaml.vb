' Runs the payment and order-selection stages of the sale screen. sbCarregarRecebimento decides
' whether a customer document must be captured before sbAbrirRecebimentos opens the payment
' control. That control and the order screen are shown by hiding whatever occupies row 0, column 0
' of grdDivisoriaCentral and adding the new control to that cell. sbCancelarRecebimento,
' sbConfirmaRecebimento and sbFecharPedido remove the control and make those cells visible again.
' They share objNota, enmModoTela and objNegRecebimento, so the payment control must be opened
' before it is cancelled or confirmed.
#Region "Imports"
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Interop
Imports Configuracao
Imports sa_cad_Cliente
Imports sa_cad_Produto
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_pdv_Recebimento
#End Region

Partial Public Class frmVenda
    Inherits UserControl


#Region "Atributos privados"
    ''' <summary>
    ''' Payment control currently placed in the grid. It is set by sbAbrirRecebimentos and reset to
    ''' Nothing when payment is cancelled or confirmed.
    ''' </summary>
    Private WithEvents objTelaRecebimento As sa_pdv_Recebimento.frmRecebimento
    Private objTotalTroco As uscTotalTroco
    Private objTarjaRecebimentoLinha As uscTarjaVazia
    ''' <summary>
    ''' Payment stripes added to stkItens. On cancel each one is removed and the list is replaced by
    ''' an empty one, so it must not be Nothing at that point.
    ''' </summary>
    Private objTarjaRecebimentos As List(Of uscTarjaPagamento)
    ''' <summary>
    ''' When the note status is RecebimentosDiversos and this list is set, the CodigoTransacao of
    ''' its first entry chooses the transaction code for the payment screen.
    ''' </summary>
    Private objRecebimentosDiversos As List(Of sa_pdv_Recebimento.basRecebimentosDiversos)

#End Region

#Region "Rotinas privadas"
#Region "Recebimentos"

    ''' <summary>
    ''' Rotina que define o fluxo de recebimento
    ''' </summary>
    Private Sub sbCarregarRecebimento()
        Try
            Dim objNegcliente As New negCliente(Config.Empresa, Config.Usuario)
            Dim objCliente As New basCliente()

            ' A total of zero or less opens nothing and shows no message.
            If Not objNota.Valortotal > 0 Then

                Exit Sub

            End If

            ' A customer is demanded only when three things hold: the total reaches the threshold,
            ' the threshold is positive, and the note still carries the walk-in customer code. For
            ' example, with a threshold of 200 and a walk-in sale of 250, the user is prompted. A
            ' threshold of 0 disables the requirement.
            If objNota.Valortotal >= CDbl(Config.IN_ExigeClienteValorNFCE) Then

                If CDbl(Config.IN_ExigeClienteValorNFCE) > 0 Then

                    If objNota.Cliente = CDbl(Config.IN_ClienteAvulsoNFCE) Then

                        MostraMsg.sbMsgOk("Valor superior à " & Globais.fnFormataValorMonetario(CDbl(Config.IN_ExigeClienteValorNFCE), 2, False, False) & " reais. Por favor, informe o Cliente.", "NFCE", ImagemMsg.Informacao)

                        Dim obj As New frmInformaCPFCNPJ(Config.Empresa, Config.Usuario)
                        obj.ShowDialog()

                        If (obj.DialogResult = System.Windows.Forms.DialogResult.OK) Then

                            ' Only the document is filled in, so the note receives whatever
                            ' Codcliente a new basCliente holds together with the typed CPF/CNPJ.
                            objCliente = New basCliente() With {.Cgccpf = obj.CPFCNPJ}

                        Else

                            ' If the dialog is cancelled, the error below is shown and the payment
                            ' screen is not opened.
                            objCliente = Nothing

                        End If

                        If objCliente IsNot Nothing Then

                            objNota.Cliente = objCliente.Codcliente
                            objNota.CPFCNPJ = objCliente.Cgccpf

                            lblCliente.Content = Globais.fnFormataCPFouCNPJ(objCliente.Cgccpf)

                            sbAbrirRecebimentos()
                        Else
                            MostraMsg.sbMsgErro("Cliente deve, obrigatoriamente, ser informado.", "NFCE", Config.Usuario)
                        End If

                    Else
                        sbAbrirRecebimentos()
                    End If

                Else
                    sbAbrirRecebimentos()
                End If

            Else
                sbAbrirRecebimentos()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao carregar recebimentos.", ex)
        End Try
    End Sub

    Private Sub sbAbrirRecebimentos()
        Try
            ' Assigning Nothing to an Integer gives 0. Every branch below replaces it.
            Dim intCodTransRec As Integer = Nothing

            ' This is an ordinal comparison of the enum, so the mode only moves to Espera from
            ' modes whose value is lower.
            If enmModoTela < enm_ModoTela.Espera Then
                sbMudaModoTela(enm_ModoTela.Espera, True)
            End If

            If objNota.Status = enm_StatusNFCE.RecebimentosDiversos Then
                If objRecebimentosDiversos IsNot Nothing Then
                    ' An empty, non-null list makes First throw, which reaches the caller wrapped
                    ' as an opening error.
                    intCodTransRec = objRecebimentosDiversos.First.CodigoTransacao
                Else
                    intCodTransRec = 1
                End If
            Else
                intCodTransRec = 1
            End If

            ' A fresh business object is kept in objNegRecebimento. sbCancelarRecebimento later
            ' uses it to finalize TEF transactions.
            objNegRecebimento = New sa_pdv_Recebimento.negRecebimento(intCodTransRec)

            objTelaRecebimento = objNegRecebimento.fnTelaPagamento(objNegPdv.PdvSelecionado.Numeropdv, objNota.Id, objNota.Valortotal, True, intCodTransRec)
            objTelaRecebimento.Margin = New Thickness(2)
            objTelaRecebimento.SetValue(Grid.ColumnProperty, 0)

            ' The loop runs before the payment control is added, so only the earlier occupants of
            ' the cell are hidden. The new control has no row set, so it lands in row 0, the cell
            ' emptied here.
            For Each objUscC In grdDivisoriaCentral.Children
                If objUscC.GetValue(Grid.ColumnProperty) = 0 And objUscC.GetValue(Grid.RowProperty) = 0 Then
                    objUscC.Visibility = Visibility.Hidden
                End If
            Next

            stkItens.Children.Add(objTarjaRecebimentoLinha)
            grdDivisoriaCentral.Children.Add(objTelaRecebimento)
        Catch ex As Exception
            Throw New Exception("Erro ao abrir recebimentos.", ex)
        End Try
    End Sub

    Private Sub sbCancelarRecebimento()
        Try
            ' The payment control is removed before the loop so that only the previously hidden
            ' controls are made visible again.
            grdDivisoriaCentral.Children.Remove(objTelaRecebimento)

            For Each objUscC In grdDivisoriaCentral.Children
                If objUscC.GetValue(Grid.ColumnProperty) = 0 And objUscC.GetValue(Grid.RowProperty) = 0 Then
                    objUscC.Visibility = Visibility.Visible
                End If
            Next

            objTelaRecebimento = Nothing
            ' Pending TEF transactions are finalized as cancelled. Any that are returned get their
            ' receipts printed.
            Dim objTransacoes = objNegRecebimento.fnFinalizaTef(sa_pdv_Recebimento.negRecebimento.TransacaoTEF.Cancelar, objNota.Id, Globais.fnConverterData(Now))
            If objTransacoes IsNot Nothing Then
                objNegocio.sbImprimeComprovantes(objTransacoes, objNegPdv.PdvSelecionado.Numeropdv, StrCaminhoLogo, False, objNota)
            End If

            ' Cash records already written for this note are deleted by company, cash id and PDV,
            ' and the in-memory list is cleared to match.
            If objNota.Transacoes.Count > 0 Then
                Dim objCaixa As New negCAIXA(Config.Empresa, Config.Usuario)
                objCaixa.sbDeletar(objNota.Empresa, objNota.Id_caixa, objNota.Numeropdv)
                objNota.Transacoes.Clear()
            End If

            ' A captured order also cancels the note itself. The same mode check then chooses the
            ' second argument passed to sbMudaModoTela.
            If enmModoTela = enm_ModoTela.PedidoCapturado Then
                sbCancelarNota(False)
            End If


            For Each objTarj As uscTarjaPagamento In objTarjaRecebimentos
                stkItens.Children.Remove(objTarj)
            Next

            stkItens.Children.Remove(objTarjaRecebimentoLinha)

            objTarjaRecebimentos = New List(Of uscTarjaPagamento)

            If enmModoTela = enm_ModoTela.PedidoCapturado Then
                sbMudaModoTela(enm_ModoTela.Codigo, False)
            Else
                sbMudaModoTela(enm_ModoTela.Codigo, True)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir recebimentos.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when payment succeeds. It records change, persists the note, restores the grid and
    ''' shows the paid and change totals.
    ''' </summary>
    Private Sub sbConfirmaRecebimento(p_objRecebimento As clsRecebimentoRetorno)
        Try
            sbMarcaRecebimento(p_objRecebimento)

            Dim objCaixa As New negCAIXA(Config.Empresa, Config.Usuario)
            ' The change entry's Sequencial is the last transaction's plus one, for example 3 to
            ' 4. Transacoes must therefore already hold at least one entry, or Last throws.
            If p_objRecebimento.Troco > 0 Then
                objNota.Transacoes.Add(New basCaixa() With {.Empresa = objNota.Empresa, .Numeropdv = objNota.Numeropdv, .Turno = objNota.Turno, .Sequencial = objNota.Transacoes.Last.Sequencial + 1, .Data = Globais.fnConverterData(Now), .Hora = Globais.fnConverterHora(Now), .Id = objNota.Id_caixa, .Tipotransacao = enmTipoTransacao.Troco, .Valortransacao = Globais.fnArredondar(p_objRecebimento.Troco), .Descricao = "TROCO", .Operacao = "C", .Codigotransacao = 0})
                objCaixa.fnPersistir(objNota.Transacoes.Last)
            End If

            ' Persisting returns the note id, which is stored back into the note.
            objNota.Id = objNegocio.fnPersistir(objNota)
            objCaixa = Nothing

            grdDivisoriaCentral.Children.Remove(objTelaRecebimento)

            For Each objUscC In grdDivisoriaCentral.Children
                If objUscC.GetValue(Grid.ColumnProperty) = 0 And objUscC.GetValue(Grid.RowProperty) = 0 Then
                    objUscC.Visibility = Visibility.Visible
                End If
            Next

            txtDescricao.Visibility = Visibility.Hidden

            ' The amount paid is the total plus change. For example, a total of 47.50 with 2.50
            ' change shows 50.00 paid.
            objTotalTroco = New uscTotalTroco(objNota.Valortotal + p_objRecebimento.Troco, p_objRecebimento.Troco)
            grdDescricao.Children.Add(objTotalTroco)

            stkItens.Children.Add(New uscTarjaVazia())
            stkItens.Children.Add(New uscTarjaPagamento("Total pago: ", objNota.Valortotal + p_objRecebimento.Troco))
            ' The change stripe appears only when there is change to give. The amount-paid stripe
            ' is always added.
            If p_objRecebimento.Troco > 0 Then
                stkItens.Children.Add(New uscTarjaPagamento("Troco: ", p_objRecebimento.Troco))
            End If

            objTelaRecebimento = Nothing

            sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)

        Catch ex As Exception
            Throw New Exception("Erro ao abrir recebimentos.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parks the current note as awaiting payment. This happens only if the note is saved, the
    ''' screen is in Codigo mode and the total is positive. The note is then replaced by an empty
    ''' one and the screen is cleared.
    ''' </summary>
    Private Sub sbPagamentoPendente()
        Try
            If objNota IsNot Nothing Then
                If objNota.Id <> 0 AndAlso enmModoTela = enm_ModoTela.Codigo AndAlso objNota.Valortotal > 0 Then
                    objNota.Status = enm_StatusNFCE.PagamentoPendente
                    objNegocio.fnPersistir(objNota)
                    objNota = New basNFCEExtendida()
                    sbLimparTela()

                    MostraMsg.sbMsgOk("NFCE aguardano pagamento.", "NFCE")
                End If
            End If
        Catch ex As Exception
            ' Rethrows the exception unchanged, unlike the other routines, which wrap it.
            Throw
        End Try
    End Sub

#End Region
#Region "Pedidos"
    Private Sub sbCarregarPedido()
        Try
            Dim blnCarregarPedido As Boolean = False

            If objNota IsNot Nothing Then
                If objNota.Id <> 0 Then
                    ' An already saved note is cancelled only after the user confirms. Answering
                    ' No leaves everything as it was and opens no order screen.
                    If MostraMsg.sbMsgSimNao("Atençao o NFCE atual será cancelado, deseja realmente selecionar um novo pedido?", "NFCE", 1) = MsgBoxResult.Yes Then
                        sbCancelarNota(False)
                        blnCarregarPedido = True
                    End If
                Else
                    blnCarregarPedido = True
                End If
            Else
                blnCarregarPedido = True
            End If

            If blnCarregarPedido Then
                sbMudaModoTela(enm_ModoTela.Espera, True)

                ' The order screen is placed with the same hide-and-add pattern as the payment
                ' control.
                objTelaPedido = New frmPedido(Config.Empresa, Config.Usuario, True)
                objTelaPedido.Margin = New Thickness(2)
                objTelaPedido.SetValue(Grid.ColumnProperty, 0)

                For Each objUscC In grdDivisoriaCentral.Children
                    If objUscC.GetValue(Grid.ColumnProperty) = 0 And objUscC.GetValue(Grid.RowProperty) = 0 Then
                        objUscC.Visibility = Visibility.Hidden
                    End If
                Next

                grdDivisoriaCentral.Children.Add(objTelaPedido)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao abrir recebimentos.", ex)
        End Try
    End Sub

    Private Sub sbFecharPedido()
        Try
            grdDivisoriaCentral.Children.Remove(objTelaPedido)

            For Each objUscC In grdDivisoriaCentral.Children
                If objUscC.GetValue(Grid.ColumnProperty) = 0 And objUscC.GetValue(Grid.RowProperty) = 0 Then
                    objUscC.Visibility = Visibility.Visible
                End If
            Next

            ' Once removed from the grid the reference is dropped, and the screen returns to
            ' Codigo mode.
            objTelaPedido = Nothing
            sbMudaModoTela(enm_ModoTela.Codigo, False)

        Catch ex As Exception
            Throw New Exception("Erro ao abrir recebimentos.", ex)
        End Try
    End Sub
#End Region
#End Region

End Class
