''' <summary>
''' Declares queries, writes and deletes for basMaterialLote records. Each query and delete takes
''' p_intEmpresa first, and callers must call Dispose explicitly.
''' </summary>
Friend Interface IMaterialLote

    Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String, p_strNumlote As String, p_strSerie As String) As List(Of basMaterialLote)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String, p_strSerie As String) As List(Of basMaterialLote)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String) As List(Of basMaterialLote)
    ''' <summary>
    ''' An Integer second argument picks this p_intID overload, and a String picks the p_strCoditem
    ''' one.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intID As Integer) As List(Of basMaterialLote)

    Sub sbAlterar(p_MaterialLote As basMaterialLote)
    Sub sbInserir(p_MaterialLote As basMaterialLote)
    Sub sbDelete(p_intEmpresa As Integer, p_strCoditem As String, p_strSerie As String)
    Sub sbDelete(p_intEmpresa As Integer, p_intId As Integer)
    Sub Dispose()

End Interface
