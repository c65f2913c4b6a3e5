''' <summary>
''' One sell-out line. Every field is a string, including quantity and net total. Setters store
''' values unchanged, with no length, format or Nothing check, so any formatting is up to the
''' caller.
''' </summary>
Public Class basSELLOUT_R

#Region "Atributos da Classe"

#Region "Privadas"
    'REmitente
    Private strTipoRegistro As String
    ''' <summary>
    ''' Each private field below backs exactly one public property of the same name without the
    ''' prefix, and each getter returns its field as stored.
    ''' </summary>
    Private strCodigoLoja As String
    Private strCodigoFabricante As String
    Private strNumCodBarra As String
    ''' <summary>
    ''' Quantity and net total are kept as text, so a caller needing arithmetic must parse them, and
    ''' the empty-string default does not parse as a number.
    ''' </summary>
    Private strQuantidade As String
    Private strValLiqTotal As String
    Private strMoeda As String


    'Geral
    Private strIdTransacao As String
    ''' <summary>
    ''' The transaction date is the only field whose default depends on when the object is built, so
    ''' two instances created either side of midnight start with different dates.
    ''' </summary>
    Private strDataTransacao As String
    Private strTipoTransacao As String
    Private strTipoCliente As String
    Private strIdentificadorCliente As String
    Private strDescCliente As String
    Private strCEPCliente As String
    Private strClassificacaoCliente As String
    Private strNomeVendedor As String

#End Region

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Cria uma nova instância de uma SELLOUT_R
    ''' </summary>
    Public Sub New()

        ' Any exception raised while filling the defaults is caught and thrown again, so
        ' construction either finishes with every field initialised or passes the failure to the
        ' caller.
        Try

            ' Record type and currency are fixed here and exposed read-only, so every instance
            ' carries "V" and "BRL".
            Me.strTipoRegistro = "V"
            ' The remaining text fields start as "" rather than Nothing.
            Me.strCodigoLoja = ""
            Me.strCodigoFabricante = ""
            Me.strNumCodBarra = ""
            Me.strQuantidade = ""
            Me.strValLiqTotal = ""
            Me.strMoeda = "BRL"
            Me.strIdTransacao = ""
            ' Defaults to the local machine's date at construction, as eight digits: year, month,
            ' day. The setter replaces it with any string unchecked.
            Me.strDataTransacao = Format(Now, "yyyyMMdd")
            Me.strTipoTransacao = ""
            Me.strTipoCliente = ""
            Me.strIdentificadorCliente = ""
            Me.strDescCliente = ""
            Me.strCEPCliente = ""
            Me.strClassificacaoCliente = ""
            Me.strNomeVendedor = ""

        Catch ex As Exception

            Throw ex

        End Try
    End Sub

#End Region

#Region "Propriedades Públicas"

    Public ReadOnly Property TipoRegistro() As String
        Get
            Return strTipoRegistro
        End Get
    End Property

    Public Property CodigoLoja() As String
        Get
            Return strCodigoLoja
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing stores Nothing, after which the getter returns Nothing rather than
            ' the empty string the constructor set, and the same holds for every setter here.
            strCodigoLoja = value
        End Set
    End Property

    Public Property CodigoFabricante() As String
        Get
            Return strCodigoFabricante
        End Get
        Set(ByVal value As String)
            strCodigoFabricante = value
        End Set
    End Property

    ''' <summary>
    ''' Held as text, so leading zeros in a barcode are kept exactly as the caller supplied them.
    ''' </summary>
    Public Property NumCodBarra() As String
        Get
            Return strNumCodBarra
        End Get
        Set(ByVal Value As String)
            strNumCodBarra = Value
        End Set
    End Property

    Public Property Quantidade() As String
        Get
            Return strQuantidade
        End Get
        Set(ByVal value As String)
            strQuantidade = value
        End Set
    End Property

    ''' <summary>
    ''' No decimal separator or rounding is imposed, so values such as "1,50" and "1.50" are both
    ''' stored and returned as given.
    ''' </summary>
    Public Property ValLiqTotal() As String
        Get
            Return strValLiqTotal
        End Get
        Set(ByVal value As String)
            strValLiqTotal = value
        End Set
    End Property

    Public ReadOnly Property Moeda() As String
        Get
            Return strMoeda
        End Get
    End Property

    ''' <summary>
    ''' Nothing in the class generates an identifier, so instances whose identifier is never set all
    ''' share the same empty value.
    ''' </summary>
    Public Property IdTransacao() As String
        Get
            Return strIdTransacao
        End Get
        Set(ByVal value As String)
            strIdTransacao = value
        End Set
    End Property

    ''' <summary>
    ''' Reading before any assignment yields the construction-time date, not the date at the moment
    ''' of reading, and a value set in another format is returned as given.
    ''' </summary>
    Public Property DataTransacao() As String
        Get
            Return strDataTransacao
        End Get
        Set(ByVal value As String)
            strDataTransacao = value
        End Set
    End Property

    Public Property TipoTransacao() As String
        Get
            Return strTipoTransacao
        End Get
        Set(ByVal value As String)
            strTipoTransacao = value
        End Set
    End Property

    Public Property TipoCliente() As String
        Get
            Return strTipoCliente
        End Get
        Set(ByVal value As String)
            strTipoCliente = value
        End Set
    End Property

    Public Property ClassificacaoCliente() As String
        Get
            Return strClassificacaoCliente
        End Get
        Set(ByVal value As String)
            strClassificacaoCliente = value
        End Set
    End Property

    Public Property NomeVendedor() As String
        Get
            Return strNomeVendedor
        End Get
        Set(ByVal value As String)
            strNomeVendedor = value
        End Set
    End Property

    Public Property IdentificadorCliente() As String
        Get
            Return strIdentificadorCliente
        End Get
        Set(ByVal value As String)
            strIdentificadorCliente = value
        End Set
    End Property

    Public Property DescCliente() As String
        Get
            Return strDescCliente
        End Get
        Set(ByVal value As String)
            strDescCliente = value
        End Set
    End Property

    ''' <summary>
    ''' Postal codes are kept as text, so leading zeros and any hyphen survive exactly as supplied.
    ''' </summary>
    Public Property CEPCliente() As String
        Get
            Return strCEPCliente
        End Get
        Set(ByVal value As String)
            strCEPCliente = value
        End Set
    End Property

#End Region

End Class
