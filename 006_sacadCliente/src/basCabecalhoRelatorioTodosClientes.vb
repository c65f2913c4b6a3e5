''' <summary>
''' Holds the four header strings of the all-clients report and converts them to and from an XML
''' document whose root is Cabecalho, with one child element per field. The XDocument constructor
''' and Clone both fill the fields through sbMontaPorXml. Clone feeds that reader the output of
''' fnToXml, so the element names in the reader and the writer must stay identical.
''' </summary>
Class basCabecalhoRelatorioTodosClientes

    Private strNomeEmpresa As String
    Private strCNPJ As String
    Private strUsuario As String
    Private strDataHora As String

#Region "Construtores"
    Public Sub New()
        Try
            ' Empty strings, not Nothing, match the state that a round trip through fnToXml and
            ' sbMontaPorXml gives an empty header.
            strNomeEmpresa = ""
            strCNPJ = ""
            strUsuario = ""
            strDataHora = ""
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

#End Region

#Region "Métodos"

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The Cabecalho lookup matches only when it is the document root. VB's Value on an
            ' element sequence returns the first match's text, or Nothing when none exists, so a
            ' missing child leaves its field Nothing instead of throwing.
            strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value
            strCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJ").Value
            strUsuario = p_xmlEntrada.Elements("Cabecalho").Elements("Usuario").Value
            strDataHora = p_xmlEntrada.Elements("Cabecalho").Elements("DataHora").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim p_xmlSaida As New XDocument _
                (
                    New XElement("Cabecalho", "")
                )
            ' Children are always written in this fixed order. A field holding Nothing becomes an
            ' empty element, which reads back as "", so Usuario = Nothing comes back from Clone as
            ' "".
            p_xmlSaida.Elements("Cabecalho").First.Add((New XElement("NomeEmpresa", strNomeEmpresa)))
            p_xmlSaida.Elements("Cabecalho").First.Add((New XElement("CNPJ", strCNPJ)))
            p_xmlSaida.Elements("Cabecalho").First.Add((New XElement("Usuario", strUsuario)))
            p_xmlSaida.Elements("Cabecalho").First.Add((New XElement("DataHora", strDataHora)))
            Return p_xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basCabecalhoRelatorioTodosClientes
        Try
            ' Copies by serializing and re-reading, so the clone shares no XML nodes with this
            ' instance.
            Return New basCabecalhoRelatorioTodosClientes(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public Property NomeEmpresa As String
        Get
            Return strNomeEmpresa
        End Get
        Set(value As String)
            strNomeEmpresa = value
        End Set
    End Property

    Public Property CNPJ As String
        Get
            Return strCNPJ
        End Get
        Set(value As String)
            strCNPJ = value
        End Set
    End Property

    Public Property Usuario As String
        Get
            Return strUsuario
        End Get
        Set(value As String)
            strUsuario = value
        End Set
    End Property

    Public Property DataHora As String
        Get
            Return strDataHora
        End Get
        Set(value As String)
            strDataHora = value
        End Set
    End Property

#End Region

End Class
