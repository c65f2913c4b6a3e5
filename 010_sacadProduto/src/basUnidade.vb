''' <summary>
''' Editable unit record that exposes the base fields as properties whose setters cut strings to
''' fixed lengths. It converts to and from basUnidadeResumo, and to itself, by passing the base XML
''' through the XML constructor.
''' </summary>
Public Class basUnidade
    Inherits absUnidade 
    '##INICIO CONSTRUTOR GERADO AUTOMATICAMENTE SCRIPT	
    Public Sub New()
        MyBase.New()
    End Sub
    '##FIM CONSTRUTOR GERADO AUTOMATICAMENTE SCRIPT	

    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(p_objUnidadeResumo As basUnidadeResumo)
        ' Copies all five fields, not just the two the summary exposes, since fnToXml writes every
        ' base field.
        MyBase.New(p_objUnidadeResumo.fnToXml())
    End Sub

    Public Function Clone() As basUnidade
        Try
            ' The XML round trip yields an independent copy, and fields rebuilt this way skip the
            ' setter truncation.
            Return New basUnidade(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '##INICIO PROPIEDADES GERADAS AUTOMATICAMENTE SCRIPT	
    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal Value As String)
            ' Keeps at most 2 characters, so "ABC" becomes "AB". Value must not be Nothing,
            ' because Length is read before any assignment.
            If Value.Length > 2 Then
                strCodigo = Value.Substring(0, 2)
            Else
                strCodigo = Value
            End If
        End Set
    End Property

    Public Property Dscund() As String
        Get
            Return strDscund
        End Get
        Set(ByVal Value As String)
            ' Same cut at 15 characters, so a 20-character description keeps its first 15.
            If Value.Length > 15 Then
                strDscund = Value.Substring(0, 15)
            Else
                strDscund = Value
            End If
        End Set
    End Property

    Public Property Statuscalces() As String
        Get
            Return strStatuscalces
        End Get
        Set(ByVal Value As String)
            If Value.Length > 10 Then
                strStatuscalces = Value.Substring(0, 10)
            Else
                strStatuscalces = Value
            End If
        End Set
    End Property

    Public Property Statusvertis() As String
        Get
            Return strStatusvertis
        End Get
        Set(ByVal Value As String)
            If Value.Length > 10 Then
                strStatusvertis = Value.Substring(0, 10)
            Else
                strStatusvertis = Value
            End If
        End Set
    End Property

    '##FIM PROPIEDADES GERADAS AUTOMATICAMENTE SCRIPT	
End Class
