''' <summary>
''' The purchase orders (TBPEC).
''' </summary>
Public Interface IPec
    ''' <summary>
    ''' Three overloads: by order number, or by date range, status list and supplier, which can also
    ''' be narrowed to a range of order numbers.
    ''' </summary>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intNumped As Integer) As clsPec()
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strStatus As String, ByVal p_strCodfor As String) As clsPec()
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strNumpedInicial As String, ByVal p_strNumpedFinal As String, ByVal p_strStatus As String, ByVal p_strCodfor As String) As clsPec()
    Function fnConsultaUltimo(ByVal p_intEmpresa As Integer) As clsPec
    ''' <summary>
    ''' In the SQL Server implementation, sbAlterar finds the row by company and order number, so
    ''' those identify the record being updated.
    ''' </summary>
    Sub sbInserir(ByVal p_objPec As clsPec)
    Sub sbAlterar(ByVal p_objPec As clsPec)
End Interface
