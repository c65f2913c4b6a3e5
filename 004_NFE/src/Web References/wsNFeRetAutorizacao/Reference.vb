'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeRetAutorizacao (http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao), of the layouts before 4.00,
' as the Web Reference wsNFeRetAutorizacao generates it; NegNFE keeps it as a field and calls the 4.00 service instead.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsNFeRetAutorizacao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeRetAutorizacaoSoap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeRetAutorizacao")> _
    Partial Public Class NfeRetAutorizacao
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNFeRetAutorizacao_NfeRetAutorizacao
        End Sub

    End Class

End Namespace
