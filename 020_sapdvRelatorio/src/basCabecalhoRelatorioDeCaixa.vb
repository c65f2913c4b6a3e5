' Stores six header values of a cash report as text and round-trips them through an XML document
' rooted at Cabecalho. This is the header that basRelatorioDeCaixa builds from, and writes into,
' the Cabecalho element of its own document. Reading happens in sbMontaPorXml, writing in fnToXml,
' and Clone goes through both. Each field name therefore appears in three places: the reader, the
' writer and its property. Renaming it in one place only breaks the round trip.
Imports System.Xml
Imports System.Xml.Linq

Class basCabecalhoRelatorioDeCaixa
    Private strcabEmpresa As String
    Private strcabPeriodo As String
    Private strcabPDV As String
    Private strcabTurno As String
    Private strcabData As String
    Private strcabHora As String
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    New
    'Descrição: 	    Construtor da Classe
    Public Sub New()
        ' Empty strings rather than Nothing keep a default header serializable as six empty
        ' elements. This is also the header a new empty basRelatorioDeCaixa gets.
        Try
            strcabEmpresa = ""
            strcabPeriodo = ""
            strcabPDV = ""
            strcabTurno = ""
            strcabData = ""
            strcabHora = ""
        Catch err As Exception
            Throw err
        End Try
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    New
    'Descrição: 	    Construtor da Classe com passagem de parâmetros
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Expects a document whose root element is Cabecalho. basRelatorioDeCaixa meets this by
    ''' wrapping its Cabecalho element in a new XDocument. If that wrapper is empty, for example
    ''' because the report had no Cabecalho, every axis query finds nothing and all six fields
    ''' become Nothing. Child order in the input does not matter, because each field is looked up by
    ''' name.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            strcabEmpresa = p_xmlEntrada.<Cabecalho>.<cabEmpresa>.Value
            strcabPeriodo = p_xmlEntrada.<Cabecalho>.<cabPeriodo>.Value
            strcabPDV = p_xmlEntrada.<Cabecalho>.<cabPDV>.Value
            strcabTurno = p_xmlEntrada.<Cabecalho>.<cabTurno>.Value
            strcabData = p_xmlEntrada.<Cabecalho>.<cabData>.Value
            strcabHora = p_xmlEntrada.<Cabecalho>.<cabHora>.Value
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Emits the children in the order Empresa, Periodo, PDV, Turno, Data, Hora. Readers in this
    ''' class match by name, so the order only affects how the XML looks to other consumers.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml = New XDocument(<Cabecalho></Cabecalho>)
            xml.<Cabecalho>.First.Add(<cabEmpresa><%= strcabEmpresa %></cabEmpresa>)
            xml.<Cabecalho>.First.Add(<cabPeriodo><%= strcabPeriodo %></cabPeriodo>)
            xml.<Cabecalho>.First.Add(<cabPDV><%= strcabPDV %></cabPDV>)
            xml.<Cabecalho>.First.Add(<cabTurno><%= strcabTurno %></cabTurno>)
            xml.<Cabecalho>.First.Add(<cabData><%= strcabData %></cabData>)
            xml.<Cabecalho>.First.Add(<cabHora><%= strcabHora %></cabHora>)
            Return xml
        Catch err As Exception
            Throw err
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    Clone
    Public Function Clone() As basCabecalhoRelatorioDeCaixa
        Try
            ' The round trip normalizes Nothing fields to empty strings, since a Nothing value is
            ' written as an empty element and read back as its empty text.
            Return New basCabecalhoRelatorioDeCaixa(Me.fnToXml())
        Catch err As Exception
            Throw err
        End Try
    End Function

#Region "Propriedades da Classe"

    ''' <summary>
    ''' The properties keep whatever text they are given without checks; Nothing is accepted and
    ''' later written as an empty element.
    ''' </summary>
    Public Property cabEmpresa() As String
        Get
            Return strcabEmpresa
        End Get
        Set(ByVal Value As String)
            strcabEmpresa = Value
        End Set
    End Property
    Public Property cabPeriodo() As String
        Get
            Return strcabPeriodo
        End Get
        Set(ByVal Value As String)
            strcabPeriodo = Value
        End Set
    End Property

    Public Property cabPDV() As String
        Get
            Return strcabPDV
        End Get
        Set(ByVal Value As String)
            strcabPDV = Value
        End Set
    End Property

    Public Property cabTurno() As String
        Get
            Return strcabTurno
        End Get
        Set(ByVal Value As String)
            strcabTurno = Value
        End Set
    End Property

    Public Property cabData() As String
        Get
            Return strcabData
        End Get
        Set(ByVal Value As String)
            strcabData = Value
        End Set
    End Property

    Public Property cabHora() As String
        Get
            Return strcabHora
        End Get
        Set(ByVal Value As String)
            strcabHora = Value
        End Set
    End Property

#End Region

End Class
