''' <summary>
''' Whether a slip kept for a note (SATBPDV_IMPRESSOES.STATUS) still waits to be printed.
''' </summary>
Public Enum enm_StatusNFCEImpressao
    AguadarImpressao = 0
    Impresso = 1
End Enum
