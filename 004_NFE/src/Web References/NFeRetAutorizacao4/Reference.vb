'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeRetAutorizacao4 (http://www.portalfiscal.inf.br/nfe/wsdl/NFeRetAutorizacao4),
' as the Web Reference NFeRetAutorizacao4 generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NFeRetAutorizacao4

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeRetAutorizacao4Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRetAutorizacao4")> _
    Partial Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' Moves this client off the base class default of SOAP 1.1 onto SOAP 1.2; the binding
            ' above is the SOAP 1.2 one.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint comes from application settings and can be changed there without a
            ' rebuild; assigning Url later affects only this instance.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_NFeRetAutorizacao4_NFeRetAutorizacao4
        End Sub

        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeRetAutorizacao4/nfeRetAutorizacaoLote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeRetAutorizacaoLote(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRetAutorizacao4")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeResultMsg", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRetAutorizacao4")> System.Xml.XmlNode
            ' The node is serialized unchanged as the body element (Bare, Literal), and the call
            ' blocks until the service answers; a SOAP fault comes back as SoapException.
            Dim results() As Object = Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})
            ' results holds a single entry, the nfeResultMsg content, and the cast passes Nothing
            ' through when that element was empty or absent.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
