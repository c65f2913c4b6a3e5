' Read-only client address record that exposes the same absClienteCB fields through getters only.
' Values can therefore be set only by the constructors, either from an XDocument or by converting
' a basClienteCB through its fnToXml output. Clone makes a new copy the same way.
Imports System.Xml.Linq

Public Class basClienteCBResumo
    Inherits absClienteCB

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Takes a snapshot of an editable basClienteCB; later changes to the source are not reflected
    ''' here.
    ''' </summary>
    Public Sub New(p_objClienteCB As basClienteCB)
        MyBase.New(p_objClienteCB.fnToXml())
    End Sub

    Public Function Clone() As basClienteCBResumo
        Try
            Return New basClienteCBResumo(fnToXml)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    ''' <summary>
    ''' Getters return the stored fields unchanged, with no truncation or formatting applied on
    ''' read.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
    End Property

    Public ReadOnly Property Endereco() As String
        Get
            Return strEndereco
        End Get
    End Property

    Public ReadOnly Property Bairro() As String
        Get
            Return strBairro
        End Get
    End Property

    Public ReadOnly Property Cidade() As String
        Get
            Return strCidade
        End Get
    End Property

    Public ReadOnly Property Uf() As String
        Get
            Return strUf
        End Get
    End Property

    Public ReadOnly Property Pais() As String
        Get
            Return strPais
        End Get
    End Property

    Public ReadOnly Property Cep() As String
        Get
            Return strCep
        End Get
    End Property

    Public ReadOnly Property Cxapostal() As String
        Get
            Return strCxapostal
        End Get
    End Property

    Public ReadOnly Property Codbco() As String
        Get
            Return strCodbco
        End Get
    End Property

    Public ReadOnly Property Codage() As String
        Get
            Return strCodage
        End Get
    End Property

    Public ReadOnly Property Codcidade() As Integer
        Get
            Return intCodcidade
        End Get
    End Property

End Class
