''' <summary>
''' Stores one data item as five strings and moves it in and out of an XML document rooted at Dado.
''' sbMontaPorXml fills the fields from the child elements, and fnToXml rebuilds those children in
''' the same element names. Clone chains the two methods, writing the item to XML and parsing it
''' back, so any change to the element names must be made in both methods together. Every value,
''' including NumeroDaPagina and Quantidade, is kept as text and never parsed or checked.
''' </summary>
Friend Class basDadosSolicitacaoPerifericos
    Private strNumeroDaPagina As String
    Private strCodigo As String
    Private strReferencia As String
    Private strDescricao As String
    Private strQuantidade As String

    ''' <summary>
    ''' Using empty strings rather than Nothing means every element written by fnToXml carries
    ''' readable text.
    ''' </summary>
    Public Sub New()
        Try
            strNumeroDaPagina = ""
            strCodigo = ""
            strReferencia = ""
            strDescricao = ""
            strQuantidade = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            ' Each tag is looked up only under a root named Dado; an absent tag gives Nothing, and
            ' the value is taken as it stands, even if NumeroDaPagina or Quantidade hold
            ' non-numeric text.
            strNumeroDaPagina = p_xmlEntrada.<Dado>.<NumeroDaPagina>.Value
            strCodigo = p_xmlEntrada.<Dado>.<Codigo>.Value
            strReferencia = p_xmlEntrada.<Dado>.<Referencia>.Value
            strDescricao = p_xmlEntrada.<Dado>.<Descricao>.Value
            strQuantidade = p_xmlEntrada.<Dado>.<Quantidade>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try
            ' Produces exactly the shape sbMontaPorXml expects; for example, a Quantidade of "3"
            ' becomes <Quantidade>3</Quantidade> inside <Dado>.
            fnToXml = New System.Xml.Linq.XDocument(<Dado></Dado>)
            fnToXml.<Dado>.First.Add(<NumeroDaPagina><%= strNumeroDaPagina %></NumeroDaPagina>)
            fnToXml.<Dado>.First.Add(<Codigo><%= strCodigo %></Codigo>)
            fnToXml.<Dado>.First.Add(<Referencia><%= strReferencia %></Referencia>)
            fnToXml.<Dado>.First.Add(<Descricao><%= strDescricao %></Descricao>)
            fnToXml.<Dado>.First.Add(<Quantidade><%= strQuantidade %></Quantidade>)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basDadosSolicitacaoPerifericos
        Try
            ' The clone is built from a new document, so setting its properties does not change
            ' the original object.
            Clone = New basDadosSolicitacaoPerifericos(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property NumeroDaPagina() As String
        Get
            NumeroDaPagina = strNumeroDaPagina
        End Get
        Set(ByVal value As String)
            strNumeroDaPagina = value
        End Set
    End Property
    Public Property Codigo() As String
        Get
            Codigo = strCodigo
        End Get
        Set(ByVal value As String)
            strCodigo = value
        End Set
    End Property
    Public Property Referencia() As String
        Get
            Referencia = strReferencia
        End Get
        Set(ByVal value As String)
            strReferencia = value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Descricao = strDescricao
        End Get
        Set(ByVal value As String)
            strDescricao = value
        End Set
    End Property
    Public Property Quantidade() As String
        Get
            Quantidade = strQuantidade
        End Get
        Set(ByVal value As String)
            strQuantidade = value
        End Set
    End Property
End Class
