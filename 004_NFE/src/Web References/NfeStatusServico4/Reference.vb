'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeStatusServico4 (http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4),
' as the Web Reference NfeStatusServico4 generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NfeStatusServico4

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeStatusServico4Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4")> _
    Partial Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' SOAP 1.2 is chosen explicitly because the base class would otherwise send SOAP 1.1
            ' envelopes, which this binding does not describe.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is a setting in application configuration, so switching environments
            ' needs no code change; Url may still be set per instance.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_NfeStatusServico4_NFeStatusServico4
        End Sub

        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4/nfeStatusServicoNF", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeStatusServicoNF(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeResultMsg", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4")> System.Xml.XmlNode
            ' The call is synchronous; the node goes out as the bare body element, and a fault
            ' reply surfaces as SoapException rather than as a return value.
            Dim results() As Object = Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})
            ' results(0) is the nfeResultMsg content, cast to XmlNode; Nothing comes back if the
            ' reply held nothing under that element.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
