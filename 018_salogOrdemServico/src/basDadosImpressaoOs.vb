''' <summary>
''' Holds one service-order row for printing (order number, customer name, address, phone, CNPJ/CPF,
''' product, solution, status and nomeClienteAss) and converts it to and from a &lt;Dado&gt; XML
''' document. The XML constructor fills every field from children of the root Dado element, and
''' fnToXml writes them back with the same names. Clone rebuilds a new instance from that output.
''' basImpressaoOs creates one instance per &lt;Dado&gt; inside its &lt;Dados&gt; element and nests
''' each one's XML back there.
''' </summary>
Class basDadosImpressaoOs

#Region "Atributos"
    Private strnumeroOs As String

    Private strnomeCliente As String

    Private strenderecoCliente As String

    Private strtelefoneCliente As String

    Private strcnpjCpfCliente As String

    Private strproduto As String

    Private strsolucao As String

    Private strstatus As String

    Private strnomeClienteAss As String

#End Region

#Region "Construtores e Destrutores"

    ''' <summary>
    ''' Defaults all nine fields to "", so a new instance serializes as a &lt;Dado&gt; with nine
    ''' empty children.
    ''' </summary>
    Public Sub New()

        Try
            strnumeroOs = ""
            strnomeCliente = ""
            strenderecoCliente = ""
            strtelefoneCliente = ""
            strcnpjCpfCliente = ""
            strproduto = ""
            strsolucao = ""
            strstatus = ""
            strnomeClienteAss = ""
        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Métodos Private"

    ''' <summary>
    ''' Names are matched case-sensitively and only as direct children of a root named Dado. For
    ''' example,
    ''' &lt;Dado&gt;&lt;status&gt;A&lt;/status&gt;&lt;status&gt;B&lt;/status&gt;&lt;/Dado&gt; sets
    ''' status to "A", while a missing or differently cased element such as &lt;NumeroOs&gt; leaves
    ''' that field Nothing without raising an error.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            strnumeroOs = p_xmlEntrada.<Dado>.<numeroOs>.Value()
            strnomeCliente = p_xmlEntrada.<Dado>.<nomeCliente>.Value()
            strenderecoCliente = p_xmlEntrada.<Dado>.<enderecoCliente>.Value()
            strtelefoneCliente = p_xmlEntrada.<Dado>.<telefoneCliente>.Value()
            strcnpjCpfCliente = p_xmlEntrada.<Dado>.<cnpjCpfCliente>.Value()
            strproduto = p_xmlEntrada.<Dado>.<produto>.Value()
            strsolucao = p_xmlEntrada.<Dado>.<solucao>.Value()
            strstatus = p_xmlEntrada.<Dado>.<status>.Value()
            strnomeClienteAss = p_xmlEntrada.<Dado>.<nomeClienteAss>.Value()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "Métodos Public"

    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try


            ' Children are appended one by one, so these lines fix the output order. A field left
            ' Nothing becomes an empty element that reads back as "", so Clone turns Nothing into
            ' "".
            Dim xmlSaida As New System.Xml.Linq.XDocument(
                <Dado></Dado>)
            xmlSaida.<Dado>.First.Add(<numeroOs><%= Me.strnumeroOs %></numeroOs>)
            xmlSaida.<Dado>.First.Add(<nomeCliente><%= Me.strnomeCliente %></nomeCliente>)
            xmlSaida.<Dado>.First.Add(<enderecoCliente><%= Me.strenderecoCliente %></enderecoCliente>)
            xmlSaida.<Dado>.First.Add(<telefoneCliente><%= Me.strtelefoneCliente %></telefoneCliente>)
            xmlSaida.<Dado>.First.Add(<cnpjCpfCliente><%= Me.strcnpjCpfCliente %></cnpjCpfCliente>)
            xmlSaida.<Dado>.First.Add(<produto><%= Me.strproduto %></produto>)
            xmlSaida.<Dado>.First.Add(<solucao><%= Me.strsolucao %></solucao>)
            xmlSaida.<Dado>.First.Add(<status><%= Me.strstatus %></status>)
            xmlSaida.<Dado>.First.Add(<nomeClienteAss><%= Me.strnomeClienteAss %></nomeClienteAss>)

            Return xmlSaida

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Métodos Friend"

    ''' <summary>
    ''' The copy is rebuilt from the XML text values, so later changes to it do not touch this
    ''' instance's fields.
    ''' </summary>
    Public Function Clone() As basDadosImpressaoOs
        Try

            Return New basDadosImpressaoOs(Me.fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' The properties only forward to the backing fields with no validation, so any string,
    ''' including Nothing, is stored unchanged.
    ''' </summary>
    Public Property numeroOs As String
        Get
            Return Me.strnumeroOs
        End Get
        Set(value As String)
            Me.strnumeroOs = value
        End Set
    End Property

    Public Property nomeCliente As String
        Get
            Return Me.strnomeCliente
        End Get
        Set(value As String)
            Me.strnomeCliente = value
        End Set
    End Property

    Public Property enderecoCliente As String
        Get
            Return Me.strenderecoCliente
        End Get
        Set(value As String)
            Me.strenderecoCliente = value
        End Set
    End Property

    Public Property telefoneCliente As String
        Get
            Return Me.strtelefoneCliente
        End Get
        Set(value As String)
            Me.strtelefoneCliente = value
        End Set
    End Property

    Public Property cnpjCpfCliente As String
        Get
            Return Me.strcnpjCpfCliente
        End Get
        Set(value As String)
            Me.strcnpjCpfCliente = value
        End Set
    End Property

    Public Property produto As String
        Get
            Return Me.strproduto
        End Get
        Set(value As String)
            Me.strproduto = value
        End Set
    End Property

    Public Property solucao As String
        Get
            Return Me.strsolucao
        End Get
        Set(value As String)
            Me.strsolucao = value
        End Set
    End Property

    Public Property status As String
        Get
            Return Me.strstatus
        End Get
        Set(value As String)
            Me.strstatus = value
        End Set
    End Property

    Public Property nomeClienteAss As String
        Get
            Return Me.strnomeClienteAss
        End Get
        Set(value As String)
            Me.strnomeClienteAss = value
        End Set
    End Property


#End Region

End Class
