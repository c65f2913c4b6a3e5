''' <summary>
''' Holds one client row of the all-clients report (code, CNPJ/CPF, phone, company name) and maps it
''' to and from an XML document whose root is Dado. Both the XDocument constructor and Clone go
''' through sbMontaPorXml, and Clone feeds it what fnToXml writes. The parent report builds one
''' instance per Dado element this way and calls fnToXml on each row when it writes.
''' </summary>
Class basDadosRelatorioTodosClientes

    Private strCodigo As String
    Private strCNPJCPF As String
    Private strTelefone As String
    Private strRazaoSocial As String

#Region "Construtores"
    Public Sub New()
        Try
            ' Rows built without XML start with empty strings, the same values an all-empty Dado
            ' element would produce.
            strCodigo = ""
            strCNPJCPF = ""
            strTelefone = ""
            strRazaoSocial = ""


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

            ' Dado must be the root of the given document. The containing report arranges this by
            ' copying each Dado into its own XDocument. An absent child makes Value return Nothing
            ' for that field rather than raise an error.
            strCodigo = p_xmlEntrada.Elements("Dado").Elements("Codigo").Value
            strCNPJCPF = p_xmlEntrada.Elements("Dado").Elements("CNPJCPF").Value
            strTelefone = p_xmlEntrada.Elements("Dado").Elements("Telefone").Value
            strRazaoSocial = p_xmlEntrada.Elements("Dado").Elements("RazaoSocial").Value


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim p_xmlSaida As New XDocument _
                (
                    New XElement("Dado", "")
                )
            ' The order here fixes the order of the children inside each Dado of the report.
            ' Nothing-valued fields are written as empty elements.
            p_xmlSaida.Elements("Dado").First.Add((New XElement("Codigo", strCodigo)))
            p_xmlSaida.Elements("Dado").First.Add((New XElement("CNPJCPF", strCNPJCPF)))
            p_xmlSaida.Elements("Dado").First.Add((New XElement("Telefone", strTelefone)))
            p_xmlSaida.Elements("Dado").First.Add((New XElement("RazaoSocial", strRazaoSocial)))
            Return p_xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basDadosRelatorioTodosClientes
        Try
            ' The round trip through XML yields an independent row, but any Nothing field comes
            ' back as an empty string.
            Return New basDadosRelatorioTodosClientes(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public Property Codigo As String
        Get
            Return strCodigo
        End Get
        Set(value As String)
            strCodigo = value
        End Set
    End Property

    Public Property CNPJCPF As String
        Get
            Return strCNPJCPF
        End Get
        Set(value As String)
            strCNPJCPF = value
        End Set
    End Property

    Public Property Telefone As String
        Get
            Return strTelefone
        End Get
        Set(value As String)
            strTelefone = value
        End Set
    End Property

    Public Property RazaoSocial As String
        Get
            Return strRazaoSocial
        End Get
        Set(value As String)
            strRazaoSocial = value
        End Set
    End Property

#End Region

End Class
