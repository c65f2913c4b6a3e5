'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeInutilizacao2 (http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2), of the layouts before 4.00,
' as the Web Reference wsNfeInutilizacao generates it; NegNFE keeps it as a field and calls the 4.00 service instead.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsNfeInutilizacao

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeInutilizacao2Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeInutilizacao2")> _
    Partial Public Class NfeInutilizacao2
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeInutilizacao_NfeInutilizacao2
        End Sub

    End Class

End Namespace
