'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeRecepcaoEvento4 (http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4),
' as the Web Reference RecepcaoEvento4 generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RecepcaoEvento4

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeRecepcaoEvento4Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")> _
    Partial Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' Requests use SOAP 1.2, not the base class default of 1.1, so the content type is
            ' application/soap+xml with the action inside it.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The address comes from application settings; an instance can be pointed elsewhere by
            ' setting Url before the call.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_RecepcaoEvento4_NFeRecepcaoEvento4
        End Sub

        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4/nfeRecepcaoEvento", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeRecepcaoEvento(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeResultMsg", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")> System.Xml.XmlNode
            ' Invoke puts the node itself in the body (Bare style, no wrapper), blocks for the
            ' answer, and turns a SOAP fault into a SoapException.
            Dim results() As Object = Me.Invoke("nfeRecepcaoEvento", New Object() {nfeDadosMsg})
            ' The single result is the nfeResultMsg content; a reply without it gives Nothing
            ' through the cast.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
