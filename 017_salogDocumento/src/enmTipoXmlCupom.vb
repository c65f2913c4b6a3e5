''' <summary>
''' Tipos de documento XML para o cupom fiscal
''' </summary>
Public Enum enmTipoXmlCupom
    ''' <summary>
    ''' Zero is the value of an unassigned variable of this type, so it means no XML type.
    ''' </summary>
    Nenhum = 0
    ''' <summary>
    ''' XML gerado exclusivamente para o cupom fiscal
    ''' </summary>
    Cupom = 1
    ''' <summary>
    ''' XML gerado conforme retorno de troco (Impressora Urano)
    ''' </summary>
    Troco = 3
    ''' <summary>
    ''' XML gerado conforme pagamento em dinheiro (caso exista)
    ''' </summary>
    Dinheiro = 5
    ''' <summary>
    ''' XML gerado conforme recebimento de cheque a vista
    ''' </summary>
    ChequeAvista = 6
    ''' <summary>
    ''' XML gerado conforme recebimento de cheque pre-datado
    ''' </summary>
    ChequePreDatado = 7
    ''' <summary>
    ''' XML gerado conforme recebimento em cartão
    ''' </summary>
    Cartao = 8
    ''' <summary>
    ''' XML gerado conforme recebimento em ticket
    ''' </summary>
    Ticket = 9
    ''' <summary>
    ''' XML gerado conforme recebimento de troca
    ''' </summary>
    Troca = 13
    ''' <summary>
    ''' Values are explicit and have gaps, so give new members new numbers and never renumber,
    ''' because integer casts map to these.
    ''' </summary>
    Covenio = 14
    ''' <summary>
    ''' XML gerado conforme recebimento de adiantamento
    ''' </summary>
    Adiantamento = 22
    ''' <summary>
    ''' XML gerado conforme troco de adiantamento
    ''' </summary>
    AdiantamentoTroco = 23
    ''' <summary>
    ''' XML gerado conforme guerando troco com cédulas
    ''' </summary>
    TrocosDiversos = 24
    ''' <summary>
    ''' XML gerado conforme recebimento de cheque próximo
    ''' </summary>
    ChequeProximo = 28
    Boleto = 32

    TransferenciaBancaria = 34

    DepositoBancario = 35

    Pix = 36

    ''' <summary>
    ''' XML do cashback
    ''' </summary>
    Cashback = 37

    ''' <summary>
    ''' This value is set apart at 99, outside the 1 to 37 range of the payment types above.
    ''' </summary>
    ParceladoPedido = 99

    ' The payment kinds of the point of sale (019 negNFCE.fnCriaTBCRE), numbered after the ones above.
    ChequePresente = 38
    ChequeAPrazo = 39
    CartaoCredito = 40
    RecebimentoDinheiro = 41
    OutroCredito = 42
    PrevisaoPagamento = 43
    CondicionalVenda = 44
    CondicionalCompra = 45
End Enum
