''' <summary>
''' One installment of a document's receivable (a row of TBCRE): number, date and value of the installment, the
''' order it belongs to, and the payment details as an XmlCupom document.
''' </summary>
Public Class basCredito

#Region "Propriedades"
    Public Property Empresa As Integer
    Public Property Numped As Integer
    Public Property Numparc As Integer
    Public Property Dataparc As String = ""
    Public Property Valparc As Double
    Public Property Tipoped As Integer
    Public Property Numdup As String = ""
    Public Property Seq As Integer
    Public Property Xmlcupom As XDocument
    Public Property Statusvertis As String = ""
    Public Property Sequenciatrans As Integer
    Public Property Codtrans As Integer
#End Region

End Class
