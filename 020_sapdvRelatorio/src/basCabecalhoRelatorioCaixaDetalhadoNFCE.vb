' Holds the four header values of a report as strings and converts them to and from a small XML
' document whose root is Cabecalho. The XML constructor fills the fields through sbMontaPorXml,
' and fnToXml writes them back in a fixed order. Clone chains the two, so a copy is made by
' serializing and reparsing rather than by copying fields. The element names used for reading and
' writing must stay identical, or Clone returns Nothing for a renamed value.
Imports System.Xml
Imports System.Xml.Linq

Class basCabecalhoRelatorioCaixaDetalhadoNFCE
    Private strNomeEmpresa As String
    Private strUsuario As String
    Private strDataHora As String
    Private strCNPJ As String
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    New
    'Descrição: 	    Construtor da Classe
    Public Sub New()
        ' Every field starts as an empty string, so fnToXml on a fresh instance writes four empty
        ' elements and never embeds Nothing.
        Try
            strNomeEmpresa = ""
            strUsuario = ""
            strDataHora = ""
            strCNPJ = ""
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
    ''' The input's root must be Cabecalho, because the child axis on an XDocument only matches the
    ''' root element. Each Value reads the text of the first matching child. A missing child leaves
    ''' its field Nothing rather than an empty string, and any duplicates after the first are
    ''' ignored.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            strNomeEmpresa = p_xmlEntrada.<Cabecalho>.<NomeEmpresa>.Value
            strUsuario = p_xmlEntrada.<Cabecalho>.<Usuario>.Value
            strDataHora = p_xmlEntrada.<Cabecalho>.<DataHora>.Value
            strCNPJ = p_xmlEntrada.<Cabecalho>.<CNPJ>.Value
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new document on every call, so callers can edit the result without affecting this
    ''' object. A field that is Nothing is written as an empty element, which reads back as an empty
    ''' string. A Nothing field therefore comes out of Clone as an empty string.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml = New XDocument(<Cabecalho></Cabecalho>)
            xml.<Cabecalho>.First.Add(<NomeEmpresa><%= strNomeEmpresa %></NomeEmpresa>)
            xml.<Cabecalho>.First.Add(<Usuario><%= strUsuario %></Usuario>)
            xml.<Cabecalho>.First.Add(<DataHora><%= strDataHora %></DataHora>)
            xml.<Cabecalho>.First.Add(<CNPJ><%= strCNPJ %></CNPJ>)
            Return xml
        Catch err As Exception
            Throw err
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    Clone
    Public Function Clone() As basCabecalhoRelatorioCaixaDetalhadoNFCE
        ' The copy shares no strings or XML nodes with this instance, so later property changes on
        ' either one do not reach the other.
        Try
            Return New basCabecalhoRelatorioCaixaDetalhadoNFCE(Me.fnToXml())
        Catch err As Exception
            Throw err
        End Try
    End Function

#Region "Propriedades da Classe"

    Public Property NomeEmpresa() As String
        Get
            Return strNomeEmpresa
        End Get
        Set(ByVal Value As String)
            strNomeEmpresa = Value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal Value As String)
            strUsuario = Value
        End Set
    End Property

    Public Property DataHora() As String
        Get
            Return strDataHora
        End Get
        Set(ByVal Value As String)
            strDataHora = Value
        End Set
    End Property

    Public Property CNPJ() As String
        Get
            Return strCNPJ
        End Get
        Set(ByVal Value As String)
            strCNPJ = Value
        End Set
    End Property

#End Region

End Class
