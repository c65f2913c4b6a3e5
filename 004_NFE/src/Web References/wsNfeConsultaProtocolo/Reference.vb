'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeConsulta2 (http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2),
' as the Web Reference wsNfeConsultaProtocolo generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNfeConsultaProtocolo

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeConsulta2Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2")> _
    Partial Public Class NfeConsulta2
        Inherits SoapHttpClientProtocol

        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeConsultaProtocolo_NfeConsulta2
        End Sub

        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2/nfeConsultaNF2", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function nfeConsultaNF2(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("nfeConsultaNF2Result", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2")> System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("nfeConsultaNF2", New Object() {nfeDadosMsg})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
