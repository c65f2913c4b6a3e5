'------------------------------------------------------------------------------
' Web service client of the SEFAZ service MDFeStatusServico (http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeStatusServico),
' as the Web Reference wsMDFeStatusServico generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsMDFeStatusServico

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="MDFeStatusServicoSoap", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeStatusServico")> _
    Partial Public Class MDFeStatusServico
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header for mdfeStatusServicoMDF; fill cUF and versaoDados before calling, and because of
        ''' the InOut direction any response header replaces this value afterwards. It stays on the
        ''' instance for later calls.
        ''' </summary>
        Public mdfeCabecMsgValue As mdfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' SoapVersion is not assigned, so this client uses SOAP 1.1 from the base class
            ' default; the endpoint comes from application settings.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsMDFeStatusServico_MDFeStatusServico
        End Sub

        ''' <summary>
        ''' Ties the SOAP header to mdfeCabecMsgValue through this name, which must match the field
        ''' exactly or the proxy fails at runtime.
        ''' </summary>
        <SoapHeaderAttribute("mdfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeStatusServico/mdfeStatusServicoMDF", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function mdfeStatusServicoMDF(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeStatusServico")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("mdfeStatusServicoMDFResult", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeStatusServico")> System.Xml.XmlNode
            ' The header goes out with the node as the bare body element; the call is synchronous
            ' and a fault surfaces as SoapException.
            Dim results() As Object = Me.Invoke("mdfeStatusServicoMDF", New Object() {nfeDadosMsg})
            ' The one result is the mdfeStatusServicoMDFResult content as an XmlNode, or Nothing
            ' when absent.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeStatusServico"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeStatusServico", IsNullable:=False)> _
    Partial Public Class mdfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' Emitted as child elements in this service's namespace, leaving out fields that are
        ''' Nothing; the namespace ties this header class to this proxy alone.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
