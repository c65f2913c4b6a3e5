' Exposes the record held by absDadosRetorno in two shapes for JSON: clsDadosRetorno with all
' fields as settable properties, and clsDadosRetornoResumo with ten read-only properties that also
' carry display captions. Both types clone themselves and convert into each other by passing
' fnToXml output to an XDocument constructor. As a result, every copy passes through the trimming
' in fnToXml and ends with Status as Nothing. Both serialize with Json.NET using uppercase keys
' that match between the two types. This lets clsDadosRetornoResumo read its JSON through
' clsDadosRetorno and then convert.
Imports Newtonsoft.Json
Imports System.ComponentModel

''' -----------------------------------------------------------------------------
''' Class	 : clsDadosRetorno
''' -----------------------------------------------------------------------------
''' <summary>
''' Representa a class utilizada no Proxy para a serializacao do serviço.
''' </summary>
''' <remarks>
''' </remarks>
Public Class clsDadosRetorno
    Inherits absDadosRetorno

#Region " Construtores "
    ''' <summary>
    ''' Leaves every field as an empty string; Json.NET uses this constructor when deserializing, so
    ''' keys absent from the JSON stay empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Fields are filled from the DadosRetorno elements; Status stays Nothing because the XML
    ''' carries no element for it.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' All twenty XML fields are copied, including Empresa, Banco and the others that
    ''' clsDadosRetornoResumo keeps but does not expose as properties.
    ''' </summary>
    Public Sub New(ByVal p_objEntrada As clsDadosRetornoResumo)
        MyBase.New(p_objEntrada.fnToXml)
    End Sub
#End Region

#Region " Clone "
    Public Function Clone() As clsDadosRetorno
        Try
            ' The copy goes through XML, so its values are trimmed versions of these and its
            ' Status is Nothing rather than this object's value.
            Return New clsDadosRetorno(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Serialização"
    Public Function fnSerializar() As String
        Try
            ' Writes all twenty-one public properties under their JsonProperty keys; the protected
            ' fields themselves are not serialized.
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(ByVal p_objclsDadosRetorno As clsDadosRetorno) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsDadosRetorno)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Json.NET creates the object with the parameterless constructor and then assigns each key it
    ''' finds. A key with a JSON null sets its field to Nothing, which makes a later Clone or
    ''' conversion fail at Trim.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As clsDadosRetorno
        Try
            Return JsonConvert.DeserializeObject(Of clsDadosRetorno)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Properties"

    ' Dados cobrança
    <JsonProperty("EMPRESA")>
    Public Property Empresa() As String
        Get
            ' Properties read and write the inherited fields directly with no trimming or checks,
            ' so whatever is set here is what Json.NET serializes.
            Return strEmpresa
        End Get
        Set(ByVal value As String)
            strEmpresa = value
        End Set
    End Property

    <JsonProperty("RAZAOSOCIALEMPRESA")>
    Public Property RazaoSocialEmpresa() As String
        Get
            Return strRazaoSocialEmpresa
        End Get
        Set(ByVal value As String)
            strRazaoSocialEmpresa = value
        End Set
    End Property

    <JsonProperty("CODIGOTIPODUPLICATA")>
    Public Property CodigoTipoDuplicata() As String
        Get
            Return strCodigoTipoDuplicata
        End Get
        Set(ByVal value As String)
            strCodigoTipoDuplicata = value
        End Set
    End Property

    <JsonProperty("NUMERODUPLICATA")>
    Public Property NumeroDuplicata() As String
        Get
            Return strNumeroDuplicata
        End Get
        Set(ByVal value As String)
            strNumeroDuplicata = value
        End Set
    End Property

    <JsonProperty("DATAEMISSAO")>
    Public Property DataEmissao() As String
        Get
            Return strDataEmissao
        End Get
        Set(ByVal value As String)
            strDataEmissao = value
        End Set
    End Property

    <JsonProperty("DATAVENCIMENTO")>
    Public Property DataVencimento() As String
        Get
            Return strDataVencimento
        End Get
        Set(ByVal value As String)
            strDataVencimento = value
        End Set
    End Property

    <JsonProperty("BANCO")>
    Public Property Banco() As String
        Get
            Return strBanco
        End Get
        Set(ByVal value As String)
            strBanco = value
        End Set
    End Property

    <JsonProperty("USUARIO")>
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal value As String)
            strUsuario = value
        End Set
    End Property


    'dados som receber
    <JsonProperty("RAZAOSOCIALCLIENTE")>
    Public Property RazaoSocialCliente() As String
        Get
            Return strRazaoSocialCliente
        End Get
        Set(ByVal value As String)
            strRazaoSocialCliente = value
        End Set
    End Property

    <JsonProperty("CARTEIRA")>
    Public Property Carteira() As String
        Get
            Return strCarteira
        End Get
        Set(ByVal value As String)
            strCarteira = value
        End Set
    End Property

    <JsonProperty("AGENCIA")>
    Public Property Agencia() As String
        Get
            Return strAgencia
        End Get
        Set(ByVal value As String)
            strAgencia = value
        End Set
    End Property

    <JsonProperty("CONTA")>
    Public Property Conta() As String
        Get
            Return strConta
        End Get
        Set(ByVal value As String)
            strConta = value
        End Set
    End Property

    'dados valores e ocorrencia
    <JsonProperty("NOSSONUMERO")>
    Public Property NossoNumero() As String
        Get
            Return strNossoNumero
        End Get
        Set(ByVal value As String)
            strNossoNumero = value
        End Set
    End Property

    <JsonProperty("VALOR")>
    Public Property Valor() As String
        Get
            Return strValor
        End Get
        Set(ByVal value As String)
            strValor = value
        End Set
    End Property

    <JsonProperty("VALORPAGO")>
    Public Property ValorPago() As String
        Get
            Return strValorPago
        End Get
        Set(ByVal value As String)
            strValorPago = value
        End Set
    End Property

    <JsonProperty("DATAPAGAMENTO")>
    Public Property DataPagamento() As String
        Get
            Return strDataPagamento
        End Get
        Set(ByVal value As String)
            strDataPagamento = value
        End Set
    End Property

    <JsonProperty("CODIGOOCORRENCIA")>
    Public Property CodigoOcorrencia() As String
        Get
            Return strCodigoOcorrencia
        End Get
        Set(ByVal value As String)
            strCodigoOcorrencia = value
        End Set
    End Property

    <JsonProperty("MOTIVOOCORRENCIA")>
    Public Property MotivoOcorrencia() As String
        Get
            Return strMotivoOcorrencia
        End Get
        Set(ByVal value As String)
            strMotivoOcorrencia = value
        End Set
    End Property

    <JsonProperty("CODIGOUSUARIOREMESSA")>
    Public Property CodigoUsuarioRemessa() As String
        Get
            Return strCodigoUsuarioRemessa
        End Get
        Set(ByVal value As String)
            strCodigoUsuarioRemessa = value
        End Set
    End Property

    ''' <summary>
    ''' Status is the only field exposed only here and in JSON; it does not pass through fnToXml, so
    ''' Clone and conversion to clsDadosRetornoResumo do not carry it.
    ''' </summary>
    <JsonProperty("STATUS")>
    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal value As String)
            strStatus = value
        End Set
    End Property

    <JsonProperty("SITDUP")>
    Public Property SitDup() As String
        Get
            Return strSitDup
        End Get
        Set(ByVal value As String)
            strSitDup = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Uses the same fields as clsDadosRetorno but shows only ten of them, read-only. The hidden fields
''' still travel through its XML conversions.
''' </summary>
Public Class clsDadosRetornoResumo
    Inherits absDadosRetorno

#Region " Construtores "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' The source's fnToXml runs first, so this conversion throws if any of the source's twenty XML
    ''' fields holds Nothing.
    ''' </summary>
    Public Sub New(ByVal p_objEntrada As clsDadosRetorno)
        MyBase.New(p_objEntrada.fnToXml)
    End Sub
#End Region

#Region " Clone "
    Public Function Clone() As clsDadosRetornoResumo
        Try
            ' Cloning through XML keeps all twenty XML fields, not only the ten shown, and trims
            ' them.
            Return New clsDadosRetornoResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Serialização"
    Public Function fnSerializar() As String
        Try
            ' Only the ten read-only properties are written. The JSON therefore lacks keys such as
            ' EMPRESA or BANCO, and reading it back leaves those fields empty.
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(ByVal p_objclsDadosRetorno As clsDadosRetornoResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsDadosRetorno)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The properties have no setters, so Json.NET cannot assign them directly. The JSON is
    ''' read by clsDadosRetorno.fnDeserializar, which uses the same keys with settable
    ''' properties, and the result is converted through XML, so values come back trimmed.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As clsDadosRetornoResumo
        Try
            Dim objDados As clsDadosRetorno = clsDadosRetorno.fnDeserializar(p_strJson)
            ' Json.NET returns Nothing for input such as the JSON text null, and that result is
            ' passed on instead of being converted.
            If objDados Is Nothing Then Return Nothing
            ' For {"VALOR":" 10,00 "} the intermediate object holds " 10,00 " with every other
            ' field empty, and the conversion yields Valor "10,00".
            Return New clsDadosRetornoResumo(objDados)
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' DisplayName supplies the caption that components reading property descriptors, such as
    ''' data-bound grids, show in place of the property name; the JSON key stays RAZAOSOCIALCLIENTE.
    ''' </summary>
    <DisplayName("Razão Social")>
    <JsonProperty("RAZAOSOCIALCLIENTE")>
    Public ReadOnly Property RazaoSocialCliente() As String
        Get
            Return strRazaoSocialCliente
        End Get
    End Property

    <DisplayName("Nº Dup.")>
    <JsonProperty("NUMERODUPLICATA")>
    Public ReadOnly Property NumeroDuplicata() As String
        Get
            Return strNumeroDuplicata
        End Get
    End Property

    <DisplayName("Emissão")>
    <JsonProperty("DATAEMISSAO")>
    Public ReadOnly Property DataEmissao() As String
        Get
            Return strDataEmissao
        End Get
    End Property

    <DisplayName("Vencimento")>
    <JsonProperty("DATAVENCIMENTO")>
    Public ReadOnly Property DataVencimento() As String
        Get
            Return strDataVencimento
        End Get
    End Property

    <DisplayName("Nosso Número")>
    <JsonProperty("NOSSONUMERO")>
    Public ReadOnly Property NossoNumero() As String
        Get
            Return strNossoNumero
        End Get
    End Property

    <DisplayName("Valor")>
    <JsonProperty("VALOR")>
    Public ReadOnly Property Valor() As String
        Get
            Return strValor
        End Get
    End Property

    <DisplayName("Valor Pago")>
    <JsonProperty("VALORPAGO")>
    Public ReadOnly Property ValorPago() As String
        Get
            Return strValorPago
        End Get
    End Property

    <DisplayName("Data Pagamento")>
    <JsonProperty("DATAPAGAMENTO")>
    Public ReadOnly Property DataPagamento() As String
        Get
            Return strDataPagamento
        End Get
    End Property

    <DisplayName("Cod. Ocorrência")>
    <JsonProperty("CODIGOOCORRENCIA")>
    Public ReadOnly Property CodigoOcorrencia() As String
        Get
            Return strCodigoOcorrencia
        End Get
    End Property

    <DisplayName("Mot. Ocorrência")>
    <JsonProperty("MOTIVOOCORRENCIA")>
    Public ReadOnly Property MotivoOcorrencia() As String
        Get
            ' Only getters exist, so these values can be set only through the constructors, which
            ' copy them from XML.
            Return strMotivoOcorrencia
        End Get
    End Property

#End Region

End Class
