'------------------------------------------------------------------------------
' Web service client of the SEFAZ service MDFeRecepcaoEvento (http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento),
' as the Web Reference wsMDFeRecepcaoEvento generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsMDFeRecepcaoEvento

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="MDFeRecepcaoEventoSoap", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento")> _
    Partial Public Class MDFeRecepcaoEvento
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header for mdfeRecepcaoEvento; set cUF and versaoDados before the call, and expect the
        ''' field to hold the response header afterwards because the direction is InOut. It persists
        ''' on the instance between calls.
        ''' </summary>
        Public mdfeCabecMsgValue As mdfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' SoapVersion stays at the base class default, SOAP 1.1, since it is not assigned; the
            ' endpoint is taken from application settings.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsMDFeRecepcaoEvento_MDFeRecepcaoEvento
        End Sub

        ''' <summary>
        ''' Binds the header to the field named in the string; the two names must stay equal or the
        ''' proxy fails at runtime.
        ''' </summary>
        <SoapHeaderAttribute("mdfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento/mdfeRecepcaoEvento", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function mdfeRecepcaoEvento(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("mdfeRecepcaoEventoResult", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento")> System.Xml.XmlNode
            ' The header is written, the node is sent as the body element with no wrapper, the
            ' call blocks, and a SOAP fault is raised as SoapException.
            Dim results() As Object = Me.Invoke("mdfeRecepcaoEvento", New Object() {nfeDadosMsg})
            ' The single result is the mdfeRecepcaoEventoResult content, cast to XmlNode; a
            ' missing element gives Nothing.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento", IsNullable:=False)> _
    Partial Public Class mdfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' Serialized as child elements under this service's namespace, omitting any field left
        ''' Nothing; a header object from another MDF-e proxy has a different type and cannot be
        ''' assigned here.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
