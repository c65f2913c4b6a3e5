''' <summary>
''' Declares queries and writes for basXmlNFE records, and each query returns a List. All three
''' fnConsulta01 overloads start with p_intEmpresa and differ in what follows it: String then
''' Integer, Integer then String, or Integer alone. Dispose must be called directly.
''' </summary>
Interface IXmlNFE
    Function fnConsultaTodos() As List(Of basXmlNFE)
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basXmlNFE)
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basXmlNFE)
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basXmlNFE)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strChvnfe As String, ByVal p_intNumped As Integer) As List(Of basXmlNFE)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer, ByVal p_strNumnf As String) As List(Of basXmlNFE)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basXmlNFE)
    Sub sbAlterar(ByVal p_XmlNFE As basXmlNFE)
    Sub sbInserir(ByVal p_XmlNFE As basXmlNFE)
    Sub Dispose()
End Interface
