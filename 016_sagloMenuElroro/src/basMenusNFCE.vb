' Two concrete classes are built on the shared base: basMenusNFCE, whose setters cap string
' lengths, and basMenusNFCEResumo, which only exposes getters. Each can be built empty, from an
' XDocument, or from the other class. Conversions and Clone serialise with fnToXml and then
' rebuild through the XML constructor, so the new object shares no fields with the source. Values
' loaded this way bypass the setters, so strings longer than the setter limits are kept whole.
Imports System.Xml.Linq

Imports sa_glo_FuncoesGlobais.Globais

Public Class basMenusNFCE
    Inherits absMenusNFCE

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a read-only instance into an editable one by round-tripping through its XML,
    ''' copying all ten fields.
    ''' </summary>
    Public Sub New(p_objMenusNFCEResumo As basMenusNFCEResumo)
        MyBase.New(p_objMenusNFCEResumo.fnToXml())
    End Sub

    ''' <summary>
    ''' The copy is a separate object built from freshly serialised XML, so later edits to either
    ''' instance do not affect the other.
    ''' </summary>
    Public Function Clone() As basMenusNFCE
        Try
            Return New basMenusNFCE(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Sequencia() As Integer
        Get
            Return intSequencia
        End Get
        Set(value As Integer)
            intSequencia = value
        End Set
    End Property

    Public Property Id() As Integer
        Get
            Return intId
        End Get
        Set(value As Integer)
            intId = value
        End Set
    End Property

    Public Property Nome() As String
        Get
            Return strNome
        End Get
        Set(value As String)
            ' Names longer than 30 characters are cut to the first 30. For example, a 35-character
            ' value keeps characters 0 to 29, while a value of 30 or fewer characters is stored
            ' unchanged.
            If value.Length > 30 Then
                strNome = value.Substring(0, 30)
            Else
                strNome = value
            End If
        End Set
    End Property

    Public Property Acao() As String
        Get
            Return strAcao
        End Get
        Set(value As String)
            ' Same 30-character cap as Nome.
            If value.Length > 30 Then
                strAcao = value.Substring(0, 30)
            Else
                strAcao = value
            End If
        End Set
    End Property

    Public Property Atalho() As String
        Get
            Return strAtalho
        End Get
        Set(value As String)
            ' Shortcut text is limited to 10 characters; for example, a 12-character value keeps
            ' its first 10.
            If value.Length > 10 Then
                strAtalho = value.Substring(0, 10)
            Else
                strAtalho = value
            End If
        End Set
    End Property

    Public Property Modificadoratalho() As String
        Get
            Return strModificadoratalho
        End Get
        Set(value As String)
            ' Same 10-character cap as Atalho.
            If value.Length > 10 Then
                strModificadoratalho = value.Substring(0, 10)
            Else
                strModificadoratalho = value
            End If
        End Set
    End Property

    Public Property Cor1() As String
        Get
            Return strCor1
        End Get
        Set(value As String)
            ' Cor1, Cor2 and Icone share a 20-character cap.
            If value.Length > 20 Then
                strCor1 = value.Substring(0, 20)
            Else
                strCor1 = value
            End If
        End Set
    End Property

    Public Property Cor2() As String
        Get
            Return strCor2
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCor2 = value.Substring(0, 20)
            Else
                strCor2 = value
            End If
        End Set
    End Property

    Public Property Icone() As String
        Get
            Return strIcone
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strIcone = value.Substring(0, 20)
            Else
                strIcone = value
            End If
        End Set
    End Property

End Class


''' <summary>
''' Read-only form of the same entry. Its values can only come from the constructors, that is, from
''' XML or from a basMenusNFCE.
''' </summary>
Public Class basMenusNFCEResumo
    Inherits absMenusNFCE

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Takes a snapshot of the editable object's current values. Later changes to that object are
    ''' not reflected here.
    ''' </summary>
    Public Sub New(p_objMenusNFCE As basMenusNFCE)
        MyBase.New(p_objMenusNFCE.fnToXml())
    End Sub

    Public Function Clone() As basMenusNFCEResumo
        Try
            Return New basMenusNFCEResumo(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Every property here lacks a setter, so changing a value means building a new instance.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Sequencia() As Integer
        Get
            Return intSequencia
        End Get
    End Property

    Public ReadOnly Property Id() As Integer
        Get
            Return intId
        End Get
    End Property

    Public ReadOnly Property Nome() As String
        Get
            Return strNome
        End Get
    End Property

    Public ReadOnly Property Acao() As String
        Get
            Return strAcao
        End Get
    End Property

    Public ReadOnly Property Atalho() As String
        Get
            Return strAtalho
        End Get
    End Property

    Public ReadOnly Property Modificadoratalho() As String
        Get
            Return strModificadoratalho
        End Get
    End Property

    Public ReadOnly Property Cor1() As String
        Get
            Return strCor1
        End Get
    End Property

    Public ReadOnly Property Cor2() As String
        Get
            Return strCor2
        End Get
    End Property

    Public ReadOnly Property Icone() As String
        Get
            Return strIcone
        End Get
    End Property

End Class
