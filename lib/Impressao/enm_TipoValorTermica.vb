''' <summary>
''' O que uma entrada da impressão térmica imprime: texto, ou o QR Code do valor.
''' </summary>
Public Enum enm_TipoValorTermica
    Texto
    QrCode
End Enum
