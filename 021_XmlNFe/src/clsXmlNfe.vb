Imports System.Xml.Linq

''' <summary>
''' One imported NF-e (TBXMLNFE): company, access key, order and document it became, note number and series,
''' the XML itself, status ("0" ok, "1" cancelled), movement type, supplier, when and by whom it was imported,
''' and the conciliation XML.
''' </summary>
Public Class clsXmlNfe
    Public Property Empresa As Integer
    Public Property Chvnfe As String = ""
    Public Property Numped As Integer
    Public Property Seq As Integer
    Public Property Numnf As String = ""
    Public Property Serienf As String = ""
    Public Property Xmlnfe As XDocument
    Public Property Status As String = ""
    Public Property Tpmov As Integer
    Public Property Tipofc As String = ""
    Public Property Codfc As Integer
    Public Property Datainclusao As String = ""
    Public Property Horainclusao As String = ""
    Public Property Usuario As String = ""
    Public Property Conciliacao As XDocument

    Public Sub New()
    End Sub

    ''' <summary>From a TBXMLNFE row; an empty conciliation stays Nothing.</summary>
    Public Sub New(ByVal p_dtrLinha As DataRow)
        Try
            Empresa = CInt(p_dtrLinha("Empresa"))
            Chvnfe = p_dtrLinha("ChvNfe").ToString.Trim
            Numped = CInt(p_dtrLinha("NumPed"))
            Seq = CInt(If(IsDBNull(p_dtrLinha("Seq")), 0, p_dtrLinha("Seq")))
            Numnf = p_dtrLinha("NumNf").ToString.Trim
            Serienf = p_dtrLinha("SerieNf").ToString.Trim
            Xmlnfe = XDocument.Parse(p_dtrLinha("XMLNFe").ToString)
            Status = p_dtrLinha("Status").ToString.Trim
            Tpmov = CInt(If(IsDBNull(p_dtrLinha("TpMov")), 0, p_dtrLinha("TpMov")))
            Tipofc = p_dtrLinha("TipoFc").ToString
            Codfc = CInt(If(IsDBNull(p_dtrLinha("CodFc")), 0, p_dtrLinha("CodFc")))
            Datainclusao = p_dtrLinha("DataInclusao").ToString.Trim
            Horainclusao = p_dtrLinha("HoraInclusao").ToString.Trim
            Usuario = p_dtrLinha("Usuario").ToString.Trim
            If p_dtrLinha("conciliacao").ToString.Trim <> "" Then Conciliacao = XDocument.Parse(p_dtrLinha("conciliacao").ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As clsXmlNfe
        Dim objXmlNfe As clsXmlNfe = CType(Me.MemberwiseClone, clsXmlNfe)
        If Xmlnfe IsNot Nothing Then objXmlNfe.Xmlnfe = New XDocument(Xmlnfe)
        If Conciliacao IsNot Nothing Then objXmlNfe.Conciliacao = New XDocument(Conciliacao)
        Return objXmlNfe
    End Function
End Class
