''' <summary>
''' A cash movement of a point-of-sale terminal (SATBPDV_CAIXA).
''' </summary>
Public Class basCaixa
    Inherits absCaixa

    ''' <summary>
    ''' The kinds of movement kept in TIPOTRANSACAO, numbered as 019's totals and 001's payments of the note read them: 5
    ''' is cash (the only kind a withdrawal may take in part), 3 the change given back (deducted from the cash as a
    ''' payment), 6 a cheque, 7 a post-dated one, 8 a card (credit or debit, told apart by its TIPOFINANCIAMENTO).
    ''' </summary>
    Public Enum enmTipoTransacao
        rcvMoneyCheque = 6
        rcvMoneyChequePresente = 6
        Troco = 3
        rcvMoneyCartaoCredito = 8
        rcvMoneyDinheiro = 5
        rcvMoneyCartaoDebito = 8
        rcvMoneyChequeTerceiro = 6
        rcvMoneyChequeAPrazo = 7
        rcvMoneyBoleto = 9
        rcvMoneyOutroCredito = 10
        rcvMoneyRecebimento = 11
        rcvMoneyDebito = 12
        rcvMoneySangria = 13
        rcvMoneyPagamento = Troco
        rcvMoneyRecebimentoDinheiro = 15
        rcvMoneyPrevisaoPagamento = 16
        rcvMoneyCondicionalVenda = 17
        rcvMoneyCondicionalCompra = 18
    End Enum

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>A copy of the movement.</summary>
    Public ReadOnly Property Clone As basCaixa
        Get
            Return New basCaixa(fnToXml())
        End Get
    End Property

End Class
