' Represents one data row of the suppliers-by-purchase report as six string fields and converts it
' to and from an XML document rooted at <Dado>. The XML constructor reads each field from the
' child of <Dado> that has the property's name, and fnToXml writes them back in the same order.
' Clone reuses that pair to produce an independent copy. Values such as QtdNotas, ValTotal and
' PorcentagemCompras stay as text, and no number is parsed or formatted here.
Option Strict On
Option Explicit On
Option Infer Off


Friend Class basDadosRelatorioFornecedoresPorCompra
    Private strNumeroPagina As String
    Private strCodFornecedor As String
    Private strNomeFornecedor As String
    Private strQtdNotas As String
    Private strValTotal As String
    Private strPorcentagemCompras As String

    Public Sub New()
        Try

            strNumeroPagina = ""
            strCodFornecedor = ""
            strNomeFornecedor = ""
            strQtdNotas = ""
            strValTotal = ""
            strPorcentagemCompras = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first element of each name under the root &lt;Dado&gt;; a missing element leaves
    ''' its field Nothing. A document whose root is not &lt;Dado&gt;, such as a whole report, leaves
    ''' all six fields Nothing, so the input must be rooted at a single &lt;Dado&gt; element.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strNumeroPagina = p_xmlEntrada.<Dado>.<NumeroPagina>.Value
            strCodFornecedor = p_xmlEntrada.<Dado>.<CodFornecedor>.Value
            strNomeFornecedor = p_xmlEntrada.<Dado>.<NomeFornecedor>.Value
            strQtdNotas = p_xmlEntrada.<Dado>.<QtdNotas>.Value
            strValTotal = p_xmlEntrada.<Dado>.<ValTotal>.Value
            strPorcentagemCompras = p_xmlEntrada.<Dado>.<PorcentagemCompras>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each call creates a fresh document, and Nothing fields become empty elements. For example, a
    ''' row built from XML without &lt;QtdNotas&gt; has QtdNotas = Nothing, is written as
    ''' &lt;QtdNotas/&gt;, and reads back as "".
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim objXml As New XDocument(<Dado></Dado>)
            objXml.<Dado>(0).Add(<NumeroPagina><%= strNumeroPagina %></NumeroPagina>)
            objXml.<Dado>(0).Add(<CodFornecedor><%= strCodFornecedor %></CodFornecedor>)
            objXml.<Dado>(0).Add(<NomeFornecedor><%= strNomeFornecedor %></NomeFornecedor>)
            objXml.<Dado>(0).Add(<QtdNotas><%= strQtdNotas %></QtdNotas>)
            objXml.<Dado>(0).Add(<ValTotal><%= strValTotal %></ValTotal>)
            objXml.<Dado>(0).Add(<PorcentagemCompras><%= strPorcentagemCompras %></PorcentagemCompras>)
            Return objXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The copy is rebuilt from fnToXml output, so setting a property on it never changes this row.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioFornecedoresPorCompra
        Try
            Return New basDadosRelatorioFornecedoresPorCompra(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property NumeroPagina As String
        Get
            Return strNumeroPagina
        End Get
        Set(value As String)
            strNumeroPagina = value
        End Set
    End Property

    Public Property CodFornecedor As String
        Get
            Return strCodFornecedor
        End Get
        Set(value As String)
            strCodFornecedor = value
        End Set
    End Property

    Public Property NomeFornecedor As String
        Get
            Return strNomeFornecedor
        End Get
        Set(value As String)
            strNomeFornecedor = value
        End Set
    End Property

    Public Property QtdNotas As String
        Get
            Return strQtdNotas
        End Get
        Set(value As String)
            strQtdNotas = value
        End Set
    End Property

    Public Property ValTotal As String
        Get
            Return strValTotal
        End Get
        Set(value As String)
            strValTotal = value
        End Set
    End Property

    Public Property PorcentagemCompras As String
        Get
            Return strPorcentagemCompras
        End Get
        Set(value As String)
            strPorcentagemCompras = value
        End Set
    End Property

End Class
