''' <summary>
''' Repository of the signed XML table (ADATBFIS_XMLASSINADO), chosen by facXmlAssinado for the database type.
''' </summary>
Friend Interface IXmlAssinado

    Sub Dispose()
    Function fnConsultaTodos() As List(Of basXmlAssinado)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basXmlAssinado)
    Function fnConsulta01(p_strChavenfe As String) As List(Of basXmlAssinado)
    Function fnConsulta01(p_strChavenfe As String, p_dblNlote As Double) As List(Of basXmlAssinado)
    Sub sbAlterar(p_XmlAssinado As basXmlAssinado)
    Sub sbInserir(p_XmlAssinado As basXmlAssinado)

End Interface
