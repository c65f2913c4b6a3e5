' Exposes the remittance fields as read-write properties, each mapped to an uppercase JSON key,
' and converts to and from JSON text with Newtonsoft.Json. String setters cut overlong values to a
' fixed maximum length. Because JSON deserialization goes through these setters, the limits also
' apply to parsed input. Copies are made by round-tripping through the base class XML, either to
' clone this object or to build one from a read-only summary object, and numeric properties are
' stored as given.
Imports Newtonsoft.Json
Public Class basRemessa
	Inherits absRemessa

#Region "Propriedades"

    <JsonProperty("EMPRESA")>
    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    <JsonProperty("TPCODIGO")>
    Public Property Tpcodigo() As Integer
        Get
            Return intTpcodigo
        End Get
        Set(ByVal Value As Integer)
            intTpcodigo = Value
        End Set
    End Property

    ''' <summary>
    ''' The JSON key names match those of the read-only summary class, so text written by either
    ''' class can be read as this one.
    ''' </summary>
    <JsonProperty("NUMDUP")>
    Public Property Numdup() As String
        Get
            Return strNumdup
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as given. A longer value is cut,
            ' not rejected: 35 characters keep the first 30.
            If Value IsNot Nothing AndAlso Value.Length > 30 Then
                strNumdup = Value.Substring(0, 30)
            Else
                strNumdup = Value
            End If
        End Set
    End Property

    <JsonProperty("SEQREGDUPEX")>
    Public Property Seqregdupex() As Integer
        Get
            Return intSeqregdupex
        End Get
        Set(ByVal Value As Integer)
            intSeqregdupex = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps at most three characters, so 0012 is stored as 001; an empty string or Nothing is kept
    ''' unchanged.
    ''' </summary>
    <JsonProperty("CODBCO")>
    Public Property Codbco() As String
        Get
            Return strCodbco
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 3 Then
                strCodbco = Value.Substring(0, 3)
            Else
                strCodbco = Value
            End If
        End Set
    End Property

    <JsonProperty("CODAGE")>
    Public Property Codage() As String
        Get
            Return strCodage
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 5 Then
                strCodage = Value.Substring(0, 5)
            Else
                strCodage = Value
            End If
        End Set
    End Property

    <JsonProperty("CODCTA")>
    Public Property Codcta() As String
        Get
            Return strCodcta
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 12 Then
                strCodcta = Value.Substring(0, 12)
            Else
                strCodcta = Value
            End If
        End Set
    End Property

    <JsonProperty("LOTE")>
    Public Property Lote() As Integer
        Get
            Return intLote
        End Get
        Set(ByVal Value As Integer)
            intLote = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps eight characters at most, so a nine-character value loses its last character;
    ''' Hrgeracao below keeps six in the same way.
    ''' </summary>
    <JsonProperty("DTGERACAO")>
    Public Property Dtgeracao() As String
        Get
            Return strDtgeracao
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 8 Then
                strDtgeracao = Value.Substring(0, 8)
            Else
                strDtgeracao = Value
            End If
        End Set
    End Property

    <JsonProperty("HRGERACAO")>
    Public Property Hrgeracao() As String
        Get
            Return strHrgeracao
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 6 Then
                strHrgeracao = Value.Substring(0, 6)
            Else
                strHrgeracao = Value
            End If
        End Set
    End Property

    <JsonProperty("VALORPAGAR")>
    Public Property Valorpagar() As Double
        Get
            Return dblValorpagar
        End Get
        Set(ByVal Value As Double)
            dblValorpagar = Value
        End Set
    End Property

    <JsonProperty("VALORLIQUIDO")>
    Public Property Valorliquido() As Double
        Get
            Return dblValorliquido
        End Get
        Set(ByVal Value As Double)
            dblValorliquido = Value
        End Set
    End Property

    <JsonProperty("NOSSONUM")>
    Public Property Nossonum() As String
        Get
            Return strNossonum
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 30 Then
                strNossonum = Value.Substring(0, 30)
            Else
                strNossonum = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the first character is kept, so AB is stored as A; Situacaorecebimento has the same
    ''' one-character limit.
    ''' </summary>
    <JsonProperty("TIPOREMESSA")>
    Public Property Tiporemessa() As String
        Get
            Return strTiporemessa
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 1 Then
                strTiporemessa = Value.Substring(0, 1)
            Else
                strTiporemessa = Value
            End If
        End Set
    End Property

    <JsonProperty("SITUACAORECEBIMENTO")>
    Public Property Situacaorecebimento() As String
        Get
            Return strSituacaorecebimento
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 1 Then
                strSituacaorecebimento = Value.Substring(0, 1)
            Else
                strSituacaorecebimento = Value
            End If
        End Set
    End Property

    <JsonProperty("OCORRENCIARETORNO")>
    Public Property Ocorrenciaretorno() As String
        Get
            Return strOcorrenciaretorno
        End Get
        Set(ByVal Value As String)
            ' This is the widest limit in the class: up to 1000 characters are kept.
            If Value IsNot Nothing AndAlso Value.Length > 1000 Then
                strOcorrenciaretorno = Value.Substring(0, 1000)
            Else
                strOcorrenciaretorno = Value
            End If
        End Set
    End Property

    <JsonProperty("USUARIO")>
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso Value.Length > 20 Then
                strUsuario = Value.Substring(0, 20)
            Else
                strUsuario = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' No range check is made. The base constructor starts this value at 1, and it stays at 1 when
    ''' deserialized JSON has no SITUACAO key.
    ''' </summary>
    <JsonProperty("SITUACAO")>
    Public Property Situacao() As Integer
        Get
            Return intSituacao
        End Get
        Set(ByVal Value As Integer)
            intSituacao = Value
        End Set
    End Property

#End Region

#Region "Construtores"

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Values read from XML go straight into the base fields, so they skip the length limits of the
    ''' setters above.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)

    End Sub

    ''' <summary>
    ''' Converts a read-only summary into an editable copy through its XML form. A Nothing argument
    ''' fails with a NullReferenceException when fnToXml is called on it.
    ''' </summary>
    Public Sub New(p_objRemessaResumo As basRemessaResumo)
        MyBase.New(p_objRemessaResumo.fnToXml())

    End Sub

#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Returns a separate object with the same field values by writing this one to XML and reading
    ''' it back; the string limits are not applied again on the way.
    ''' </summary>
    Public Function Clone() As basRemessa
        Try
            Return New basRemessa(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Métodos Compartilhados"

#Region "Métodos Públicos"
    ''' <summary>
    ''' The instance and Shared overloads produce the same JSON; the Shared one takes the object to
    ''' write as an argument.
    ''' </summary>
    Public Overloads Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Overloads Shared Function fnSerializar(p_objRemessa As basRemessa) As String
        Try
            Return JsonConvert.SerializeObject(p_objRemessa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Newtonsoft builds the object with the parameterless constructor and then calls the setters.
    ''' As a result, keys missing from the text keep the defaults and overlong strings are cut, and
    ''' the text null gives Nothing.
    ''' </summary>
    Public Overloads Shared Function fnDeserializar(p_strJson As String) As basRemessa
        Try
            Return JsonConvert.DeserializeObject(Of basRemessa)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#End Region

End Class
