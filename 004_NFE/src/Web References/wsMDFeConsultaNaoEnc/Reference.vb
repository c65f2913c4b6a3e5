'------------------------------------------------------------------------------
' Web service client of the SEFAZ service MDFeConsNaoEnc (http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsNaoEnc),
' as the Web Reference wsMDFeConsultaNaoEnc generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsMDFeConsultaNaoEnc

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="MDFeConsNaoEncSoap", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsNaoEnc")> _
    Partial Public Class MDFeConsNaoEnc
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header for mdfeConsNaoEnc, with cUF and versaoDados set before calling; with InOut
        ''' direction the reply's header, if any, replaces it afterwards. All calls on one instance
        ''' share this single field.
        ''' </summary>
        Public mdfeCabecMsgValue As mdfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' No SoapVersion is assigned, so requests stay on the base class default of SOAP 1.1;
            ' the endpoint comes from application settings.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsMDFeConsultaNaoEnc_MDFeConsNaoEnc
        End Sub

        ''' <summary>
        ''' Links the header to mdfeCabecMsgValue by name; the string must track the field name or
        ''' the proxy fails when first used.
        ''' </summary>
        <SoapHeaderAttribute("mdfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsNaoEnc/mdfeConsNaoEnc", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function mdfeConsNaoEnc(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsNaoEnc")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("mdfeConsNaoEncResult", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsNaoEnc")> System.Xml.XmlNode
            ' The header and the bare node body go out together, the call waits for the answer,
            ' and a fault arrives as SoapException.
            Dim results() As Object = Me.Invoke("mdfeConsNaoEnc", New Object() {nfeDadosMsg})
            ' results(0) is the mdfeConsNaoEncResult content as an XmlNode, or Nothing if the
            ' reply had none.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsNaoEnc"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsNaoEnc", IsNullable:=False)> _
    Partial Public Class mdfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' Written as child elements in this service's namespace, with fields left Nothing dropped;
        ''' that namespace is why each service declares its own copy of this class.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
