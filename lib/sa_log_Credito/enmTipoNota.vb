''' <summary>
''' The kind of order a credit (TBCRE.TIPOPED) comes from: 2 is a return (017 frmDevolucao), 3 the NFC-e of the point of sale.
''' </summary>
Public Enum enmTipoNota
    notaFiscal = 1
    devolucao = 2
    cupomFiscal = 3
End Enum
