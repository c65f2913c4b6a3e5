'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeDownloadNF (http://www.portalfiscal.inf.br/nfe/wsdl/NfeDownloadNF),
' as the Web Reference wsNfeDownloadNF generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNfeDownloadNF

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeDownloadNFSoap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeDownloadNF")> _
    Partial Public Class NfeDownloadNF
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header sent with each nfeDownloadNF call. Being InOut, it is also refreshed from the
        ''' response header, so the caller fills it before each call and reads it afterwards if
        ''' needed.
        ''' </summary>
        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' The endpoint is read from the application settings and can be replaced through Url
            ' on the instance before calling.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeDownloadNF_NfeDownloadNF
        End Sub

        ''' <summary>
        ''' The header is written into the request and read back from the response. Bare
        ''' document/literal style puts the node directly in the SOAP body.
        ''' </summary>
        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NfeDownloadNF/nfeDownloadNF", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeDownloadNF(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeDownloadNF")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeDownloadNFResult", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeDownloadNF")> System.Xml.XmlNode
            ' Invoke serializes nfeDadosMsg, posts it and deserializes the reply. A fault returned
            ' by the service is raised from here as a SoapException.
            Dim results() As Object = Me.Invoke("nfeDownloadNF", New Object() {nfeDadosMsg})
            ' Only one response part exists, the nfeDownloadNFResult node, taken from position
            ' zero.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeDownloadNF"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeDownloadNF", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' These two strings are serialized as child elements of nfeCabecMsg in the NfeDownloadNF
        ''' namespace.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
