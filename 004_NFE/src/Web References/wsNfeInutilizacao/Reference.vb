'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeInutilizacao2 (http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2),
' as the Web Reference wsNfeInutilizacao generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNfeInutilizacao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeInutilizacao2Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2")> _
    Partial Public Class NfeInutilizacao2
        Inherits SoapHttpClientProtocol

        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeInutilizacao_NfeInutilizacao2
        End Sub

        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2/nfeInutilizacaoNF2", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeInutilizacaoNF2(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeInutilizacaoNF2Result", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2")> System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("nfeInutilizacaoNF2", New Object() {nfeDadosMsg})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
