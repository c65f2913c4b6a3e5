''' <summary>
''' Holds the five header values of the client-by-salesperson report as strings, and moves them to
''' and from an XML document whose root is Cabecalho. An object starts either empty or filled from
''' such a document. fnToXml writes the same element names that sbMontaPorXml reads, so any object
''' survives a round trip, and Clone relies on that to build its copy through XML rather than field
''' by field.
''' </summary>
Friend Class basCabecalhoRelatorioClientePorVendedor

    Private strNomeEmpresa As String
    Private strInscEstad As String
    Private strCNPJ As String
    Private strUsuario As String
    Private strDataHora As String

    'Construtor Sem Parametro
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

    'Construtor Com Parametro
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Monta os dados a apartir de um Xml
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value()
            strInscEstad = p_xmlEntrada.Elements("Cabecalho").Elements("InscEstad").Value()
            strCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJ").Value()
            strUsuario = p_xmlEntrada.Elements("Cabecalho").Elements("Usuario").Value()
            strDataHora = p_xmlEntrada.Elements("Cabecalho").Elements("DataHora").Value()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Transforma os dados do Objeto em Xml
    Public Function fnToXml() As XDocument
        Try
            ' The root is built first, and the five children are then appended to it in a fixed
            ' order, each taking its field's current text.
            Dim xmlDocumento As XDocument =
                New XDocument(
                    New XElement("Cabecalho",
                        ""
                    )
                )

            xmlDocumento.Elements("Cabecalho").
                First.Add(New XElement("NomeEmpresa", strNomeEmpresa))

            xmlDocumento.Elements("Cabecalho").
                First.Add(New XElement("InscEstad", strInscEstad))

            xmlDocumento.Elements("Cabecalho").
                First.Add(New XElement("CNPJ", strCNPJ))

            xmlDocumento.Elements("Cabecalho").
                First.Add(New XElement("Usuario", strUsuario))

            xmlDocumento.Elements("Cabecalho").
                First.Add(New XElement("DataHora", strDataHora))

            Return xmlDocumento

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Clona o objeto 
    Public Function Clone() As basCabecalhoRelatorioClientePorVendedor
        Try
            ' A Nothing field is written as an empty element and read back as an empty string, so
            ' the copy has empty strings where the original had Nothing.
            Return New basCabecalhoRelatorioClientePorVendedor(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Propriedades"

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

#End Region
End Class
