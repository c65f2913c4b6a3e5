''' <summary>
''' Carries one data block of the report as eight strings and converts it to and from an XDocument
''' whose root is Dado. Nothing is parsed, so totals and dates stay in whatever text form the caller
''' or the XML supplied. The default constructor sets every field to an empty string. The XML
''' constructor reads each field from the matching child of the root, and a missing child or a root
''' with another name leaves that field Nothing. fnToXml always writes all eight children in a fixed
''' order, even when empty. Clone round-trips through fnToXml and the XML constructor, so a Nothing
''' field comes back as an empty string.
''' </summary>
Class basDadosRelatorioFaturamentoNFCEPorData

    Private strNumeroPagina As String
    Private strPDV As String
    Private strData As String
    Private strTotalIntes As String
    Private strTotalDescontos As String
    Private strValorTotal As String
    Private strTotalArrecadado As String
    Private strValorTotalArrecadado As String


    'Construtor padrão
    Public Sub New()
        Try
            Me.strNumeroPagina = ""
            Me.strPDV = ""
            Me.strData = ""
            Me.strTotalIntes = ""
            Me.strTotalDescontos = ""
            Me.strValorTotal = ""
            Me.strTotalArrecadado = ""
            Me.strValorTotalArrecadado = ""
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub

    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            With p_xmlEntrada
                Me.strNumeroPagina = .<Dado>.<NumeroPagina>.Value
                Me.strPDV = .<Dado>.<PDV>.Value
                Me.strData = .<Dado>.<Data>.Value
                Me.strTotalIntes = .<Dado>.<TotalIntes>.Value
                Me.strTotalDescontos = .<Dado>.<TotalDescontos>.Value
                Me.strValorTotal = .<Dado>.<ValorTotal>.Value
                Me.strTotalArrecadado = .<Dado>.<TotalArrecadado>.Value
                Me.strValorTotalArrecadado = .<Dado>.<ValorTotalArrecadado>.Value

            End With
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try
            Dim xmlSaida As New System.Xml.Linq.XDocument(<Dado></Dado>)
            With xmlSaida
                .<Dado>(0).Add(<NumeroPagina><%= Me.strNumeroPagina %></NumeroPagina>)
                .<Dado>(0).Add(<PDV><%= Me.strPDV %></PDV>)
                .<Dado>(0).Add(<Data><%= Me.strData %></Data>)
                .<Dado>(0).Add(<TotalIntes><%= Me.strTotalIntes %></TotalIntes>)
                .<Dado>(0).Add(<TotalDescontos><%= Me.strTotalDescontos %></TotalDescontos>)
                .<Dado>(0).Add(<ValorTotal><%= Me.strValorTotal %></ValorTotal>)
                .<Dado>(0).Add(<TotalArrecadado><%= Me.strTotalArrecadado %></TotalArrecadado>)
                .<Dado>(0).Add(<ValorTotalArrecadado><%= Me.strValorTotalArrecadado %></ValorTotalArrecadado>)

            End With
            Return xmlSaida
        Catch excErro As Exception
            Throw excErro
        End Try
    End Function

    Public Function Clone() As basDadosRelatorioFaturamentoNFCEPorData
        Try
            Return New basDadosRelatorioFaturamentoNFCEPorData(Me.fnToXml)
        Catch excErro As Exception
            Throw excErro
        End Try
    End Function

    Public Property NumeroPagina As String
        Get
            Return Me.strNumeroPagina
        End Get
        Set(value As String)
            Me.strNumeroPagina = value
        End Set
    End Property

    Public Property PDV As String
        Get
            Return Me.strPDV
        End Get
        Set(value As String)
            Me.strPDV = value
        End Set
    End Property

    Public Property Data As String
        Get
            Return Me.strData
        End Get
        Set(value As String)
            Me.strData = value
        End Set
    End Property

    Public Property TotalIntes As String
        Get
            Return Me.strTotalIntes
        End Get
        Set(value As String)
            Me.strTotalIntes = value
        End Set
    End Property

    Public Property TotalDescontos As String
        Get
            Return Me.strTotalDescontos
        End Get
        Set(value As String)
            Me.strTotalDescontos = value
        End Set
    End Property

    Public Property ValorTotal As String
        Get
            Return Me.strValorTotal
        End Get
        Set(value As String)
            Me.strValorTotal = value
        End Set
    End Property

    Public Property TotalArrecadado As String
        Get
            Return Me.strTotalArrecadado
        End Get
        Set(value As String)
            Me.strTotalArrecadado = value
        End Set
    End Property

    Public Property ValorTotalArrecadado As String
        Get
            Return Me.strValorTotalArrecadado
        End Get
        Set(value As String)
            Me.strValorTotalArrecadado = value
        End Set
    End Property

End Class
