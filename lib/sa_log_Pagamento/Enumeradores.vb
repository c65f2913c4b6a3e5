''' <summary>Whether a parcel of a card or cheque document (TBDOCCF.SITPARCELA) is still to be paid.</summary>
Public Enum eSitPagamento
    Aberta = 0
    Paga = 1
End Enum

''' <summary>The state of a card or cheque document (TBDOCCF.STATUS).</summary>
Public Enum eDocumentoStatus
    Aberto = 0
    Fechado = 1
End Enum

''' <summary>Whether the document was converted into a receivable (TBDOCCF.STATUSCNV).</summary>
Public Enum eDocStatusConv
    NaoConvertido = 0
    Convertido = 1
End Enum

''' <summary>The state of the note the document comes from (TBDOCCF.STATUSDOC).</summary>
Public Enum eDocStatus
    Emitido = 1
    Cancelado = 2
End Enum

''' <summary>Whether the document is marked in a selection (TBDOCCF.STATUSSEL).</summary>
Public Enum eSelecao
    NaoSelecionado = 0
    Selecionado = 1
End Enum

''' <summary>The kind of receivable a document stands for (TBDOCCF.TPDUP).</summary>
Public Enum eDuplicata
    Receber = 1
    Pagar = 2
    ReceberCartao = 3
End Enum
