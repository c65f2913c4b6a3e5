''' <summary>
''' The answer SEFAZ gave a note, as the document's electronic record keeps it (Sttrnfe): the cStat of the answer.
''' </summary>
Public Enum enm_RespostaSefaz
    Autorizada = 100
    Cancelada = 101
    Denegada = 110
End Enum
