''' <summary>
''' NFCE statuses; Olive is 7, so RecebimentosDiversos becomes 8.
''' </summary>
Public Enum enm_StatusNFCE
    Aberto
    Documento
    Envio
    Ok
    Cancelado
    Erro
    Contingencia
    Devolução = 9
    Olive = 7
    RecebimentosDiversos
    PagamentoPendente = 10
    PagamentoConfirmado
    CancelamentoPendente
End Enum
