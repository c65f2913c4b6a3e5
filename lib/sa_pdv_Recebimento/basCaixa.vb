''' <summary>
''' A cash movement of a point-of-sale terminal (SATBPDV_CAIXA).
''' </summary>
Public Class basCaixa
    Inherits absCaixa

    ''' <summary>
    ''' The kinds of movement kept in TIPOTRANSACAO: 5 is cash (the only kind a withdrawal may take in part), 3 the
    ''' change given back.
    ''' </summary>
    Public Enum enmTipoTransacao
        rcvMoneyCheque = 1
        rcvMoneyChequePresente = 2
        Troco = 3
        rcvMoneyCartaoCredito = 4
        rcvMoneyDinheiro = 5
        rcvMoneyCartaoDebito = 6
        rcvMoneyChequeTerceiro = 7
        rcvMoneyChequeAPrazo = 8
        rcvMoneyBoleto = 9
        rcvMoneyOutroCredito = 10
        rcvMoneyRecebimento = 11
        rcvMoneyDebito = 12
        rcvMoneySangria = 13
        rcvMoneyPagamento = 14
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
