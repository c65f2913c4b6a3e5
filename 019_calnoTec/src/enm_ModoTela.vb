''' <summary>
''' Screen modes, from code entry through quantity, price, capture, payment and emission.
''' </summary>
Public Enum enm_ModoTela
    Codigo
    Quantidade
    Preco
    Espera
    PedidoCapturado
    PagamentoRealizado
    EmissaoConcluida
End Enum
