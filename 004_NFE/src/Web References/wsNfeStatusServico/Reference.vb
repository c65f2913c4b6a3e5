'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeStatusServico2 (http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2),
' as the Web Reference wsNfeStatusServico generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNfeStatusServico

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeStatusServico2Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2")> _
    Partial Public Class NfeStatusServico2
        Inherits SoapHttpClientProtocol

        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeStatusServico_NfeStatusServico2
        End Sub

        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2/nfeStatusServicoNF2", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeStatusServicoNF2(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeStatusServicoNF2Result", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2")> System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("nfeStatusServicoNF2", New Object() {nfeDadosMsg})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
