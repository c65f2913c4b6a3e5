' Read-only form of the absXmlNFE record, with getters only and no length limits. It is built
' empty, from XML, or from an editable basXmlNFE by serializing that object with fnToXml and
' reading the result back. Clone does the same on itself, so each path yields an independent copy
' of the payload documents.
Imports System.Xml.Linq

Public Class basXmlNFEResumo
    Inherits absXmlNFE

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' A Nothing argument raises NullReferenceException on the fnToXml call. Values already cut by
    ''' the editable setters arrive at those lengths.
    ''' </summary>
    Public Sub New(p_objXmlNFE As basXmlNFE)
        MyBase.New(p_objXmlNFE.fnToXml)
    End Sub
#Region "Funções"

    Public Function Clone() As basXmlNFEResumo
        Try
            Return New basXmlNFEResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get

    End Property

    Public ReadOnly Property Chvnfe() As String
        Get
            Return strChvnfe
        End Get

    End Property

    Public ReadOnly Property Numped() As Integer
        Get
            Return intNumped
        End Get

    End Property

    Public ReadOnly Property Seq() As Integer
        Get
            Return intSeq
        End Get

    End Property

    Public ReadOnly Property Numnf() As String
        Get
            Return strNumnf
        End Get

    End Property

    Public ReadOnly Property Serienf() As String
        Get
            Return strSerienf
        End Get

    End Property

    ''' <summary>
    ''' Returns the stored XDocument itself, so a caller can still change its content even though
    ''' the property has no setter.
    ''' </summary>
    Public ReadOnly Property Xmlnfe() As XDocument
        Get
            Return xmlXmlnfe
        End Get

    End Property

    Public ReadOnly Property Status() As String
        Get
            Return strStatus
        End Get

    End Property

    Public ReadOnly Property Tpmov() As Integer
        Get
            Return intTpmov
        End Get

    End Property

    Public ReadOnly Property Tipofc() As String
        Get
            Return strTipofc
        End Get

    End Property

    Public ReadOnly Property Codfc() As Integer
        Get
            Return intCodfc
        End Get

    End Property

    Public ReadOnly Property Datainclusao() As String
        Get
            Return strDatainclusao
        End Get

    End Property

    Public ReadOnly Property Horainclusao() As String
        Get
            Return strHorainclusao
        End Get

    End Property

    Public ReadOnly Property Usuario() As String
        Get
            Return strUsuario
        End Get

    End Property

    ''' <summary>
    ''' As with Xmlnfe, the document returned here is the live instance, not a copy.
    ''' </summary>
    Public ReadOnly Property Conciliacao() As XDocument
        Get
            Return xmlConciliacao
        End Get

    End Property

#End Region

End Class
