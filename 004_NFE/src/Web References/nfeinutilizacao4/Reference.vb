'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeInutilizacao4 (http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4),
' as the Web Reference nfeinutilizacao4 generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace nfeinutilizacao4

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeInutilizacao4Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4")> _
    Partial Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' SOAP 1.2 is set over the base class default of 1.1 so the envelope matches the
            ' binding declared above.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint comes from application settings; changing it there retargets every new
            ' instance, changing Url retargets just this one.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_nfeinutilizacao4_NFeInutilizacao4
        End Sub

        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4/nfeInutilizacaoNF", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeInutilizacaoNF(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeResultMsg", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4")> System.Xml.XmlNode
            ' The node becomes the body element as it is, because of the Bare style; the call
            ' blocks and a fault is raised as SoapException.
            Dim results() As Object = Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})
            ' One value comes back, the nfeResultMsg content, and the cast returns Nothing when
            ' the reply carried none.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
