' Makes the duplicata concrete by exposing each inherited field, except the three bank fields, as
' a public property with an upper-case JSON name. It adds JSON conversion through Json.NET next to
' the inherited XML conversion. Objects can be built empty, from a Duplicata XML document, or from
' a clsDuplicataResumo through that object's fnToXml output. Clone copies through the XML form,
' and fnDeserializar builds objects through the parameterless constructor, so in both paths the
' base defaults are applied first.
Imports Newtonsoft.Json

Public Class clsDuplicata
    Inherits absDuplicata

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Runs the base parameterless constructor implicitly before sbMontaPorXml, so, unlike the base
    ''' XML constructor, the bank fields start as empty text. Elements missing from the input still
    ''' set their string fields to Nothing.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads whatever document clsDuplicataResumo.fnToXml returns. Any Duplicata element that
    ''' document lacks is treated by sbMontaPorXml as a missing element.
    ''' </summary>
    Public Sub New(p_objDuplicata As clsDuplicataResumo)
        Try
            sbMontaPorXml(p_objDuplicata.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies by writing this object to XML and reading it back, so the copy shares no state with
    ''' the original. Strings come back trimmed, numbers pass through their text form, and strBanco,
    ''' strCodConta and strAgencia are reset to empty text instead of copied. Every string field
    ''' must be non-Nothing, as fnToXml trims each one.
    ''' </summary>
    Public Function Clone() As clsDuplicata
        Try
            Return New clsDuplicata(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-----Serialização Json-----

    Public Function fnSerializar() As String
        Try
            ' Json.NET writes the public properties under their JsonProperty names. The protected
            ' fields themselves, and with them the three bank fields that have no property, are
            ' left out.
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objclsDuplicata As clsDuplicata) As String
        Try
            ' Gives the same output as the instance form; a Nothing argument gives the text null.
            Return JsonConvert.SerializeObject(p_objclsDuplicata)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As clsDuplicata
        Try
            ' Json.NET creates the object through the public parameterless constructor, then sets
            ' each property whose name appears in the JSON. Properties absent from the text keep
            ' the base defaults, and the text null gives Nothing.
            Return JsonConvert.DeserializeObject(Of clsDuplicata)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function


    ' Propriedades
    <JsonProperty("NUMERODOCUMENTO")>
    Public Property NumeroDocumento() As Integer
        Get
            Return intNumeroDocumento
        End Get
        Set(ByVal value As Integer)
            intNumeroDocumento = value
        End Set
    End Property

    <JsonProperty("CODIGOTIPODUPLICATA")>
    Public Property CodigoTipoDuplicata() As Integer
        Get
            Return intCodigoTipoDuplicata
        End Get
        Set(ByVal value As Integer)
            intCodigoTipoDuplicata = value
        End Set
    End Property

    <JsonProperty("CODIGODOCLIENTE")>
    Public Property CodigoDoCliente() As Integer
        Get
            Return intCodigoDoCliente
        End Get
        Set(ByVal value As Integer)
            intCodigoDoCliente = value
        End Set
    End Property

    <JsonProperty("CODIGODEBARRAS")>
    Public Property CodigoDebarras() As String
        Get
            Return strCodigoDebarras
        End Get
        Set(ByVal value As String)
            strCodigoDebarras = value
        End Set
    End Property

    <JsonProperty("NOSSONUMERO")>
    Public Property NossoNumero() As String
        Get
            Return strNossoNumero
        End Get
        Set(ByVal value As String)
            strNossoNumero = value
        End Set
    End Property

    <JsonProperty("LINHADIGITAVEL")>
    Public Property LinhaDigitavel() As String
        Get
            Return strLinhaDigitavel
        End Get
        Set(ByVal value As String)
            strLinhaDigitavel = value
        End Set
    End Property

    ''' <summary>
    ''' In JSON, Json.NET writes the Double properties as numbers in invariant format, so the comma
    ''' replacement that fnToXml needs plays no part in this path.
    ''' </summary>
    <JsonProperty("DESCONTOCONDCIONAL")>
    Public Property DescontoCondcional() As Double
        Get
            Return dblDescontoCondcional
        End Get
        Set(ByVal value As Double)
            dblDescontoCondcional = value
        End Set
    End Property

    <JsonProperty("DESCONTO")>
    Public Property Desconto() As Double
        Get
            Return dblDesconto
        End Get
        Set(ByVal value As Double)
            dblDesconto = value
        End Set
    End Property

    <JsonProperty("ABATIMENTO")>
    Public Property Abatimento() As Double
        Get
            Return dblAbatimento
        End Get
        Set(ByVal value As Double)
            dblAbatimento = value
        End Set
    End Property

    <JsonProperty("OUTRASDEDUCOES")>
    Public Property OutrasDeducoes() As Double
        Get
            Return dblOutrasDeducoes
        End Get
        Set(ByVal value As Double)
            dblOutrasDeducoes = value
        End Set
    End Property

    <JsonProperty("MULTA")>
    Public Property Multa() As Double
        Get
            Return dblMulta
        End Get
        Set(ByVal value As Double)
            dblMulta = value
        End Set
    End Property

    <JsonProperty("JUROS")>
    Public Property Juros() As Double
        Get
            Return dblJuros
        End Get
        Set(ByVal value As Double)
            dblJuros = value
        End Set
    End Property

    <JsonProperty("MORADIA")>
    Public Property MoraDia() As Double
        Get
            Return dblMoraDia
        End Get
        Set(ByVal value As Double)
            dblMoraDia = value
        End Set
    End Property

    <JsonProperty("VALORPARCIAL")>
    Public Property ValorParcial() As Double
        Get
            Return dblValorParcial
        End Get
        Set(ByVal value As Double)
            dblValorParcial = value
        End Set
    End Property

    <JsonProperty("OUTROSACRECIMOS")>
    Public Property OutrosAcrecimos() As Double
        Get
            Return dblOutrosAcrecimos
        End Get
        Set(ByVal value As Double)
            dblOutrosAcrecimos = value
        End Set
    End Property

    ''' <summary>
    ''' In JSON this is a boolean true or false, not the TRUE/FALSE text used in the XML form.
    ''' </summary>
    <JsonProperty("SELECAO")>
    Public Property Selecao() As Boolean
        Get
            Return blnSelecao
        End Get
        Set(ByVal value As Boolean)
            blnSelecao = value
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

    <JsonProperty("RAZSOCIALCLIENTE")>
    Public Property RazSocialCliente() As String
        Get
            Return strRazSocialCliente
        End Get
        Set(ByVal value As String)
            strRazSocialCliente = value
        End Set
    End Property

    <JsonProperty("DESCTIPODUPLICATA")>
    Public Property DescTipoDuplicata() As String
        Get
            Return strDescTipoDuplicata
        End Get
        Set(ByVal value As String)
            strDescTipoDuplicata = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, so JSON carries the value string unchanged rather than as a number.
    ''' </summary>
    <JsonProperty("VALORDADUPLICATA")>
    Public Property ValorDaDuplicata() As String
        Get
            Return strValorDaDuplicata
        End Get
        Set(ByVal value As String)
            strValorDaDuplicata = value
        End Set
    End Property

    <JsonProperty("VALORLIQUIDO")>
    Public Property ValorLiquido() As String
        Get
            Return strValorLiquido
        End Get
        Set(ByVal value As String)
            strValorLiquido = value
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

    ''' <summary>
    ''' Dates are plain strings in both the XML and the JSON forms; nothing in these classes checks
    ''' or parses them.
    ''' </summary>
    <JsonProperty("DATAVENCIMENTO")>
    Public Property DataVencimento() As String
        Get
            Return strDataVencimento
        End Get
        Set(ByVal value As String)
            strDataVencimento = value
        End Set
    End Property


End Class
