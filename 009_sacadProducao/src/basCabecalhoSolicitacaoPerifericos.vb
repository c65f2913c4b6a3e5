''' <summary>
''' Holds five text values and converts them to and from an XML document whose root element is
''' Cabecalho. The XML constructor passes the document to sbMontaPorXml, which reads each child
''' element by name. fnToXml writes the same five children back, so the two methods form a matching
''' pair. Clone depends on that pair, writing the instance out and parsing the result into a new
''' object.
''' </summary>
Friend Class basCabecalhoSolicitacaoPerifericos
    Private strNomeEmpresa As String
    Private strInscEstad As String
    Private strCNPJ As String
    Private strUsuario As String
    Private strDataHora As String

    ''' <summary>
    ''' Every field starts as an empty string, so fnToXml on a new instance yields five empty child
    ''' elements.
    ''' </summary>
    Public Sub New()
        Try
            strNomeEmpresa = ""
            strInscEstad = ""
            strCNPJ = ""
            strUsuario = ""
            strDataHora = ""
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
            ' The Value axis property returns the text of the first matching element, or Nothing
            ' when none exists, so a missing tag, or a root not named Cabecalho, leaves the field
            ' Nothing instead of raising an error.
            strNomeEmpresa = p_xmlEntrada.<Cabecalho>.<NomeEmpresa>.Value
            strInscEstad = p_xmlEntrada.<Cabecalho>.<InscEstad>.Value
            strCNPJ = p_xmlEntrada.<Cabecalho>.<CNPJ>.Value
            strUsuario = p_xmlEntrada.<Cabecalho>.<Usuario>.Value
            strDataHora = p_xmlEntrada.<Cabecalho>.<DataHora>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try
            ' First finds the root created on the line above; the children are written in a fixed
            ' order, but reading back is by name, so the order does not matter.
            fnToXml = New System.Xml.Linq.XDocument(<Cabecalho></Cabecalho>)
            fnToXml.<Cabecalho>.First.Add(<NomeEmpresa><%= strNomeEmpresa %></NomeEmpresa>)
            fnToXml.<Cabecalho>.First.Add(<InscEstad><%= strInscEstad %></InscEstad>)
            fnToXml.<Cabecalho>.First.Add(<CNPJ><%= strCNPJ %></CNPJ>)
            fnToXml.<Cabecalho>.First.Add(<Usuario><%= strUsuario %></Usuario>)
            fnToXml.<Cabecalho>.First.Add(<DataHora><%= strDataHora %></DataHora>)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basCabecalhoSolicitacaoPerifericos
        Try
            ' The copy is a separate instance, but a field that was Nothing is written as an empty
            ' element and so comes back as an empty string.
            Clone = New basCabecalhoSolicitacaoPerifericos(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property NomeEmpresa() As String
        Get
            NomeEmpresa = strNomeEmpresa
        End Get
        Set(ByVal value As String)
            strNomeEmpresa = value
        End Set
    End Property
    Public Property InscEstad() As String
        Get
            InscEstad = strInscEstad
        End Get
        Set(ByVal value As String)
            strInscEstad = value
        End Set
    End Property
    Public Property CNPJ() As String
        Get
            CNPJ = strCNPJ
        End Get
        Set(ByVal value As String)
            strCNPJ = value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Usuario = strUsuario
        End Get
        Set(ByVal value As String)
            strUsuario = value
        End Set
    End Property
    Public Property DataHora() As String
        Get
            DataHora = strDataHora
        End Get
        Set(ByVal value As String)
            strDataHora = value
        End Set
    End Property

End Class
