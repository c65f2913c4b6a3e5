Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

''' <summary>
''' Stand-in for the licence web service (SOAP operation ServiceElroro, namespace
''' urn:server.ServiceElroro) that 002 Selbetec calls to activate the product. It listens on this
''' machine at the address of 002's setting Selbetec_WebReference_server_ServiceElroro and always
''' refuses: a well-formed request gets an "ATENÇÃO" answer naming the CNPJ it asked for, anything
''' else gets a SOAP fault.
''' </summary>
Public Class ServidorLicenca
    Private Const NS_SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const NS_SERVICO As String = "urn:server.ServiceElroro"
    Private Const NS_XSI As String = "http://www.w3.org/2001/XMLSchema-instance"

    Private objListener As HttpListener
    Private thrAtende As Thread

    ''' <param name="p_strEndereco">Prefix to listen on, e.g. "http://127.0.0.1:5555/".</param>
    Public Sub New(p_strEndereco As String)
        objListener = New HttpListener
        objListener.Prefixes.Add(p_strEndereco)
    End Sub

    Public Sub Iniciar()
        objListener.Start()
        thrAtende = New Thread(AddressOf sbAtende)
        thrAtende.IsBackground = True
        thrAtende.Start()
    End Sub

    Public Sub Parar()
        objListener.Close()
    End Sub

    Private Sub sbAtende()
        Do While objListener.IsListening
            Dim objContexto As HttpListenerContext
            Try
                objContexto = objListener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Dim strEntrada As String
            Using objLeitor As New StreamReader(objContexto.Request.InputStream, Encoding.UTF8)
                strEntrada = objLeitor.ReadToEnd()
            End Using
            Dim intStatus As Integer = 200
            Dim strResposta As String
            Try
                strResposta = fnResponde(strEntrada)
            Catch ex As Exception
                intStatus = 500
                strResposta = fnFalha(ex.Message)
            End Try
            Dim bytResposta() As Byte = Encoding.UTF8.GetBytes(strResposta)
            objContexto.Response.StatusCode = intStatus
            objContexto.Response.ContentType = "text/xml; charset=utf-8"
            objContexto.Response.ContentLength64 = bytResposta.Length
            objContexto.Response.OutputStream.Write(bytResposta, 0, bytResposta.Length)
            objContexto.Response.Close()
        Loop
    End Sub

    ''' <summary>Reads the ServiceElroro call and answers it with a refusal.</summary>
    Private Function fnResponde(p_strEntrada As String) As String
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

    Private Function fnFalha(p_strMensagem As String) As String
        Return fnEnvelope(New XElement(XName.Get("Fault", NS_SOAP),
                                       New XElement("faultcode", "soap:Client"),
                                       New XElement("faultstring", p_strMensagem)))
    End Function

    Private Function fnEnvelope(p_xmlConteudo As XElement) As String
        Dim xmlEnvelope As New XElement(XName.Get("Envelope", NS_SOAP),
                                        New XAttribute(XNamespace.Xmlns + "soap", NS_SOAP),
                                        New XAttribute(XNamespace.Xmlns + "xsi", NS_XSI),
                                        New XAttribute(XNamespace.Xmlns + "xsd", "http://www.w3.org/2001/XMLSchema"),
                                        New XElement(XName.Get("Body", NS_SOAP), p_xmlConteudo))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & xmlEnvelope.ToString(SaveOptions.DisableFormatting)
    End Function
End Class
