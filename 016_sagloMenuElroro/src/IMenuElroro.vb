''' <summary>
''' Same lookup, update and insert contract for basMenuElroro records, without limits or Dispose.
''' </summary>
Interface IMenuElroro

    Function fnConsulta01(p_intEmpresa As Int32) As List(Of basMenuElroro)
    Function fnConsulta01() As List(Of basMenuElroro)

    Sub sbAlterar(p_MenuElroro As basMenuElroro)
    Sub sbInserir(p_MenuElroro As basMenuElroro)

End Interface
