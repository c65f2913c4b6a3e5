''' <summary>
''' Declares read and write operations for basTBDOCCF records, and each query returns a List.
''' fnConsulta01 has three overloads: one takes p_intNumpdv and its cupom keys, one takes only
''' p_intSeq, and one takes p_intTpdup and its dup keys. The two six-parameter overloads differ only
''' in the types of their last three parameters. Dispose is not IDisposable.
''' </summary>
Interface ITBDOCCF
    Function fnConsultaTodos() As List(Of basTBDOCCF)
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basTBDOCCF)
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basTBDOCCF)
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basTBDOCCF)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intNumpdv As Integer, ByVal p_strDataabert As String, ByVal p_intNumcupom As Integer, ByVal p_intNumparcela As Integer, ByVal p_intSeqtrans As Integer) As List(Of basTBDOCCF)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basTBDOCCF)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpdup As Integer, ByVal p_strTpcodigo As String, ByVal p_intCodigo As Integer, ByVal p_strNumdup As String, ByVal p_strDtemiss As String) As List(Of basTBDOCCF)
    Sub sbAlterar(ByVal p_TBDOCCF As basTBDOCCF)
    Sub sbInserir(ByVal p_TBDOCCF As basTBDOCCF)
    Sub Dispose()
End Interface
