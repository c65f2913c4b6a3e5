''' <summary>
''' Holds five company strings for the header of an entry service order: name, address, CNPJ,
''' InscEst and telephone. The parameterless constructor sets all five to empty strings. The XML
''' constructor reads them from the children of a Cabecalho root, and fnToXml writes a new document
''' with that root and the same child names, so the two methods must stay in step. Clone round-trips
''' through fnToXml and the XML constructor, giving a separate object with equal values. A child
''' missing from the input leaves its field Nothing, because Visual Basic's Value on an empty
''' element sequence returns Nothing. The property InscEsEmpresa reads and writes strInscEstEmpresa,
''' while the XML element is named InscEstEmpresa. All the properties assign values as given, with
''' no checks or truncation. basOsentrada builds this header from the Cabecalho element of its own
''' document and nests the root of fnToXml back inside it.
''' </summary>
Friend Class basCabecalhoOsentrada
    Private strNomeEmpresa As String
    Private strEnderecoEmpresa As String
    Private strCNPJEmpresa As String
    Private strInscEstEmpresa As String
    Private strTelefoneEmpresa As String

    Public Sub New()
        Try

            strNomeEmpresa = ""
            strEnderecoEmpresa = ""
            strCNPJEmpresa = ""
            strInscEstEmpresa = ""
            strTelefoneEmpresa = ""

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

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value
            strEnderecoEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("EnderecoEmpresa").Value
            strCNPJEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJEmpresa").Value
            strInscEstEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("InscEstEmpresa").Value
            strTelefoneEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("TelefoneEmpresa").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument(New Object() {New XElement("Cabecalho", "")})

            xml.Element("Cabecalho").Add(New XElement("NomeEmpresa", strNomeEmpresa))
            xml.Element("Cabecalho").Add(New XElement("EnderecoEmpresa", strEnderecoEmpresa))
            xml.Element("Cabecalho").Add(New XElement("CNPJEmpresa", strCNPJEmpresa))
            xml.Element("Cabecalho").Add(New XElement("InscEstEmpresa", strInscEstEmpresa))
            xml.Element("Cabecalho").Add(New XElement("TelefoneEmpresa", strTelefoneEmpresa))

            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basCabecalhoOsentrada
        Try

            Return New basCabecalhoOsentrada(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#Region "Metodos e Propriedades Staticas"

#End Region

#Region "Propriedades e Metodos Publicos"
    Public Property NomeEmpresa() As String
        Get
            Return strNomeEmpresa
        End Get
        Set(ByVal value As String)
            strNomeEmpresa = value
        End Set
    End Property

    Public Property EnderecoEmpresa() As String
        Get
            Return strEnderecoEmpresa
        End Get
        Set(ByVal value As String)
            strEnderecoEmpresa = value
        End Set
    End Property

    Public Property CNPJEmpresa() As String
        Get
            Return strCNPJEmpresa
        End Get
        Set(ByVal value As String)
            strCNPJEmpresa = value
        End Set
    End Property

    Public Property InscEsEmpresa() As String
        Get
            Return strInscEstEmpresa
        End Get
        Set(ByVal value As String)
            strInscEstEmpresa = value
        End Set
    End Property

    Public Property TelefoneEmpresa() As String
        Get
            Return strTelefoneEmpresa
        End Get
        Set(ByVal value As String)
            strTelefoneEmpresa = value
        End Set
    End Property

#End Region


End Class
