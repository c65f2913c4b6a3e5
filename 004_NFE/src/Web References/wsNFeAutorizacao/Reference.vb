'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeAutorizacao (http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao),
' as the Web Reference wsNFeAutorizacao generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNFeAutorizacao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeAutorizacaoSoap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao")> _
    Partial Public Class NFeAutorizacao
        Inherits SoapHttpClientProtocol

        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNFeAutorizacao_NfeAutorizacao
        End Sub

        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao/nfeAutorizacaoLote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeAutorizacaoLote(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeAutorizacaoLoteResult", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao")> System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
