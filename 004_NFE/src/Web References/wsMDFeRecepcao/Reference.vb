'------------------------------------------------------------------------------
' Web service client of the SEFAZ service MDFeRecepcao (http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcao),
' as the Web Reference wsMDFeRecepcao generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsMDFeRecepcao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="MDFeRecepcaoSoap", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcao")> _
    Partial Public Class MDFeRecepcao
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header that goes with mdfeRecepcaoLote; the caller fills cUF and versaoDados first, and
        ''' InOut lets the response header overwrite it. The field belongs to the instance, so
        ''' reused instances carry the last value.
        ''' </summary>
        Public mdfeCabecMsgValue As mdfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' Unlike the NF-e 4.00 clients, this one leaves SoapVersion at the base class default,
            ' SOAP 1.1; the endpoint comes from application settings.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsMDFeRecepcao_MDFeRecepcao
        End Sub

        ''' <summary>
        ''' The string must match the field name, since the header is found by that name when the
        ''' proxy is set up.
        ''' </summary>
        <SoapHeaderAttribute("mdfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcao/mdfeRecepcaoLote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function mdfeRecepcaoLote(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcao")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("mdfeRecepcaoLoteResult", [Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcao")> System.Xml.XmlNode
            ' Invoke serializes the header and the unchanged node as the body, waits
            ' synchronously, and throws SoapException on a fault.
            Dim results() As Object = Me.Invoke("mdfeRecepcaoLote", New Object() {nfeDadosMsg})
            ' The returned value is the mdfeRecepcaoLoteResult content; Nothing comes through if
            ' it was empty or absent.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcao"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcao", IsNullable:=False)> _
    Partial Public Class mdfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' Both values become child elements in this service's namespace, and a Nothing field is
        ''' left out; because of that namespace the class is not interchangeable with the other
        ''' services' header classes.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
