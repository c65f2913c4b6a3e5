'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeConsultaDest (http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaDest),
' as the Web Reference wsNfeConsultaDest generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNfeConsultaDest

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeConsultaDestSoap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaDest")> _
    Partial Public Class NfeConsultaDest
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header object for each call. Because the direction is InOut, the caller sets cUF and
        ''' versaoDados before calling nfeConsultaNFDest, and after the call the field holds the
        ''' header the response returned.
        ''' </summary>
        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' The endpoint comes from the application settings, so it can change without a code
            ' change. It can also be overwritten on the instance through Url before a call.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeConsultaDest_NfeConsultaDest
        End Sub

        ''' <summary>
        ''' With document/literal and Bare parameters, nfeDadosMsg is sent as the body element
        ''' itself rather than inside a wrapper element named after the method.
        ''' </summary>
        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaDest/nfeConsultaNFDest", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeConsultaNFDest(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaDest")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeConsultaNFDestResult", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaDest")> System.Xml.XmlNode
            ' Invoke serializes the header and the node, posts them to Url and returns the
            ' response parts. A SOAP fault from the service surfaces here as a SoapException.
            Dim results() As Object = Me.Invoke("nfeConsultaNFDest", New Object() {nfeDadosMsg})
            ' The response has a single part, the nfeConsultaNFDestResult node, so the first
            ' element is the whole answer.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaDest"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaDest", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' cUF and versaoDados are serialized as child elements of nfeCabecMsg in the service
        ''' namespace.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
