''' <summary>
''' The status codes of a document (TBDOC.STATUS, stored as text): typed, posted, cancelled, generated for printing,
''' printed, printed as a coupon.
''' </summary>
Public Enum enuDocumento
    Digitado = 0
    Atualizado = 1
    Cancelado = 2
    GeradoParaImpressao = 3
    Impresso = 4
    ImpressoCupom = 5
End Enum
