''' <summary>
''' Stand-in for the licence web service (SOAP operation ServiceElroro, namespace
''' urn:server.ServiceElroro) that 002 Selbetec calls to activate the product. It listens on this
''' machine at the address of 002's setting Selbetec_WebReference_server_ServiceElroro and always
''' refuses: a well-formed request gets an "ATENÇÃO" answer naming the CNPJ it asked for, anything
''' else gets a SOAP fault.
''' </summary>
Public Class ServidorLicenca
    Inherits ServidorSoap

    Private Const NS_SERVICO As String = "urn:server.ServiceElroro"

    ''' <param name="p_strEndereco">Prefix to listen on, e.g. "http://127.0.0.1:5555/".</param>
    Public Sub New(p_strEndereco As String)
        MyBase.New(p_strEndereco)
    End Sub

    ''' <summary>Reads the ServiceElroro call and answers it with a refusal.</summary>
    Protected Overrides Function fnResponde(p_strEntrada As String) As String
        Dim xmlChamada As XElement = XDocument.Parse(p_strEntrada).Root.Element(XName.Get("Body", NS_SOAP)).Elements().First()
        If xmlChamada.Name.LocalName <> "ServiceElroro" Then
            Throw New Exception("Operação desconhecida: " & xmlChamada.Name.LocalName)
        End If
        Dim strMetodo As String = xmlChamada.Element("Metodo").Value
        Dim xmlEntrada As XElement = XElement.Parse(xmlChamada.Element("XMLEntrada").Value)
        Dim strCnpj As String = xmlEntrada.Descendants("cnpj").First().Value

        Dim xmlRetorno As New XElement("return", New XAttribute(XName.Get("type", NS_XSI), "xsd:string"),
                                       "ATENÇÃO: licença não liberada para o CNPJ " & strCnpj & " (" & strMetodo & ").")
        Return fnEnvelope(New XElement(XName.Get("ServiceElroroResponse", NS_SERVICO), xmlRetorno))
    End Function
End Class
