''' <summary>
''' How a note is sent (tpEmis of the NF-e/NFC-e): 1 normal, 9 offline contingency of the NFC-e.
''' </summary>
Public Enum EnumModoEletronicoCertificado
    Normal = 1
    Contigencia = 9
End Enum
