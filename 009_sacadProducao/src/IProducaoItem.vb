''' <summary>
''' Contract for reading and writing production item records: list a lot's items for a company,
''' optionally narrowed to one item, and alter or insert a record.
''' </summary>
Friend Interface IProducaoItem
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, ByVal p_intIditem As Integer) As List(Of basProducaoItem)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer) As List(Of basProducaoItem)
    Sub sbAlterar(ByVal p_ProducaoItem As basProducaoItem)
    Sub sbInserir(ByVal p_ProducaoItem As basProducaoItem)

End Interface
