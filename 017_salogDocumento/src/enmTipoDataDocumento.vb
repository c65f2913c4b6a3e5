''' <summary>
''' Numbers the kinds of document date, starting with SemData at zero.
''' </summary>
Public Enum enmTipoDataDocumento
    SemData = 0
    EntradaSaida = 1
    Emissao = 2
    Atualizacao = 3
End Enum
