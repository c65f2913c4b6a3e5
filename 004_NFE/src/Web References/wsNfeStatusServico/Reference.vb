'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeStatusServico2 (http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2), of the layouts before 4.00,
' as the Web Reference wsNfeStatusServico generates it; NegNFE keeps it as a field and calls the 4.00 service instead.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsNfeStatusServico

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeStatusServico2Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeStatusServico2")> _
    Partial Public Class NfeStatusServico2
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeStatusServico_NfeStatusServico2
        End Sub

    End Class

End Namespace
