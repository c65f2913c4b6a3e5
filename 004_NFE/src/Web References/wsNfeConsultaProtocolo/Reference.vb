'------------------------------------------------------------------------------
' Web service client of the SEFAZ service NfeConsulta2 (http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2), of the layouts before 4.00,
' as the Web Reference wsNfeConsultaProtocolo generates it; NegNFE keeps it as a field and calls the 4.00 service instead.
'------------------------------------------------------------------------------
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsNfeConsultaProtocolo

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     WebServiceBindingAttribute(Name:="NfeConsulta2Soap", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NfeConsulta2")> _
    Partial Public Class NfeConsulta2
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.Url = Global.NFE.My.MySettings.Default.NFE_wsNfeConsultaProtocolo_NfeConsulta2
        End Sub

    End Class

End Namespace
