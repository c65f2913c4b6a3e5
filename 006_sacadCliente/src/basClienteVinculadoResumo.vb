' Read-only client summary built on absCliente that adds a selection flag and exposes a small set
' of client fields for JSON output. Newtonsoft.Json attributes give each of those properties an
' upper-case key. Instances come from an XDocument or from a basCliente converted through its XML.
' The instance fnSerializar writes this object, while the shared fnSerializar and fnDeserializar
' convert basClienteResumo objects to and from JSON.
Option Strict Off
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports sa_glo_FuncoesGlobais

Public Class basClienteVinculadoResumo
    Inherits absCliente

    Private blnSelecao As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(p_objCliente As basCliente)
        MyBase.New(p_objCliente.fnToXml())
    End Sub

    ''' <summary>
    ''' Returns a basClienteResumo built from this object's XML rather than an instance of this
    ''' class.
    ''' </summary>
    Public Function Clone() As basClienteResumo
        Try
            Return New basClienteResumo(fnToXml())
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(ByVal p_objCliente As basClienteResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objCliente)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(ByVal p_strJson As String) As basClienteResumo
        Try
            Return JsonConvert.DeserializeObject(Of basClienteResumo)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Selecao has no JsonProperty attribute, so it is serialized under its own property name.
    ''' </summary>
    Public Property Selecao As Boolean
        Get
            Return Me.blnSelecao
        End Get
        Set(value As Boolean)
            Me.blnSelecao = value
        End Set
    End Property

    <JsonProperty("CODIGO")>
    Public ReadOnly Property Codigo As Integer
        Get
            Return Me.intCodcliente
        End Get
    End Property

    <JsonProperty("NOME")>
    Public ReadOnly Property Nome As String
        Get
            Return Me.strRazsocial
        End Get
    End Property

    ''' <summary>
    ''' Returns the formatted document only when the trimmed value is non-empty, numeric and exactly
    ''' 11 or 14 characters long; otherwise it returns an empty string, e.g. "12345" gives "". The
    ''' untrimmed field is what gets passed to the formatter.
    ''' </summary>
    <JsonProperty("CPFCNPJ")>
    Public ReadOnly Property CPFCNPJ() As String
        Get
            If Me.strCgccpf.Trim() <> "" AndAlso IsNumeric(Me.strCgccpf.Trim()) Then
                If Me.strCgccpf.Trim().Length = 11 OrElse Me.strCgccpf.Trim().Length = 14 Then
                    Return Globais.fnFormataCPFouCNPJ(Me.strCgccpf)
                End If
            End If

            Return ""
        End Get
    End Property

    <JsonProperty("UF")>
    Public ReadOnly Property Uf As String
        Get
            Return Me.strUf
        End Get
    End Property

    <JsonProperty("CIDADE")>
    Public ReadOnly Property Cidade As String
        Get
            Return Me.strCidade
        End Get
    End Property

    <JsonProperty("LOGRADOURO")>
    Public ReadOnly Property Logradouro As String
        Get
            Return Me.strEndereco
        End Get
    End Property

    ''' <summary>
    ''' Picks the first of the four phone numbers that is not blank after trimming and pairs it with
    ''' its matching area code. For example, an empty phone 1 with phone 2 "5555-1234" and area code
    ''' "11" gives "(11) - 5555-1234". A blank area code yields "() - " before the number, and when
    ''' all four phones are blank the result is "".
    ''' </summary>
    <JsonProperty("TELEFONE")>
    Public ReadOnly Property Telefone As String
        Get
            If Not String.IsNullOrEmpty(Me.strTelefone1.Trim()) Then
                Return "(" + Me.strDdd1.Trim() + ") - " + Me.strTelefone1.Trim()
            ElseIf Not String.IsNullOrEmpty(Me.strTelefone2.Trim()) Then
                Return "(" + Me.strDdd2.Trim() + ") - " + Me.strTelefone2.Trim()
            ElseIf Not String.IsNullOrEmpty(Me.strTelefone3.Trim()) Then
                Return "(" + Me.strDdd3.Trim() + ") - " + Me.strTelefone3.Trim()
            ElseIf Not String.IsNullOrEmpty(Me.strTelefone4.Trim()) Then
                Return "(" + Me.strDdd4.Trim() + ") - " + Me.strTelefone4.Trim()
            Else
                Return ""
            End If
        End Get
    End Property

    <JsonProperty("NOMEFANTASIA")>
    Public ReadOnly Property NomeFantasia As String
        Get
            Return Me.strNomefant
        End Get
    End Property
End Class
