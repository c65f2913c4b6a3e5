' Holds one installment of an order: company, order and installment numbers, due date as text,
' amount, order type and duplicate number. It offers a field-by-field copy and an XML form rooted
' at TBCRE. Clone and fnToXml both read the backing fields directly, so they reflect whatever
' values the properties last set.
Imports System.Xml.Linq

<Serializable()> Public Class clsTbCre
    Private iEmpresa As Integer
    Private iNumPed As Integer
    Private iNumParc As Integer
    Private sDataParc As String
    Private dValParc As Double
    Private sTipoPed As String
    Private sNumDup As String

    Public Sub New()
        Try
            iEmpresa = 0
            iNumPed = 0
            iNumParc = 0
            sDataParc = ""
            dValParc = 0
            sTipoPed = ""
            sNumDup = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Every field is a number or a string, so this member-wise copy shares no changeable state
    ''' with the original.
    ''' </summary>
    Public Function Clone() As clsTbCre
        Try
            Return New clsTbCre() With {.Empresa = iEmpresa, .NumPed = iNumPed, .NumParc = iNumParc, .DataParc = sDataParc, .ValParc = dValParc,
                .TipoPed = sTipoPed, .NumDup = sNumDup}

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnToXml() As XDocument
        Try
            Dim xmlTbCre As XDocument

            ' Element names here must be matched exactly by any reader, since their case differs
            ' from the properties and from basTbCreDt: Numped appears beside NumParc. ValParc is
            ' written with XML number formatting, so 1234.5 becomes "1234.5" whatever the culture,
            ' while DataParc is written exactly as stored.
            xmlTbCre = New XDocument(New XElement("TBCRE",
                                         New XElement("Empresa", iEmpresa),
                                         New XElement("Numped", iNumPed),
                                         New XElement("NumParc", iNumParc),
                                         New XElement("DataParc", sDataParc),
                                         New XElement("ValParc", dValParc),
                                         New XElement("TipoPed", sTipoPed),
                                         New XElement("NumDup", sNumDup)))

            Return xmlTbCre
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property Empresa() As Integer
        Get
            Return iEmpresa
        End Get
        Set(ByVal value As Integer)
            iEmpresa = value
        End Set
    End Property
    Public Property NumPed() As Integer
        Get
            Return iNumPed
        End Get
        Set(ByVal value As Integer)
            iNumPed = value
        End Set
    End Property
    Public Property NumParc() As Integer
        Get
            Return iNumParc
        End Get
        Set(ByVal value As Integer)
            iNumParc = value
        End Set
    End Property
    ''' <summary>
    ''' The date is kept as text with no parsing or format check, so any string set here appears
    ''' unchanged in the fnToXml output.
    ''' </summary>
    Public Property DataParc() As String
        Get
            Return sDataParc
        End Get
        Set(ByVal value As String)
            sDataParc = value
        End Set
    End Property
    Public Property ValParc() As Double
        Get
            Return dValParc
        End Get
        Set(ByVal value As Double)
            dValParc = value
        End Set
    End Property
    Public Property TipoPed() As String
        Get
            Return sTipoPed
        End Get
        Set(ByVal value As String)
            sTipoPed = value
        End Set
    End Property
    Public Property NumDup() As String
        Get
            Return sNumDup
        End Get
        Set(ByVal value As String)
            sNumDup = value
        End Set
    End Property
End Class
