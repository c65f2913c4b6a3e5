'------------------------------------------------------------------------------
' Web service client of the SEFAZ service RecepcaoEvento (http://www.portalfiscal.inf.br/nfe/wsdl/RecepcaoEvento), of the layouts before 4.00,
' as the Web Reference wsRecepcaoEvento generates it; NegNFE keeps it as a field and calls the 4.00 service instead.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsRecepcaoEvento

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="RecepcaoEventoSoap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/RecepcaoEvento")> _
    Partial Public Class RecepcaoEvento
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsRecepcaoEvento_RecepcaoEvento
        End Sub

    End Class

End Namespace
