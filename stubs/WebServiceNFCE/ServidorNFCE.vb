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
    Inherits ServidorSoap

    ''' <param name="p_strEndereco">Prefix to listen on, e.g. "http://127.0.0.1:18917/".</param>
    Public Sub New(p_strEndereco As String)
        MyBase.New(p_strEndereco)
    End Sub

    Protected Overrides Function fnResponde(p_strEntrada As String) As String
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
End Class
