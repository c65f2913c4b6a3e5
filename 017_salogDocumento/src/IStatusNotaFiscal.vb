''' <summary>
''' Declares read and write operations for basStatusNotaFiscal records, and every query returns a
''' List. Some overloads add an Integer limit, and others narrow the search by p_intEmpresa plus
''' keys such as p_intTpmov or p_strStatus. sbAlterar and sbInserir each take one record. Dispose is
''' a plain member, not IDisposable, so callers must call it directly.
''' </summary>
Interface IStatusNotaFiscal
    Function fnConsultaTodos() As List(Of basStatusNotaFiscal)
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basStatusNotaFiscal)
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basStatusNotaFiscal)
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basStatusNotaFiscal)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpmov As Integer) As List(Of basStatusNotaFiscal)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpmov As Integer, ByVal p_strNumnf As String, ByVal p_strSerienf As String, ByVal p_intNumdoc As Integer, ByVal p_strStatus As String) As List(Of basStatusNotaFiscal)
    Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_intNumDoc As Long) As List(Of basStatusNotaFiscal)
    Sub sbAlterar(ByVal p_StatusNotaFiscal As basStatusNotaFiscal)
    Sub sbInserir(ByVal p_StatusNotaFiscal As basStatusNotaFiscal)
    Sub Dispose()
End Interface
