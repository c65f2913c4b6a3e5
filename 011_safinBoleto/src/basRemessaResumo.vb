' Presents the same remittance fields as get-only properties under the same uppercase JSON keys as
' the editable class. Its objects can be written to JSON but cannot be changed through their
' public members. Values enter only through the constructors, either from XML or from an editable
' object converted through its XML form. fnDeserializar reuses the editable class to parse JSON
' and then copies the result.
Imports Newtonsoft.Json
Public Class basRemessaResumo
	Inherits absRemessa

#Region "Propriedades"

    ''' <summary>
    ''' Each getter returns the base field as it is. A value loaded from XML that is longer than the
    ''' editable class allows is therefore exposed at full length.
    ''' </summary>
    <JsonProperty("EMPRESA")>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    <JsonProperty("TPCODIGO")>
    Public ReadOnly Property Tpcodigo() As Integer
        Get
            Return intTpcodigo
        End Get
    End Property

    <JsonProperty("NUMDUP")>
    Public ReadOnly Property Numdup() As String
        Get
            Return strNumdup
        End Get
    End Property

    <JsonProperty("SEQREGDUPEX")>
    Public ReadOnly Property Seqregdupex() As Integer
        Get
            Return intSeqregdupex
        End Get
    End Property

    <JsonProperty("CODBCO")>
    Public ReadOnly Property Codbco() As String
        Get
            Return strCodbco
        End Get
    End Property

    <JsonProperty("CODAGE")>
    Public ReadOnly Property Codage() As String
        Get
            Return strCodage
        End Get
    End Property

    <JsonProperty("CODCTA")>
    Public ReadOnly Property Codcta() As String
        Get
            Return strCodcta
        End Get
    End Property

    <JsonProperty("LOTE")>
    Public ReadOnly Property Lote() As Integer
        Get
            Return intLote
        End Get
    End Property

    <JsonProperty("DTGERACAO")>
    Public ReadOnly Property Dtgeracao() As String
        Get
            Return strDtgeracao
        End Get
    End Property

    <JsonProperty("HRGERACAO")>
    Public ReadOnly Property Hrgeracao() As String
        Get
            Return strHrgeracao
        End Get
    End Property

    <JsonProperty("VALORPAGAR")>
    Public ReadOnly Property Valorpagar() As Double
        Get
            Return dblValorpagar
        End Get
    End Property

    <JsonProperty("VALORLIQUIDO")>
    Public ReadOnly Property Valorliquido() As Double
        Get
            Return dblValorliquido
        End Get
    End Property

    <JsonProperty("NOSSONUM")>
    Public ReadOnly Property Nossonum() As String
        Get
            Return strNossonum
        End Get
    End Property

    <JsonProperty("TIPOREMESSA")>
    Public ReadOnly Property Tiporemessa() As String
        Get
            Return strTiporemessa
        End Get
    End Property

    <JsonProperty("SITUACAORECEBIMENTO")>
    Public ReadOnly Property Situacaorecebimento() As String
        Get
            Return strSituacaorecebimento
        End Get
    End Property

    <JsonProperty("OCORRENCIARETORNO")>
    Public ReadOnly Property Ocorrenciaretorno() As String
        Get
            Return strOcorrenciaretorno
        End Get
    End Property

    <JsonProperty("USUARIO")>
    Public ReadOnly Property Usuario() As String
        Get
            Return strUsuario
        End Get
    End Property

    <JsonProperty("SITUACAO")>
    Public ReadOnly Property Situacao() As Integer
        Get
            Return intSituacao
        End Get
    End Property

#End Region

#Region "Construtores"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)

    End Sub
    ''' <summary>
    ''' Copies an editable object through its XML form, so later changes to that object do not reach
    ''' this one; passing Nothing raises a NullReferenceException.
    ''' </summary>
    Public Sub New(p_objRemessa As basRemessa)
        MyBase.New(p_objRemessa.fnToXml())

    End Sub

#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Builds a separate object with equal values by writing this one to XML and reading it back.
    ''' </summary>
    Public Function Clone() As basRemessaResumo
        Try
            Return New basRemessaResumo(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Métodos Compartilhados"

#Region "Métodos Públicos"
    ''' <summary>
    ''' Serializes all the read-only properties under the same keys as the editable class, so either
    ''' class's fnDeserializar can read the result back.
    ''' </summary>
    Public Overloads Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Overloads Shared Function fnSerializar(p_objRemessa As basRemessaResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objRemessa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Properties here have no setters, so the JSON is read as a basRemessa and copied from it.
    ''' </summary>
    Public Overloads Shared Function fnDeserializar(p_strJson As String) As basRemessaResumo
        Try
            Dim objRemessa As basRemessa = JsonConvert.DeserializeObject(Of basRemessa)(p_strJson)
            ' JSON text of null deserializes to Nothing, which is returned directly instead of
            ' being passed to the copying constructor, where it would fail.
            If objRemessa Is Nothing Then Return Nothing
            Return New basRemessaResumo(objRemessa)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#End Region

End Class
