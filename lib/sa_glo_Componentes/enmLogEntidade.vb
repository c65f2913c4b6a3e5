''' <summary>
''' Codes of the audit entries (table SATB_GLO_LOG_CODIGOS, seeded by the 015 updates) that negLogSistema records.
''' </summary>
Public Enum enmLogEntidade
    ProdutoSaidas = 7
End Enum
