''' <summary>
''' Repository contract for basXmlNFE records: listings for all companies or one company, each with
''' an overload taking p_intLimite, lookups by p_strCHVNFE with order number or by sequence with an
''' optional note number, plus insert, update and Dispose.
''' </summary>
Interface IXmlNFE
    Function fnConsultaTodos() As List(Of basXmlNFE)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basXmlNFE)
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basXmlNFE)
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basXmlNFE)
    Function fnConsulta01(p_intEMPRESA As Integer, p_strCHVNFE As String, p_intNUMPED As Integer) As List(Of basXmlNFE)
    Function fnConsulta01(p_intEMPRESA As Integer, p_intSEQ As Integer, p_strNUMNF As String) As List(Of basXmlNFE)
    Function fnConsulta01(p_intEMPRESA As Integer, p_intSEQ As Integer) As List(Of basXmlNFE)
    Sub sbInserir(p_ObjEntrada As basXmlNFE)
    Sub sbAlterar(p_ObjEntrada As basXmlNFE)
    Sub Dispose()
End Interface
