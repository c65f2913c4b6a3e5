''' <summary>
''' The items of the purchase orders (TBPECIT).
''' </summary>
Public Interface IPecIt
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intNumped As Integer) As clsPecIt()
    Sub sbInserir(ByVal p_objPecIt As clsPecIt)
    Sub sbAlterar(ByVal p_objPecIt As clsPecIt)
End Interface
