'------------------------------------------------------------------------------
' Web service client of the SEFAZ service MDFeConsulta (http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsulta),
' as the Web Reference wsMDFeConsulta generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsMDFeConsulta

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="MDFeConsultaSoap", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsulta")> _
    Partial Public Class MDFeConsulta
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header sent with mdfeConsultaMDF; cUF and versaoDados are filled here before the call,
        ''' and because the direction is InOut the field afterwards holds any header the reply
        ''' carried. One instance keeps one header across its calls.
        ''' </summary>
        Public mdfeCabecMsgValue As mdfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' SoapVersion is not set, so this client keeps the base class default, SOAP 1.1; the
            ' endpoint is read from application settings.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsMDFeConsulta_MDFeConsulta
        End Sub

        ''' <summary>
        ''' The header is bound to the field by this name string, so renaming the field without
        ''' changing the string breaks the proxy at runtime.
        ''' </summary>
        <SoapHeaderAttribute("mdfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsulta/mdfeConsultaMDF", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function mdfeConsultaMDF(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsulta")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("mdfeConsultaMDFResult", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsulta")> System.Xml.XmlNode
            ' Invoke writes the header, places the node as the bare body element and blocks for
            ' the reply; a SOAP fault is thrown as SoapException.
            Dim results() As Object = Me.Invoke("mdfeConsultaMDF", New Object() {nfeDadosMsg})
            ' The one result is the mdfeConsultaMDFResult content; Nothing passes through the
            ' cast.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsulta"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeConsulta", IsNullable:=False)> _
    Partial Public Class mdfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' Serialized as child elements in this service's namespace, and a field left Nothing is
        ''' omitted; the namespace differs per service, so this class cannot serve another proxy.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
