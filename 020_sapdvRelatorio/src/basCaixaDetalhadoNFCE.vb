Imports System.Xml.Linq

''' <summary>
''' One payment transaction of an NFC-e read from savw_pdv_CaixaNFCE (repCaixaDetalhadoNFCE).
''' </summary>
Public Class basCaixaDetalhadoNFCE
    Inherits absCaixaDetalhadoNFCE

    Public Sub New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

End Class
