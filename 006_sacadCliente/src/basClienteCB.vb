' Editable client address record that adds read/write properties over the fields of absClienteCB,
' and its string setters cut input down to a fixed maximum length. It can be built empty, from an
' XDocument or from a basClienteCBResumo. Both that conversion and Clone work by passing the
' source through fnToXml and back through the XML constructor.
Imports System
Imports System.Xml.Linq

Public Class basClienteCB
    Inherits absClienteCB

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Copies a read-only basClienteCBResumo into an editable object by round-tripping its fields
    ''' through XML.
    ''' </summary>
    Public Sub New(p_objClienteCBResumo As basClienteCBResumo)
        MyBase.New(p_objClienteCBResumo.fnToXml())
    End Sub

    ''' <summary>
    ''' Returns a separate object built from this one's XML, so later edits to either object do not
    ''' change the other.
    ''' </summary>
    Public Function Clone() As basClienteCB
        Try
            Return New basClienteCB(fnToXml)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
        Set(ByVal value As Integer)
            intCodcliente = value
        End Set
    End Property

    Public Property Endereco() As String
        Get
            Return strEndereco
        End Get
        Set(ByVal value As String)
            ' Values longer than 64 characters are cut to their first 64, and a Nothing value
            ' fails on value.Length. Truncation happens only in these setters, so text loaded
            ' through the XML constructor keeps its full length.
            If value.Length > 64 Then
                strEndereco = value.Substring(0, 64)
            Else
                strEndereco = value
            End If
        End Set
    End Property

    Public Property Bairro() As String
        Get
            Return strBairro
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strBairro = value.Substring(0, 20)
            Else
                strBairro = value
            End If
        End Set
    End Property

    Public Property Cidade() As String
        Get
            Return strCidade
        End Get
        Set(ByVal value As String)
            If value.Length > 40 Then
                strCidade = value.Substring(0, 40)
            Else
                strCidade = value
            End If
        End Set
    End Property

    Public Property Uf() As String
        Get
            Return strUf
        End Get
        Set(ByVal value As String)
            ' Keeps at most two characters, e.g. "SPX" is stored as "SP".
            If value.Length > 2 Then
                strUf = value.Substring(0, 2)
            Else
                strUf = value
            End If
        End Set
    End Property

    Public Property Pais() As String
        Get
            Return strPais
        End Get
        Set(ByVal value As String)
            If value.Length > 15 Then
                strPais = value.Substring(0, 15)
            Else
                strPais = value
            End If
        End Set
    End Property

    Public Property Cep() As String
        Get
            Return strCep
        End Get
        Set(ByVal value As String)
            ' Keeps at most 8 characters, so a 9-character input is stored as its first 8.
            If value.Length > 8 Then
                strCep = value.Substring(0, 8)
            Else
                strCep = value
            End If
        End Set
    End Property

    Public Property Cxapostal() As String
        Get
            Return strCxapostal
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strCxapostal = value.Substring(0, 5)
            Else
                strCxapostal = value
            End If
        End Set
    End Property

    Public Property Codbco() As String
        Get
            Return strCodbco
        End Get
        Set(ByVal value As String)
            ' Limit of 3 characters, with the same truncation rule as the other string setters.
            If value.Length > 3 Then
                strCodbco = value.Substring(0, 3)
            Else
                strCodbco = value
            End If
        End Set
    End Property

    Public Property Codage() As String
        Get
            Return strCodage
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strCodage = value.Substring(0, 5)
            Else
                strCodage = value
            End If
        End Set
    End Property

    Public Property Codcidade() As Integer
        Get
            Return intCodcidade
        End Get
        Set(ByVal value As Integer)
            intCodcidade = value
        End Set
    End Property

End Class
