''' <summary>
''' Holds thirteen string values, each kept in a private field and exposed through a public
''' read/write property with no checks or conversion. Every field starts as "", so a reader that
''' never assigns a property gets "" rather than Nothing. Setters store whatever they receive,
''' including Nothing, and getters return it unchanged. Any validation or parsing is left to the
''' code that fills or reads the object.
''' </summary>
Public Class clsFiltros
    Private strCodigo As String = ""
    Private strCodCliente As String = ""
    Private strCodProduto As String = ""
    Private strOSorigem As String = ""
    Private strSerie As String = ""
    Private strUser As String = ""
    Private strTecnico As String = ""
    Private strCCusto As String = ""
    Private strStatus As String = ""
    Private strCategoria As String = ""
    Private strRetorno As String = ""
    ''' <summary>
    ''' The two date values are held as plain text. Nothing in this class parses them, checks their
    ''' format or checks that DataIni comes before DataFim.
    ''' </summary>
    Private strDataIni As String = ""
    Private strDataFim As String = ""

    ''' <summary>
    ''' Assigns "" to every property a second time, going through the setters. The result matches
    ''' the field initializers, so a new instance starts with no property holding Nothing.
    ''' </summary>
    Public Sub New()
        DataFim = ""
        DataIni = ""
        Retorno = ""
        Categoria = ""
        Status = ""
        CCusto = ""
        Tecnico = ""
        Usuario = ""
        Serie = ""
        OSorigem = ""
        CodProduto = ""
        codCliente = ""
        codigoOS = ""
    End Sub

    ''' <summary>
    ''' Each property below is a straight pass-through to its field, so setting one never changes
    ''' another.
    ''' </summary>
    Public Property DataFim() As String
        Get
            Return strDataFim
        End Get
        Set(ByVal Value As String)
            strDataFim = Value
        End Set
    End Property

    Public Property DataIni() As String
        Get
            Return strDataIni
        End Get
        Set(ByVal Value As String)
            strDataIni = Value
        End Set
    End Property

    Public Property Retorno() As String
        Get
            Return strRetorno
        End Get
        Set(ByVal Value As String)
            strRetorno = Value
        End Set
    End Property

    Public Property Categoria() As String
        Get
            Return strCategoria
        End Get
        Set(ByVal Value As String)
            strCategoria = Value
        End Set
    End Property
    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal Value As String)
            strStatus = Value
        End Set
    End Property

    Public Property CCusto() As String
        Get
            Return strCCusto
        End Get
        Set(ByVal Value As String)
            strCCusto = Value
        End Set
    End Property
    Public Property Tecnico() As String
        Get
            Return strTecnico
        End Get
        Set(ByVal Value As String)
            strTecnico = Value
        End Set
    End Property
    ''' <summary>
    ''' Usuario is backed by strUser, so its name differs from its field's.
    ''' </summary>
    Public Property Usuario() As String
        Get
            Return strUser
        End Get
        Set(ByVal Value As String)
            strUser = Value
        End Set
    End Property
    Public Property Serie() As String
        Get
            Return strSerie
        End Get
        Set(ByVal Value As String)
            strSerie = Value
        End Set
    End Property
    Public Property OSorigem() As String
        Get
            Return strOSorigem
        End Get
        Set(ByVal Value As String)
            strOSorigem = Value
        End Set
    End Property
    Public Property CodProduto() As String
        Get
            Return strCodProduto
        End Get
        Set(ByVal Value As String)
            strCodProduto = Value
        End Set
    End Property
    Public Property codCliente() As String
        Get
            Return strCodCliente
        End Get
        Set(ByVal Value As String)
            strCodCliente = Value
        End Set
    End Property
    ''' <summary>
    ''' codigoOS reads and writes strCodigo.
    ''' </summary>
    Public Property codigoOS() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal Value As String)
            strCodigo = Value
        End Set
    End Property


End Class
