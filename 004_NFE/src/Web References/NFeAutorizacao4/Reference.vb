'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeAutorizacao4 (http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4),
' as the Web Reference NFeAutorizacao4 generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NFeAutorizacao4

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeAutorizacao4Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4")> _
    Partial Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' Replaces the base class default, SOAP 1.1, with SOAP 1.2, so requests go out as
            ' application/soap+xml, matching the SOAP 1.2 binding named above.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is read from application settings, so another environment needs only a
            ' configuration change; setting Url after construction overrides it for this instance
            ' only.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_NFeAutorizacao4_NFeAutorizacao4
        End Sub

        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4/nfeAutorizacaoLote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeAutorizacaoLote(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeResultMsg", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4")> System.Xml.XmlNode
            ' Invoke sends the node as the body element itself, with no operation wrapper because
            ' of the Bare style, and blocks until the reply; a SOAP fault is thrown as
            ' SoapException.
            Dim results() As Object = Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})
            ' The one return value is the content of nfeResultMsg; the cast lets Nothing through
            ' if the reply carried none.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
