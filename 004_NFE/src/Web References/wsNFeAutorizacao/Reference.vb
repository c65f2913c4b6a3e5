'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NFeAutorizacao (http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao), of the layouts before 4.00,
' as the Web Reference wsNFeAutorizacao generates it; NegNFE keeps it as a field and calls the 4.00 service instead.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsNFeAutorizacao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NFeAutorizacaoSoap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeAutorizacao")> _
    Partial Public Class NFeAutorizacao
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNFeAutorizacao_NfeAutorizacao
        End Sub

    End Class

End Namespace
