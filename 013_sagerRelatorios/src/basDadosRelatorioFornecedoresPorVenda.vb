' Represents one data row of the suppliers-by-sale report and converts it to and from an XML
' document rooted at <Dado> with five children. The strValor field is read from and written to the
' <QtdNotas> element and exposed through the QtdNotas property. The strPorcentagem field likewise
' maps to <ValTotal> and the ValTotal property. The XML and property names therefore match each
' other but not the field names. Clone serialises through fnToXml and reparses the result to make
' an independent copy.
Option Strict On
Option Explicit On
Option Infer Off


Friend Class basDadosRelatorioFornecedoresPorVenda
    Private strNumeroPagina As String
    Private strCodFornecedor As String
    Private strNomeFornecedor As String
    Private strValor As String
    Private strPorcentagem As String

    Public Sub New()
        Try

            strNumeroPagina = ""
            strCodFornecedor = ""
            strNomeFornecedor = ""
            strValor = ""
            strPorcentagem = ""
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
    ''' Reads the first matching child under the root &lt;Dado&gt;. A missing &lt;QtdNotas&gt; or
    ''' &lt;ValTotal&gt; leaves strValor or strPorcentagem as Nothing, and a root with any other
    ''' name leaves every field Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strNumeroPagina = p_xmlEntrada.<Dado>.<NumeroPagina>.Value
            strCodFornecedor = p_xmlEntrada.<Dado>.<CodFornecedor>.Value
            strNomeFornecedor = p_xmlEntrada.<Dado>.<NomeFornecedor>.Value
            strValor = p_xmlEntrada.<Dado>.<QtdNotas>.Value
            strPorcentagem = p_xmlEntrada.<Dado>.<ValTotal>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This element order, with &lt;QtdNotas&gt; and &lt;ValTotal&gt; last, is the order each
    ''' &lt;Dado&gt; takes inside &lt;Dados&gt; when the full report is written.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim objXml As New XDocument(<Dado></Dado>)
            objXml.<Dado>(0).Add(<NumeroPagina><%= strNumeroPagina %></NumeroPagina>)
            objXml.<Dado>(0).Add(<CodFornecedor><%= strCodFornecedor %></CodFornecedor>)
            objXml.<Dado>(0).Add(<NomeFornecedor><%= strNomeFornecedor %></NomeFornecedor>)
            objXml.<Dado>(0).Add(<QtdNotas><%= strValor %></QtdNotas>)
            objXml.<Dado>(0).Add(<ValTotal><%= strPorcentagem %></ValTotal>)
            Return objXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rows are rebuilt from XML, so a field holding Nothing in this row becomes "" in the copy.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioFornecedoresPorVenda
        Try
            Return New basDadosRelatorioFornecedoresPorVenda(Me.fnToXml)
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
            Return strValor
        End Get
        Set(value As String)
            strValor = value
        End Set
    End Property

    Public Property ValTotal As String
        Get
            Return strPorcentagem
        End Get
        Set(value As String)
            strPorcentagem = value
        End Set
    End Property

End Class
