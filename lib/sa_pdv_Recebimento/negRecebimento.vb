Imports Configuracao
Imports sa_glo_FuncoesGlobais

''' <summary>
''' The payment of a note at the point of sale: opens the payment screen and writes the payments to the till
''' (SATBPDV_CAIXA), under a cash (ID) of their own that the note keeps, as debit movements of the transaction code
''' the sale gives.
''' </summary>
Public Class negRecebimento

    ''' <summary>The steps of a card (TEF) transaction the sale ends.</summary>
    Public Enum TransacaoTEF
        VendaComprovante
        Cancelar
    End Enum

    Private intCodigoTransacao As Integer

    Public Sub New(ByVal p_intCodigoTransacao As Integer)
        intCodigoTransacao = p_intCodigoTransacao
    End Sub

    ''' <summary>The payment screen of a note of p_dblValor; change is given back only when p_blnPermiteTroco.</summary>
    Public Function fnTelaPagamento(ByVal p_intNumeroPdv As Integer, ByVal p_intIdNFCE As Integer, ByVal p_dblValor As Double,
                                    ByVal p_blnPermiteTroco As Boolean, ByVal p_intCodigoTransacao As Integer) As frmRecebimento
        Try
            intCodigoTransacao = p_intCodigoTransacao
            Return New frmRecebimento(Me, p_intNumeroPdv, p_intIdNFCE, p_dblValor, p_blnPermiteTroco)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes the payments (kind, description and value each) of the note p_intIdNFCE: one debit movement ("D") each,
    ''' in the till's current shift, numbered from 1, in a new cash of the terminal (the next ID, as supplies and
    ''' withdrawals take theirs), whose ID comes back in IdCaixa; a payment no card terminal answered has the NSU "0",
    ''' as the sale reads a card without one. They must cover p_dblValor; what exceeds it is change, which only cash can
    ''' give (never more than the cash paid) and only when p_blnPermiteTroco.
    ''' </summary>
    Public Function fnReceber(ByVal p_intNumeroPdv As Integer, ByVal p_intIdNFCE As Integer, ByVal p_dblValor As Double,
                              ByVal p_blnPermiteTroco As Boolean, ByVal p_objPagamentos As List(Of basCaixa)) As clsRecebimentoRetorno
        Try
            Dim dblPago As Double = Globais.fnArredondar(p_objPagamentos.Sum(Function(Pagamento) Pagamento.Valortransacao), 2)
            Dim dblDinheiro As Double = p_objPagamentos.FindAll(Function(Pagamento) Pagamento.Tipotransacao = CStr(basCaixa.enmTipoTransacao.rcvMoneyDinheiro)).Sum(Function(Pagamento) Pagamento.Valortransacao)
            Dim dblTroco As Double = Globais.fnArredondar(dblPago - p_dblValor, 2)

            If dblTroco < 0 Then
                Throw New Exception("Pagamento menor que o valor da nota.")
            ElseIf dblTroco > 0 AndAlso (Not p_blnPermiteTroco OrElse dblTroco > dblDinheiro) Then
                Throw New Exception("Troco só pode ser dado em dinheiro.")
            End If

            Dim intTurno As Integer = New sa_pdv_PDV.negPDV(Config.Empresa, Config.Usuario).fnConsulta01(Config.Empresa, p_intNumeroPdv).First.Turno
            Dim objRetorno As New clsRecebimentoRetorno With {.Troco = dblTroco}
            Using objCaixa As New negCAIXA(Config.Empresa, Config.Usuario)
                For Each objPagamento As basCaixa In p_objPagamentos
                    objPagamento.Empresa = Config.Empresa
                    objPagamento.Id = objRetorno.IdCaixa
                    objPagamento.Numeropdv = p_intNumeroPdv
                    objPagamento.Sequencial = objRetorno.Transacoes.Count + 1
                    objPagamento.Turno = intTurno
                    objPagamento.Codigotransacao = intCodigoTransacao
                    objPagamento.Operacao = "D"
                    objPagamento.Data = Globais.fnConverterData(Now)
                    objPagamento.Hora = Globais.fnConverterHora(Now)
                    objPagamento.Statuscalces = "PENDENTE"
                    objPagamento.Statusvertis = "PENDENTE"
                    If objPagamento.Nsu.Trim = "" Then objPagamento.Nsu = "0"
                    objCaixa.fnPersistir(objPagamento)
                    objRetorno.IdCaixa = objPagamento.Id
                    objRetorno.Transacoes.Add(objPagamento)
                Next
            End Using
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Ends the card (TEF) transactions of the note and gives back their receipts to print. No card terminal is joined to
    ''' this point of sale (the payment screen takes no card transaction through one), so there is none to end: Nothing.
    ''' </summary>
    Public Function fnFinalizaTef(ByVal p_enmTransacao As TransacaoTEF, ByVal p_intIdNFCE As Integer, ByVal p_strData As String) As List(Of basNFCEImpressoes)
        Return Nothing
    End Function

End Class
