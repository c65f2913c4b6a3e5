'------------------------------------------------------------------------------
' What the NFS-e stand-ins share: a SOAP 1.1 server on HttpListener. Each request's operation (the first element of
' the Body) is answered by the service, one at a time, with text that goes back in <operation>Response/<operation>
' <Sufixo> of the service's namespace; an error goes back as a SOAP Fault.
'------------------------------------------------------------------------------
Imports System.IO
Imports System.Net
Imports System.Text

Public MustInherit Class ServidorSoap
    Implements IDisposable

    Private Const NS_SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private ReadOnly objListener As New HttpListener
    Private ReadOnly strNamespace As String, strSufixo As String, strPrefixoFalha As String

    Protected Sub New(ByVal p_strNamespace As String, ByVal p_strSufixo As String, ByVal p_strPrefixoFalha As String)
        strNamespace = p_strNamespace
        strSufixo = p_strSufixo
        strPrefixoFalha = p_strPrefixoFalha
    End Sub

    ''' <summary>Starts listening on the prefixes; called by the service once its own fields are set.</summary>
    Protected Sub sbIniciar(ByVal ParamArray p_strPrefixos As String())
        For Each strPrefixo As String In p_strPrefixos
            objListener.Prefixes.Add(strPrefixo)
        Next
        objListener.Start()
        objListener.BeginGetContext(AddressOf sbAtender, Nothing)
    End Sub

    ''' <summary>The service's answer (text) to the operation received.</summary>
    Protected MustOverride Function fnResponderOperacao(ByVal p_xmlOperacao As XElement) As String

    Public Sub Dispose() Implements IDisposable.Dispose
        objListener.Close()
    End Sub

    Private Sub sbAtender(ByVal p_objResultado As IAsyncResult)
        Dim objContexto As HttpListenerContext
        Try
            objContexto = objListener.EndGetContext(p_objResultado)
        Catch
            Return
        End Try
        objListener.BeginGetContext(AddressOf sbAtender, Nothing)

        Dim xmlResposta As XElement
        Try
            Dim xmlEnvelope As XDocument
            Using objLeitor As New StreamReader(objContexto.Request.InputStream, Encoding.UTF8)
                xmlEnvelope = XDocument.Parse(objLeitor.ReadToEnd)
            End Using
            Dim xmlOperacao As XElement = xmlEnvelope.Root.Elements.First(Function(e) e.Name.LocalName = "Body").Elements.First
            Dim strRetorno As String
            SyncLock Me
                strRetorno = fnResponderOperacao(xmlOperacao)
            End SyncLock
            xmlResposta = New XElement(XName.Get(xmlOperacao.Name.LocalName & "Response", strNamespace),
                                       New XElement(XName.Get(xmlOperacao.Name.LocalName & strSufixo, strNamespace), strRetorno))
            objContexto.Response.StatusCode = 200
        Catch ex As Exception
            xmlResposta = New XElement(XName.Get("Fault", NS_SOAP), New XElement("faultcode", strPrefixoFalha & ":Server"), New XElement("faultstring", ex.Message))
            objContexto.Response.StatusCode = 500
        End Try
        Dim bytResposta As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" &
            New XElement(XName.Get("Envelope", NS_SOAP), New XElement(XName.Get("Body", NS_SOAP), xmlResposta)).ToString(SaveOptions.DisableFormatting))
        objContexto.Response.ContentType = "text/xml; charset=utf-8"
        objContexto.Response.ContentLength64 = bytResposta.Length
        objContexto.Response.OutputStream.Write(bytResposta, 0, bytResposta.Length)
        objContexto.Response.Close()
    End Sub

    ''' <summary>The trimmed text of the first element of that name under the group, "" when there is none.</summary>
    Protected Shared Function fnValor(ByVal p_xmlGrupo As XElement, ByVal p_strNome As String) As String
        Dim xmlCampo As XElement = p_xmlGrupo.Descendants(p_strNome).FirstOrDefault
        Return If(xmlCampo Is Nothing, "", xmlCampo.Value.Trim)
    End Function

End Class
