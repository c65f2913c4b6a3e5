'------------------------------------------------------------------------------
' Web service client of the SEFAZ service MDFeRetRecepcao (http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRetRecepcao),
' as the Web Reference wsMDFeRetRecepcao generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsMDFeRetRecepcao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="MDFeRetRecepcaoSoap", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRetRecepcao")> _
    Partial Public Class MDFeRetRecepcao
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header sent with mdfeRetRecepcao; the caller sets cUF and versaoDados first, and after
        ''' the call the field holds any header returned, as the direction is InOut. One instance
        ''' shares it across calls.
        ''' </summary>
        Public mdfeCabecMsgValue As mdfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' No SoapVersion is set, so SOAP 1.1, the base class default, is used; the endpoint
            ' comes from application settings.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsMDFeRetRecepcao_MDFeRetRecepcao
        End Sub

        ''' <summary>
        ''' The header binding looks up the field by this name, so a renamed field needs this string
        ''' changed too.
        ''' </summary>
        <SoapHeaderAttribute("mdfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRetRecepcao/mdfeRetRecepcao", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function mdfeRetRecepcao(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRetRecepcao")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("mdfeRetRecepcaoResult", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRetRecepcao")> System.Xml.XmlNode
            ' Invoke sends the header and the node itself as the body (Bare style), blocks until
            ' the reply, and throws SoapException for a fault.
            Dim results() As Object = Me.Invoke("mdfeRetRecepcao", New Object() {nfeDadosMsg})
            ' results(0) is the mdfeRetRecepcaoResult content; the cast yields Nothing when the
            ' reply had none.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRetRecepcao"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRetRecepcao", IsNullable:=False)> _
    Partial Public Class mdfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' Written as child elements in this service's namespace, and a field left Nothing is not
        ''' written; since the namespace is per service, each proxy has its own header class.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
