''' <summary>
''' Holds the five header strings of a selected-client report and converts them to and from a
''' &lt;Cabecalho&gt; XML element. Callers either use the parameterless constructor, which sets
''' every field to an empty string, or pass a document whose root is &lt;Cabecalho&gt;, which
''' sbMontaPorXml reads one child at a time. fnToXml writes the same five children back in a fixed
''' order. Clone chains the two, so the copy shares no state with the source.
''' </summary>
Friend Class basCabecalhoRelatorioClienteSelecionado

    Private strNomeEmpresa As String
    Private strInscEstad As String
    Private strCNPJ As String
    Private strUsuario As String
    Private strDataHora As String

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

    ''' <summary>
    ''' The document's root element must be named Cabecalho. Any other root leaves every field
    ''' Nothing, because the child-axis queries then match no element.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try
            ' Value on an empty match returns Nothing, so a missing child element leaves its field
            ' Nothing rather than an empty string.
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

            ' The root is created with empty content so the five children below can be appended to
            ' it in order.
            Dim xmlDoc As New System.Xml.Linq.XDocument(New Object() {New System.Xml.Linq.XElement("Cabecalho", "")})

            xmlDoc.<Cabecalho>(0).Add(New System.Xml.Linq.XElement("NomeEmpresa", strNomeEmpresa))
            xmlDoc.<Cabecalho>(0).Add(New System.Xml.Linq.XElement("InscEstad", strInscEstad))
            xmlDoc.<Cabecalho>(0).Add(New System.Xml.Linq.XElement("CNPJ", strCNPJ))
            xmlDoc.<Cabecalho>(0).Add(New System.Xml.Linq.XElement("Usuario", strUsuario))
            xmlDoc.<Cabecalho>(0).Add(New System.Xml.Linq.XElement("DataHora", strDataHora))

            Return xmlDoc
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Clone() As basCabecalhoRelatorioClienteSelecionado
        Try
            ' The copy is made by going out to XML and back. A field holding Nothing therefore
            ' comes back as an empty string, because XElement writes no content for it.
            Return New basCabecalhoRelatorioClienteSelecionado(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property NomeEmpresa() As String
        Get
            Return strNomeEmpresa
        End Get
        Set(ByVal Value As String)
            strNomeEmpresa = Value
        End Set
    End Property

    Public Property InscEstad() As String
        Get
            Return strInscEstad
        End Get
        Set(ByVal Value As String)
            strInscEstad = Value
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

End Class
