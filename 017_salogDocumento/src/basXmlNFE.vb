' Editable form of the absXmlNFE record: every field has a getter and a setter, and each string
' setter cuts its value to a fixed maximum length before storing it. Instances come empty, from an
' XML document, or from a basXmlNFEResumo by passing its fnToXml output back through the XML
' constructor. Clone follows the same route on itself. The limits apply only to the setters,
' because the XML constructor assigns fields directly and keeps longer values whole.
Imports System.Xml.Linq
Public Class basXmlNFE
    Inherits absXmlNFE

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Turns the read-only form into an editable one through XML. A Nothing argument raises
    ''' NullReferenceException on the fnToXml call.
    ''' </summary>
    Public Sub New(p_objXmlNFEResumo As basXmlNFEResumo)
        MyBase.New(p_objXmlNFEResumo.fnToXml)
    End Sub

#Region "Funções"

    ''' <summary>
    ''' Rebuilding from fnToXml gives the clone its own copies of the two payload documents. fnToXml
    ''' copies their roots, and the XML constructor wraps the copied elements in new documents.
    ''' </summary>
    Public Function Clone() As basXmlNFE
        Try
            Return New basXmlNFE(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Keys longer than 44 characters keep only the first 44. As in every string setter here,
    ''' assigning Nothing throws NullReferenceException on Length.
    ''' </summary>
    Public Property Chvnfe() As String
        Get
            Return strChvnfe
        End Get
        Set(ByVal value As String)
            If value.Length > 44 Then
                strChvnfe = value.Substring(0, 44)
            Else
                strChvnfe = value
            End If
        End Set
    End Property

    Public Property Numped() As Integer
        Get
            Return intNumped
        End Get
        Set(ByVal value As Integer)
            intNumped = value
        End Set
    End Property

    Public Property Seq() As Integer
        Get
            Return intSeq
        End Get
        Set(ByVal value As Integer)
            intSeq = value
        End Set
    End Property

    Public Property Numnf() As String
        Get
            Return strNumnf
        End Get
        Set(ByVal value As String)
            ' A 13-character value such as 1234567890123 is stored as 123456789012.
            If value.Length > 12 Then
                strNumnf = value.Substring(0, 12)
            Else
                strNumnf = value
            End If
        End Set
    End Property

    Public Property Serienf() As String
        Get
            Return strSerienf
        End Get
        Set(ByVal value As String)
            If value.Length > 3 Then
                strSerienf = value.Substring(0, 3)
            Else
                strSerienf = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the reference as given, so later changes to that document show up here and in the
    ''' next fnToXml.
    ''' </summary>
    Public Property Xmlnfe() As XDocument
        Get
            Return xmlXmlnfe
        End Get
        Set(ByVal value As XDocument)
            xmlXmlnfe = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal value As String)
            ' Status and Tipofc keep one character, so "AB" becomes "A", while an empty string
            ' passes unchanged.
            If value.Length > 1 Then
                strStatus = value.Substring(0, 1)
            Else
                strStatus = value
            End If
        End Set
    End Property

    Public Property Tpmov() As Integer
        Get
            Return intTpmov
        End Get
        Set(ByVal value As Integer)
            intTpmov = value
        End Set
    End Property

    Public Property Tipofc() As String
        Get
            Return strTipofc
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTipofc = value.Substring(0, 1)
            Else
                strTipofc = value
            End If
        End Set
    End Property

    Public Property Codfc() As Integer
        Get
            Return intCodfc
        End Get
        Set(ByVal value As Integer)
            intCodfc = value
        End Set
    End Property

    Public Property Datainclusao() As String
        Get
            Return strDatainclusao
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDatainclusao = value.Substring(0, 8)
            Else
                strDatainclusao = value
            End If
        End Set
    End Property

    Public Property Horainclusao() As String
        Get
            Return strHorainclusao
        End Get
        Set(ByVal value As String)
            ' A value like 12:30:45.123 is cut to 12:30:45.
            If value.Length > 8 Then
                strHorainclusao = value.Substring(0, 8)
            Else
                strHorainclusao = value
            End If
        End Set
    End Property

    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal value As String)
            If value.Length > 30 Then
                strUsuario = value.Substring(0, 30)
            Else
                strUsuario = value
            End If
        End Set
    End Property

    Public Property Conciliacao() As XDocument
        Get
            Return xmlConciliacao
        End Get
        Set(ByVal value As XDocument)
            xmlConciliacao = value
        End Set
    End Property

#End Region

End Class
