''' <summary>
''' Queries movements and PDVs for one company and turns DataSet results into basMovimento and
''' basPdv lists through the two fnMontaRetorno methods.
''' </summary>
Public Interface IFaturamento
    Function fnConsultaMovimentos(ByVal p_intEmpresa As Integer, _
                               ByVal p_objFiltro As basFiltro) As List(Of basMovimento)

    Function fnConsultaTodosPdvs(ByVal p_intEmpresa As Integer) As List(Of basPdv)

    Function fnMontaRetornoMovimento(ByVal p_dtsEntrada As DataSet) As List(Of basMovimento)

    Function fnMontaRetornoPdv(ByVal p_dtsEntrada As DataSet) As List(Of basPdv)

End Interface
