' Represents one detail line of the NFCE cash report as eleven text fields and converts it to and
' from an XML document rooted at Dado. The parameterless constructor gives empty strings, while
' the XML constructor delegates to sbMontaPorXml, which looks up each child of Dado by name.
' fnToXml rebuilds the same shape, and Clone relies on the writer and the reader agreeing on all
' eleven element names. Fields are independent of one another; no method combines or checks them.
Imports System.Xml
Imports System.Xml.Linq

Class basDadosRelatorioCaixaDetalhadoNFCE
    ''' <summary>
    ''' All values, including the amount, installment count, date and time, are held as raw text.
    ''' Nothing here parses or validates them, so their format is whatever the XML or the caller
    ''' supplied.
    ''' </summary>
    Private strPDV As String
    Private strData As String
    Private strHora As String
    Private strNFCE As String
    Private strDescricao As String
    Private strValor As String
    Private strParcelas As String
    Private strNSU As String
    Private strNumeroCheque As String
    Private strTipoTransacao As String
    Private strStatusNFCE As String
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    New
    'Descrição: 	    Construtor da Classe
    Public Sub New()
        ' Defaulting to empty strings means a new line serializes to eleven empty elements instead
        ' of failing or embedding Nothing.
        Try
            strPDV = ""
            strData = ""
            strHora = ""
            strNFCE = ""
            strDescricao = ""
            strValor = ""
            strParcelas = ""
            strNSU = ""
            strNumeroCheque = ""
            strTipoTransacao = ""
            strStatusNFCE = ""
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
    ''' The root of the input must be Dado, because on an XDocument the child axis only matches the
    ''' root. Each field takes the text of the first matching child. A missing element yields
    ''' Nothing, and a value with nested markup yields the concatenated text of its descendants.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            strPDV = p_xmlEntrada.<Dado>.<PDV>.Value
            strData = p_xmlEntrada.<Dado>.<Data>.Value
            strHora = p_xmlEntrada.<Dado>.<Hora>.Value
            strNFCE = p_xmlEntrada.<Dado>.<NFCE>.Value
            strDescricao = p_xmlEntrada.<Dado>.<Descricao>.Value
            strValor = p_xmlEntrada.<Dado>.<Valor>.Value
            strParcelas = p_xmlEntrada.<Dado>.<Parcelas>.Value
            strNSU = p_xmlEntrada.<Dado>.<NSU>.Value
            strNumeroCheque = p_xmlEntrada.<Dado>.<NumeroCheque>.Value
            strTipoTransacao = p_xmlEntrada.<Dado>.<TipoTransacao>.Value
            strStatusNFCE = p_xmlEntrada.<Dado>.<StatusNFCE>.Value
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Writes the elements in a fixed order, PDV through StatusNFCE. A field that is Nothing
    ''' becomes an empty element and reads back as an empty string, so optional values such as NSU
    ''' or NumeroCheque survive a round trip as empty text rather than Nothing.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml = New XDocument(<Dado></Dado>)
            xml.<Dado>.First.Add(<PDV><%= strPDV %></PDV>)
            xml.<Dado>.First.Add(<Data><%= strData %></Data>)
            xml.<Dado>.First.Add(<Hora><%= strHora %></Hora>)
            xml.<Dado>.First.Add(<NFCE><%= strNFCE %></NFCE>)
            xml.<Dado>.First.Add(<Descricao><%= strDescricao %></Descricao>)
            xml.<Dado>.First.Add(<Valor><%= strValor %></Valor>)
            xml.<Dado>.First.Add(<Parcelas><%= strParcelas %></Parcelas>)
            xml.<Dado>.First.Add(<NSU><%= strNSU %></NSU>)
            xml.<Dado>.First.Add(<NumeroCheque><%= strNumeroCheque %></NumeroCheque>)
            xml.<Dado>.First.Add(<TipoTransacao><%= strTipoTransacao %></TipoTransacao>)
            xml.<Dado>.First.Add(<StatusNFCE><%= strStatusNFCE %></StatusNFCE>)
            Return xml
        Catch err As Exception
            Throw err
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    Clone
    Public Function Clone() As basDadosRelatorioCaixaDetalhadoNFCE
        ' The copy is built from a freshly generated document, so the two instances share no
        ' mutable state after this returns.
        Try
            Return New basDadosRelatorioCaixaDetalhadoNFCE(Me.fnToXml())
        Catch err As Exception
            Throw err
        End Try
    End Function

#Region "Propriedades da Classe"

    ''' <summary>
    ''' The properties are listed in a different order from the XML, which is harmless because
    ''' parsing is by element name and fnToXml fixes its own order.
    ''' </summary>
    Public Property TipoTransacao() As String
        Get
            Return strTipoTransacao
        End Get
        Set(ByVal Value As String)
            strTipoTransacao = Value
        End Set
    End Property

    Public Property PDV() As String
        Get
            Return strPDV
        End Get
        Set(ByVal Value As String)
            strPDV = Value
        End Set
    End Property
    Public Property Data() As String
        Get
            Return strData
        End Get
        Set(ByVal Value As String)
            strData = Value
        End Set
    End Property

    Public Property Hora() As String
        Get
            Return strHora
        End Get
        Set(ByVal Value As String)
            strHora = Value
        End Set
    End Property

    Public Property NFCE() As String
        Get
            Return strNFCE
        End Get
        Set(ByVal Value As String)
            strNFCE = Value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Return strDescricao
        End Get
        Set(ByVal Value As String)
            strDescricao = Value
        End Set
    End Property

    ''' <summary>
    ''' Valor is plain text. Anything that sums or formats amounts has to convert it itself and must
    ''' allow for empty or Nothing values.
    ''' </summary>
    Public Property Valor() As String
        Get
            Return strValor
        End Get
        Set(ByVal Value As String)
            strValor = Value
        End Set
    End Property

    Public Property Parcelas() As String
        Get
            Return strParcelas
        End Get
        Set(ByVal Value As String)
            strParcelas = Value
        End Set
    End Property

    Public Property NSU() As String
        Get
            Return strNSU
        End Get
        Set(ByVal Value As String)
            strNSU = Value
        End Set
    End Property

    Public Property NumeroCheque() As String
        Get
            Return strNumeroCheque
        End Get
        Set(ByVal Value As String)
            strNumeroCheque = Value
        End Set
    End Property

    Public Property StatusNFCE() As String
        Get
            Return strStatusNFCE
        End Get
        Set(ByVal Value As String)
            strStatusNFCE = Value
        End Set
    End Property

#End Region

End Class
