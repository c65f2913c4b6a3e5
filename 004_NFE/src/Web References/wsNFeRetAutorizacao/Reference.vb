'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeRetAutorizacao (http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao),
' as the Web Reference wsNFeRetAutorizacao generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNFeRetAutorizacao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeRetAutorizacaoSoap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao")> _
    Partial Public Class NfeRetAutorizacao
        Inherits SoapHttpClientProtocol

        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNFeRetAutorizacao_NfeRetAutorizacao
        End Sub

        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao/nfeRetAutorizacaoLote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeRetAutorizacaoLote(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeRetAutorizacaoLoteResult", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao")> System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
