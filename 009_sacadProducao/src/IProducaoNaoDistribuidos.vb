''' <summary>
''' Contract for basProducaoNaoDistribuidos records, keyed by company and lot and optionally by a
''' peripheral id or a material code. Deletion has two overloads: one by company and lot alone, and
''' one narrowed to a single peripheral within that lot.
''' </summary>
Friend Interface IProducaoNaoDistribuidos
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, ByVal p_intIdperiferico As Integer) As List(Of basProducaoNaoDistribuidos)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer) As List(Of basProducaoNaoDistribuidos)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodmat As String) As List(Of basProducaoNaoDistribuidos)
    Sub sbAlterar(ByVal p_ProducaoNaoDistribuidos As basProducaoNaoDistribuidos)
    Sub sbInserir(ByVal p_ProducaoNaoDistribuidos As basProducaoNaoDistribuidos)

    Sub sbDeletar(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer)
    Sub sbDeletar(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, ByVal p_intIdperiferico As Integer)

End Interface
