''' <summary>
''' One printed line item of the return receipt. Quantity, unit and prices are kept as text, so
''' nothing here checks that ValorTotalItem equals QuantidadeItem times ValorUnitItem.
''' </summary>
Class basDadosCupomDevolucaoNFCE

    Private strNumItem As String

    Private strCodItem As String

    Private strDescricaoItem As String

    Private strQuantidadeItem As String

    Private strValorUnitItem As String

    Private strValorTotalItem As String

    Private strUnidadeItem As String

    ''' <summary>
    ''' Construtor padrão, os valores devem serem passados pelas propriedades de acesso
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        Try

            ' Starting as empty strings means a new item returns "" from every property rather
            ' than Nothing.
            strNumItem = ""
            strCodItem = ""
            strDescricaoItem = ""
            strQuantidadeItem = ""
            strValorUnitItem = ""
            strValorTotalItem = ""
            strUnidadeItem = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Construtor que inicializa a classe com os valores passados
    ''' </summary>
    ''' <param name="p_xmlEntrada">Estrutura XML com os valores para serem carregados nas propriedades</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os valores passados para as propriedades do objeto
    ''' </summary>
    ''' <param name="p_xmlEntrada">Estrutura XML com os valores para serem carregados nas propriedades</param>
    ''' <remarks></remarks>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        ' The root element must be named Dado. A missing tag gives Nothing and a repeated one
        ' keeps its first value. Names must match fnToXml for Clone to keep every field.
        Try

            '' Dados
            strNumItem = p_xmlEntrada.Elements("Dado").Elements("NumItem").Value

            strCodItem = p_xmlEntrada.Elements("Dado").Elements("CodItem").Value

            strDescricaoItem = p_xmlEntrada.Elements("Dado").Elements("DescricaoItem").Value

            strQuantidadeItem = p_xmlEntrada.Elements("Dado").Elements("QuantidadeItem").Value

            strValorUnitItem = p_xmlEntrada.Elements("Dado").Elements("ValorUnitItem").Value

            strValorTotalItem = p_xmlEntrada.Elements("Dado").Elements("ValorTotalItem").Value

            strUnidadeItem = p_xmlEntrada.Elements("Dado").Elements("UnidadeItem").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Retorna uma estrutura XML a partir das propriedades da classe
    ''' </summary>
    ''' <returns>Um objeto XDocument com as propriedades nos respectivos valores</returns>
    ''' <remarks></remarks>
    Public Function fnToXml() As XDocument

        Try

            Dim arrArray(0) As Object

            ' Produces <Dado><NumItem>...</NumItem>...<UnidadeItem>...</UnidadeItem></Dado>. A
            ' Nothing field becomes an empty element and reads back as "".
            arrArray(0) = New XElement("Dado", "")
            fnToXml = New XDocument(arrArray)

            fnToXml.Elements("Dado").First.Add(New XElement("NumItem", strNumItem))
            fnToXml.Elements("Dado").First.Add(New XElement("CodItem", strCodItem))
            fnToXml.Elements("Dado").First.Add(New XElement("DescricaoItem", strDescricaoItem))
            fnToXml.Elements("Dado").First.Add(New XElement("QuantidadeItem", strQuantidadeItem))
            fnToXml.Elements("Dado").First.Add(New XElement("ValorUnitItem", strValorUnitItem))
            fnToXml.Elements("Dado").First.Add(New XElement("ValorTotalItem", strValorTotalItem))
            fnToXml.Elements("Dado").First.Add(New XElement("UnidadeItem", strUnidadeItem))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Clona o objeto para outro de mesmo tipo
    ''' </summary>
    ''' <returns>Outro objeto da mesma classe com os mesmos valores já carregados</returns>
    ''' <remarks></remarks>
    Public Function Clone() As basDadosCupomDevolucaoNFCE

        Try

            ' Copies through an XML round trip, so the result is independent of this object and
            ' any Nothing field becomes "".
            Clone = New basDadosCupomDevolucaoNFCE(fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property NumItem() As String
        Get
            Return strNumItem
        End Get
        Set(ByVal value As String)
            strNumItem = value
        End Set
    End Property

    Public Property CodItem() As String
        Get
            Return strCodItem
        End Get
        Set(ByVal value As String)
            strCodItem = value
        End Set
    End Property

    Public Property DescricaoItem() As String
        Get
            Return strDescricaoItem
        End Get
        Set(ByVal value As String)
            strDescricaoItem = value
        End Set
    End Property

    Public Property QuantidadeItem() As String
        Get
            Return strQuantidadeItem
        End Get
        Set(ByVal value As String)
            strQuantidadeItem = value
        End Set
    End Property

    Public Property ValorUnitItem() As String
        Get
            Return strValorUnitItem
        End Get
        Set(ByVal value As String)
            strValorUnitItem = value
        End Set
    End Property

    Public Property ValorTotalItem() As String
        Get
            Return strValorTotalItem
        End Get
        Set(ByVal value As String)
            strValorTotalItem = value
        End Set
    End Property

    Public Property UnidadeItem() As String
        Get
            Return strUnidadeItem
        End Get
        Set(ByVal value As String)
            strUnidadeItem = value
        End Set
    End Property

End Class
