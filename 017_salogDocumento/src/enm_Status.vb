''' <summary>
''' The status a hand-entered document takes when it is billed (posted to stock): the text "1" in TBDOC.STATUS, as a
''' posted document (enuDocumento.Atualizado).
''' </summary>
Public Enum enm_Status
    Faturado = 1
End Enum
