''' <summary>
''' One imported NF-e as the search grid shows it; the properties stand in the order of the grid's columns.
''' </summary>
Public Class clsXmlNfeExibicao
    ''' <summary>
    ''' Record built once from the row; every getter reads from it, so the grid shows the row as it
    ''' was loaded.
    ''' </summary>
    Private ReadOnly objXmlNfe As clsXmlNfe

    ''' <summary>
    ''' Parsing goes through clsXmlNfe's row constructor, so a row with invalid XMLNFe text or a
    ''' non-numeric Empresa or NumPed throws here.
    ''' </summary>
    Public Sub New(ByVal p_dtrLinha As DataRow)
        objXmlNfe = New clsXmlNfe(p_dtrLinha)
    End Sub

    Public ReadOnly Property NumNF As String
        Get
            Return objXmlNfe.Numnf
        End Get
    End Property
    Public ReadOnly Property Serie As String
        Get
            Return objXmlNfe.Serienf
        End Get
    End Property
    Public ReadOnly Property NumPed As Integer
        Get
            Return objXmlNfe.Numped
        End Get
    End Property
    Public ReadOnly Property Seq As Integer
        Get
            Return objXmlNfe.Seq
        End Get
    End Property
    Public ReadOnly Property Chave As String
        Get
            Return objXmlNfe.Chvnfe
        End Get
    End Property
    Public ReadOnly Property Status As String
        Get
            ' Only "0" shows OK; any other status, blank included, shows as Cancelado.
            Return If(objXmlNfe.Status = "0", "OK", "Cancelado")
        End Get
    End Property
    Public ReadOnly Property TpMov As Integer
        Get
            Return objXmlNfe.Tpmov
        End Get
    End Property
    Public ReadOnly Property Fornecedor As Integer
        Get
            Return objXmlNfe.Codfc
        End Get
    End Property
    Public ReadOnly Property Data As String
        Get
            Return objXmlNfe.Datainclusao
        End Get
    End Property
    Public ReadOnly Property Hora As String
        Get
            Return objXmlNfe.Horainclusao
        End Get
    End Property
    Public ReadOnly Property Usuario As String
        Get
            Return objXmlNfe.Usuario
        End Get
    End Property
    Public ReadOnly Property Conciliacao As String
        Get
            ' Sim only when the row had non-blank conciliation text that parsed into a document.
            Return If(objXmlNfe.Conciliacao Is Nothing, "Não", "Sim")
        End Get
    End Property

    ''' <summary>
    ''' Returns a copy with its own XDocuments, so a caller can edit it without changing what this
    ''' row shows.
    ''' </summary>
    Public Function fnToClsXmlNfe() As clsXmlNfe
        Return objXmlNfe.Clone
    End Function
End Class
