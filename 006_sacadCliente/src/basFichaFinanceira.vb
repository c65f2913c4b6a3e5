' Read-write form of the customer financial record, exposing every field of absFichaFinanceira as
' a public property with an upper-case JSON name. It adds XML-based copying and Newtonsoft.Json
' conversion. Clone and the constructor taking a basFichaFinanceiraResumo both go through fnToXml
' and the base XML constructor, so the new object shares no state with its source. JSON is
' produced from the public properties and read back through the parameterless constructor and the
' property setters, which is where the string length limits are enforced.
Imports System.Xml
Imports System.Xml.Linq
Imports Newtonsoft.Json

''' -----------------------------------------------------------------------------
''' Project	 : sa_cad_Cliente
''' Class	 : basFichaFinanceira
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Classe concreta referente a Ficha Financeira do cliente
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class basFichaFinanceira
    Inherits absFichaFinanceira

    ' Construtor padrão
    Public Sub New()
        MyBase.New()
    End Sub
    ' Construtor a partir de um xml
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ' Construtor para cópia ou conversao
    Public Sub New(p_objFichaFinanceiraResumo As basFichaFinanceiraResumo)
        ' The summary is turned into XML and read back field by field without calling the setters,
        ' so string fields keep whatever length the source held.
        MyBase.New(p_objFichaFinanceiraResumo.fnToXml)
    End Sub

    Public Function Clone() As basFichaFinanceira
        Try
            ' The XML round trip yields a new object whose fields are the values sbMontaPorXml
            ' reads back from this record's own XML.
            Return New basFichaFinanceira(Me.fnToXml)
        Catch e As Exception
            Throw e
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            ' By default Newtonsoft.Json writes public members only, so the output holds the
            ' sixteen properties under their JsonProperty names and not the protected fields
            ' themselves.
            Return JsonConvert.SerializeObject(Me)
        Catch e As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shared form for callers holding only a reference; it gives the same text as the instance
    ''' method for the same object.
    ''' </summary>
    Public Shared Function fnSerializar(ByVal p_objFichaFinanceira As basFichaFinanceira) As String
        Try
            Return JsonConvert.SerializeObject(p_objFichaFinanceira)
        Catch e As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(ByVal p_strJson As String) As basFichaFinanceira
        Try
            ' The public parameterless constructor zeroes every field first. Each JSON key
            ' matching a JsonProperty name then goes through its setter, while absent keys leave
            ' the zero or empty default in place.
            Return JsonConvert.DeserializeObject(Of basFichaFinanceira)(p_strJson)
        Catch e As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' basFichaFinanceiraResumo uses the same upper-case names, so JSON written by either class can
    ''' be read by the other's fnDeserializar.
    ''' </summary>
    <JsonProperty("EMPRESA")> _
    Public Overloads Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    <JsonProperty("CODCLIENTE")> _
    Public Overloads Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
        Set(ByVal Value As Integer)
            intCodcliente = Value
        End Set
    End Property

    <JsonProperty("MAIORCOMPRA")> _
    Public Overloads Property Maiorcompra() As Double
        Get
            Return dblMaiorcompra
        End Get
        Set(ByVal Value As Double)
            dblMaiorcompra = Value
        End Set
    End Property

    <JsonProperty("MENORCOMPRA")> _
    Public Overloads Property Menorcompra() As Double
        Get
            Return dblMenorcompra
        End Get
        Set(ByVal Value As Double)
            dblMenorcompra = Value
        End Set
    End Property

    <JsonProperty("COMPRAMEDIA")> _
    Public Overloads Property Compramedia() As Double
        Get
            Return dblCompramedia
        End Get
        Set(ByVal Value As Double)
            dblCompramedia = Value
        End Set
    End Property

    <JsonProperty("MAIORATRASO")> _
    Public Overloads Property Maioratraso() As Integer
        Get
            Return intMaioratraso
        End Get
        Set(ByVal Value As Integer)
            intMaioratraso = Value
        End Set
    End Property

    <JsonProperty("MENORATRASO")> _
    Public Overloads Property Menoratraso() As Integer
        Get
            Return intMenoratraso
        End Get
        Set(ByVal Value As Integer)
            intMenoratraso = Value
        End Set
    End Property

    <JsonProperty("ATRASOMEDIO")> _
    Public Overloads Property Atrasomedio() As Integer
        Get
            Return intAtrasomedio
        End Get
        Set(ByVal Value As Integer)
            intAtrasomedio = Value
        End Set
    End Property

    <JsonProperty("LIMITEDECREDITO")> _
    Public Overloads Property Limitedecredito() As Double
        Get
            Return dblLimitedecredito
        End Get
        Set(ByVal Value As Double)
            dblLimitedecredito = Value
        End Set
    End Property

    <JsonProperty("LIMITEDISPONIVEL")> _
    Public Overloads Property Limitedisponivel() As Double
        Get
            Return dblLimitedisponivel
        End Get
        Set(ByVal Value As Double)
            dblLimitedisponivel = Value
        End Set
    End Property

    <JsonProperty("TITULOSABERTOS")> _
    Public Overloads Property Titulosabertos() As Double
        Get
            Return dblTitulosabertos
        End Get
        Set(ByVal Value As Double)
            dblTitulosabertos = Value
        End Set
    End Property

    <JsonProperty("DATAPRIMEIRACOMPRA")> _
    Public Overloads Property Dataprimeiracompra() As String
        Get
            Return strDataprimeiracompra
        End Get
        Set(ByVal Value As String)
            ' Values longer than eight characters keep only the first eight, so "ABCDEFGHIJ" is
            ' stored as "ABCDEFGH"; shorter values are stored as given.
            If Value.Length > 8 Then
                strDataprimeiracompra = Value.Substring(0, 8)
            Else
                strDataprimeiracompra = Value
            End If
        End Set
    End Property

    <JsonProperty("DATAULTIMACOMPRA")> _
    Public Overloads Property Dataultimacompra() As String
        Get
            Return strDataultimacompra
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDataultimacompra = Value.Substring(0, 8)
            Else
                strDataultimacompra = Value
            End If
        End Set
    End Property

    <JsonProperty("VALORULTIMACOMPRA")> _
    Public Overloads Property Valorultimacompra() As Double
        Get
            Return dblValorultimacompra
        End Get
        Set(ByVal Value As Double)
            dblValorultimacompra = Value
        End Set
    End Property

    <JsonProperty("SITUACAOCLIENTE")> _
    Public Overloads Property Situacaocliente() As String
        Get
            Return strSituacaocliente
        End Get
        Set(ByVal Value As String)
            ' Only the first character is kept, so "AB" is stored as "A", and an empty string
            ' stays empty.
            If Value.Length > 1 Then
                strSituacaocliente = Value.Substring(0, 1)
            Else
                strSituacaocliente = Value
            End If
        End Set
    End Property

    <JsonProperty("DATAATUALIZACAO")> _
    Public Overloads Property Dataatualizacao() As String
        Get
            Return strDataatualizacao
        End Get
        Set(ByVal Value As String)
            ' Same eight-character limit as the two purchase date properties.
            If Value.Length > 8 Then
                strDataatualizacao = Value.Substring(0, 8)
            Else
                strDataatualizacao = Value
            End If
        End Set
    End Property

End Class
