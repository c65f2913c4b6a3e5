Public Interface IMovimentacaoCaixa


    Function fnConsultaMovimentacaoCaixa(ByVal p_objFiltroCaixa As basFiltroCaixa) As List(Of basMovimentacaoCaixa)

    Function fnMontaRetornoMovimentacaoCaixa(ByVal p_dtsEntrada As DataSet) As List(Of basMovimentacaoCaixa)

    ''' <summary>
    ''' The sangria, troco and net-cash queries return one Double total each. The other queries return
    ''' rows.
    ''' </summary>
    Function fnConsultaSangria(ByVal p_objFiltroCaixa As basFiltroCaixa) As Double

    Function fnConsultaOutrosTotalizadores(ByVal p_objFiltro As basFiltroCaixa) As List(Of basMovimentacaoCaixa)

    Function fnConsultaConsultaTroco(ByVal p_objFiltro As basFiltroCaixa) As Double

    Function fnConsultaDinherioLiquido(ByVal p_objFiltro As basFiltroCaixa) As Double

End Interface
