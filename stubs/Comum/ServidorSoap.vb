Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

''' <summary>
''' The HTTP side that the SOAP stand-ins share (this file is compiled into each of their projects: stubs/Licenca,
''' stubs/CadastroCentral, stubs/WebServiceNFCE): it listens at an address on this machine, hands the text of each
''' request to the stand-in's fnResponde and writes back the envelope it answers, or a SOAP fault with status 500 when
''' that throws.
''' </summary>
Public MustInherit Class ServidorSoap
    Implements IDisposable

    Protected Const NS_SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Protected Const NS_XSI As String = "http://www.w3.org/2001/XMLSchema-instance"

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

    Public Sub Dispose() Implements IDisposable.Dispose
        Parar()
    End Sub

    ''' <summary>Answers the SOAP request p_strEntrada with a whole envelope (fnEnvelope).</summary>
    Protected MustOverride Function fnResponde(p_strEntrada As String) As String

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
            Dim strResposta As String
            Try
                strResposta = fnResponde(strEntrada)
            Catch ex As Exception
                strResposta = fnEnvelope(New XElement(XName.Get("Fault", NS_SOAP), New XElement("faultcode", "soap:Client"), New XElement("faultstring", ex.Message)))
                objContexto.Response.StatusCode = 500
            End Try
            Dim bytResposta() As Byte = Encoding.UTF8.GetBytes(strResposta)
            objContexto.Response.KeepAlive = False
            objContexto.Response.ContentType = "text/xml; charset=utf-8"
            objContexto.Response.ContentLength64 = bytResposta.Length
            objContexto.Response.OutputStream.Write(bytResposta, 0, bytResposta.Length)
            objContexto.Response.Close()
        Loop
    End Sub

    Protected Function fnEnvelope(p_xmlConteudo As XElement) As String
        Dim xmlEnvelope As New XElement(XName.Get("Envelope", NS_SOAP),
                                        New XAttribute(XNamespace.Xmlns + "soap", NS_SOAP),
                                        New XAttribute(XNamespace.Xmlns + "xsi", NS_XSI),
                                        New XAttribute(XNamespace.Xmlns + "xsd", "http://www.w3.org/2001/XMLSchema"),
                                        New XElement(XName.Get("Body", NS_SOAP), p_xmlConteudo))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & xmlEnvelope.ToString(SaveOptions.DisableFormatting)
    End Function
End Class
