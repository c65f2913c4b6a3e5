''' <summary>
''' The answer SEFAZ gave a note, as the document's electronic record keeps it (Sttrnfe), in the codes the protocol
''' queries of 001 and 019 read: 12 authorised, 15 cancelled.
''' </summary>
Public Enum enm_RespostaSefaz
    Autorizada = 12
    Cancelada = 15
    Denegada = 110
End Enum
