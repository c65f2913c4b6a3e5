' Read-only view of the customer financial record, with the same fields and JSON names as
' basFichaFinanceira but properties without setters, so values enter only through the
' constructors. Conversion from basFichaFinanceira and cloning both pass through fnToXml and the
' base XML constructor. Newtonsoft.Json cannot assign read-only properties, so fnDeserializar
' reads the JSON into a basFichaFinanceira and converts the result.
Imports System.Xml
Imports System.Xml.Linq
Imports Newtonsoft.Json

Public Class basFichaFinanceiraResumo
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
    Public Sub New(p_objFichaFinanceira As basFichaFinanceira)
        ' The editable record's fields are copied through its XML form, so later changes to
        ' p_objFichaFinanceira do not reach this summary.
        MyBase.New(p_objFichaFinanceira.fnToXml)
    End Sub

    Public Function Clone() As basFichaFinanceiraResumo
        Try
            Return New basFichaFinanceiraResumo(Me.fnToXml)
        Catch e As Exception
            Throw e
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            ' Serialization uses the getters and produces the same keys as
            ' basFichaFinanceira.fnSerializar, which is what lets fnDeserializar parse the text.
            Return JsonConvert.SerializeObject(Me)
        Catch e As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(ByVal p_objFichaFinanceira As basFichaFinanceiraResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objFichaFinanceira)
        Catch e As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(ByVal p_strJson As String) As basFichaFinanceiraResumo
        Try
            ' Deserializing into the editable class runs its setters, so string values over the
            ' limits there are cut to eight characters, or one for Situacaocliente, before
            ' reaching the summary.
            Dim objFicha As basFichaFinanceira = JsonConvert.DeserializeObject(Of basFichaFinanceira)(p_strJson)
            ' DeserializeObject returns Nothing for JSON such as null, and this check keeps that
            ' Nothing away from the conversion constructor, which calls fnToXml on its argument.
            If objFicha Is Nothing Then Return Nothing
            Return New basFichaFinanceiraResumo(objFicha)
        Catch e As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' No setter is provided, so to edit values a caller must build a basFichaFinanceira from the
    ''' summary and convert it back.
    ''' </summary>
    <JsonProperty("EMPRESA")> _
    Public Overloads ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    <JsonProperty("CODCLIENTE")> _
    Public Overloads ReadOnly Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
    End Property

    <JsonProperty("MAIORCOMPRA")> _
    Public Overloads ReadOnly Property Maiorcompra() As Double
        Get
            Return dblMaiorcompra
        End Get
    End Property

    <JsonProperty("MENORCOMPRA")> _
    Public Overloads ReadOnly Property Menorcompra() As Double
        Get
            Return dblMenorcompra
        End Get
    End Property

    <JsonProperty("COMPRAMEDIA")> _
    Public Overloads ReadOnly Property Compramedia() As Double
        Get
            Return dblCompramedia
        End Get
    End Property

    <JsonProperty("MAIORATRASO")> _
    Public Overloads ReadOnly Property Maioratraso() As Integer
        Get
            Return intMaioratraso
        End Get
    End Property

    <JsonProperty("MENORATRASO")> _
    Public Overloads ReadOnly Property Menoratraso() As Integer
        Get
            Return intMenoratraso
        End Get
    End Property

    <JsonProperty("ATRASOMEDIO")> _
    Public Overloads ReadOnly Property Atrasomedio() As Integer
        Get
            Return intAtrasomedio
        End Get
    End Property

    <JsonProperty("LIMITEDECREDITO")> _
    Public Overloads ReadOnly Property Limitedecredito() As Double
        Get
            Return dblLimitedecredito
        End Get
    End Property

    <JsonProperty("LIMITEDISPONIVEL")> _
    Public Overloads ReadOnly Property Limitedisponivel() As Double
        Get
            Return dblLimitedisponivel
        End Get
    End Property

    <JsonProperty("TITULOSABERTOS")> _
    Public Overloads ReadOnly Property Titulosabertos() As Double
        Get
            Return dblTitulosabertos
        End Get
    End Property

    <JsonProperty("DATAPRIMEIRACOMPRA")> _
    Public Overloads ReadOnly Property Dataprimeiracompra() As String
        Get
            Return strDataprimeiracompra
        End Get
    End Property

    <JsonProperty("DATAULTIMACOMPRA")> _
    Public Overloads ReadOnly Property Dataultimacompra() As String
        Get
            Return strDataultimacompra
        End Get
    End Property

    <JsonProperty("VALORULTIMACOMPRA")> _
    Public Overloads ReadOnly Property Valorultimacompra() As Double
        Get
            Return dblValorultimacompra
        End Get
    End Property

    <JsonProperty("SITUACAOCLIENTE")> _
    Public Overloads ReadOnly Property Situacaocliente() As String
        Get
            Return strSituacaocliente
        End Get
    End Property

    <JsonProperty("DATAATUALIZACAO")> _
    Public Overloads ReadOnly Property Dataatualizacao() As String
        Get
            Return strDataatualizacao
        End Get
    End Property

End Class
