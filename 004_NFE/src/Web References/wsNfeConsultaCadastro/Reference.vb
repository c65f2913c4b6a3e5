'------------------------------------------------------------------------------
' Web service client of the SEFAZ service CadConsultaCadastro2 (http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro2),
' as the Web Reference wsNfeConsultaCadastro generates it from the service WSDL.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsNfeConsultaCadastro

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="CadConsultaCadastro2Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro2")> _
    Partial Public Class CadConsultaCadastro2
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Header sent with consultaCadastro2; the caller sets cUF and versaoDados here before each
        ''' call, and since the direction is InOut the field afterwards holds the header the reply
        ''' carried, if any. The value lives on the instance and is reused by later calls.
        ''' </summary>
        Public nfeCabecMsgValue As nfeCabecMsg

        Public Sub New()
            MyBase.New()
            ' SoapVersion is left at the base class default, SOAP 1.1, unlike the NF-e 4.00
            ' clients above; the endpoint comes from application settings and Url can override it
            ' per instance.
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeConsultaCadastro_CadConsultaCadastro2
        End Sub

        ''' <summary>
        ''' Finds the header field by this name; renaming nfeCabecMsgValue without updating the
        ''' string makes the proxy fail at runtime.
        ''' </summary>
        <SoapHeaderAttribute("nfeCabecMsgValue", Direction:=SoapHeaderDirection.InOut)> _
        <SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro2/consultaCadastro2", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)> _
        Public Function consultaCadastro2(<XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro2")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <XmlElementAttribute("consultaCadastro2Result", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro2")> System.Xml.XmlNode
            ' Invoke writes the header, puts the node unchanged as the body element because of the
            ' Bare style, blocks for the answer, and throws SoapException on a SOAP fault.
            Dim results() As Object = Me.Invoke("consultaCadastro2", New Object() {nfeDadosMsg})
            ' The single result is the consultaCadastro2Result content; the cast returns Nothing
            ' if the reply held none.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

    <XmlTypeAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro2"), _
     XmlRootAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro2", IsNullable:=False)> _
    Partial Public Class nfeCabecMsg
        Inherits SoapHeader

        ''' <summary>
        ''' Serialized as child elements in this service's namespace, with Nothing fields omitted;
        ''' the namespace differs from the MDF-e header classes, so those classes cannot be used
        ''' here.
        ''' </summary>
        Public cUF As String
        Public versaoDados As String

    End Class

End Namespace
