'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeConsultaProtocolo4 (http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4),
' as the Web Reference NfeConsulta4 generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NfeConsulta4

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeConsultaProtocolo4Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4")> _
    Partial Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' SOAP 1.2 replaces the base class default of 1.1, so the action travels in the
            ' content type and not in a SOAPAction header.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The address is taken from application settings once, here; changing Url afterwards
            ' redirects only this instance.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_NfeConsulta4_NFeConsultaProtocolo4
        End Sub

        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4/nfeConsultaNF", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeConsultaNF(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeResultMsg", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4")> System.Xml.XmlNode
            ' Invoke writes the node straight into the SOAP body with no wrapper element, waits
            ' for the reply, and raises SoapException if the service returns a fault.
            Dim results() As Object = Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})
            ' The reply has one part, nfeResultMsg, read back as an XmlNode; a missing element
            ' yields Nothing rather than an error.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
