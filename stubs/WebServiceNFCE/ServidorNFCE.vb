Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Configuracao

''' <summary>
''' Stand-in for the NFC-e web service that 019 calls when its setting UtilizaWebServiceNFCE is on
''' (NFCEService.NFCEServiceSoapClient, BasicHttpBinding, at the setting EnderecoWebserviceNFCE). A SOAP 1.1 server
''' with the three operations 019 calls, each taking the ENTRADA document in p_strEntrada: it hands it to 004's engine
''' as 019's other branch does (fnStatusServico with method 9, fnInutilizarNumeracao with 7, fnCancelar with
''' Cancelamento) and answers the RETORNO the engine gives back in &lt;operation&gt;Result, so the request goes on to
''' the SEFAZ at 004's addresses (stubs/Sefaz here). An error of the engine is answered as a SOAP fault.
''' </summary>
Public Class ServidorNFCE
    Implements IDisposable

    Private Const NS_SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private objListener As HttpListener
    Private thrAtende As Thread

    ''' <param name="p_strEndereco">Prefix to listen on, e.g. "http://127.0.0.1:18917/".</param>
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
                strResposta = fnEnvelope(New XElement(XName.Get("Fault", NS_SOAP), New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message)))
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

    Private Function fnResponde(p_strEntrada As String) As String
        Dim xmlChamada As XElement = XDocument.Parse(p_strEntrada).Root.Element(XName.Get("Body", NS_SOAP)).Elements().First()
        Dim xmlEntrada As XDocument = XDocument.Parse(xmlChamada.Elements.First(Function(x) x.Name.LocalName = "p_strEntrada").Value)
        Dim strOperador As String = xmlEntrada.<ENTRADA>.<AUXILIAR>.<REG>.<OPERADOR>.Value
        ' The ENTRADA names no company, and the engine reads none on these three paths: the company in use is kept.
        Dim xmlRetorno As XDocument
        Select Case xmlChamada.Name.LocalName
            Case "fnStatusServico"
                ' NFC-e addresses whatever the model, as the other branch.
                xmlRetorno = New NFE.NegNFE(Config.Empresa, strOperador, True).fnExecutarNfe(xmlEntrada, NFE.NegGeral.enm_MetodoNfe.NfeStatusServico)
            Case "fnInutilizarNumeracao"
                xmlRetorno = New NFE.NegNFE(Config.Empresa, strOperador, xmlEntrada.<ENTRADA>.<DADOS>.<REG>.<NFE>.<MODELO>.Value.Trim = "65").fnExecutarNfe(xmlEntrada, NFE.NegGeral.enm_MetodoNfe.NfeInutilizacao)
            Case "fnCancelar"
                ' The access key carries the model at its positions 21-22.
                xmlRetorno = New NFE.NegNFE(Config.Empresa, strOperador, xmlEntrada.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CHNFE>.Value.Trim.Substring(20, 2) = "65").fnExecutarNfe(xmlEntrada, NFE.NegGeral.enm_MetodoNfe.Cancelamento)
            Case Else
                Throw New Exception("Operação desconhecida: " & xmlChamada.Name.LocalName)
        End Select
        Dim nsServico As XNamespace = xmlChamada.Name.Namespace
        Return fnEnvelope(New XElement(nsServico + (xmlChamada.Name.LocalName & "Response"),
                                       New XElement(nsServico + (xmlChamada.Name.LocalName & "Result"), xmlRetorno.ToString)))
    End Function

    Private Function fnEnvelope(p_xmlConteudo As XElement) As String
        Dim xmlEnvelope As New XElement(XName.Get("Envelope", NS_SOAP), New XAttribute(XNamespace.Xmlns + "soap", NS_SOAP),
                                        New XElement(XName.Get("Body", NS_SOAP), p_xmlConteudo))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & xmlEnvelope.ToString(SaveOptions.DisableFormatting)
    End Function
End Class
