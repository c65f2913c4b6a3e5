''' <summary>
''' Holds the five header strings of the supplier-by-activity report (company name, state
''' registration, CNPJ, user and date/time) and converts them to and from an XML document whose root
''' is Cabecalho. The XML constructor fills the fields through sbMontaPorXml, fnToXml writes them
''' back under the same element names, and Clone chains the two, so a copy is made by a full round
''' trip through XML. The report class builds this header from its own Cabecalho element and embeds
''' the result of fnToXml in its output.
''' </summary>
Class basCabecalhoRelatorioFornecedorPorAtividade

#Region " Atributos "
    Dim strNomeEmpresa As String
    Dim strInscEstad As String
    Dim strCNPJ As String
    Dim strUsuario As String
    Dim strDataHora As String

#End Region

#Region " Construtores "

    ''' <summary>
    ''' Starts every field as an empty string rather than Nothing, so the properties and fnToXml
    ''' return usable values before anything is assigned.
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

    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

#Region " Métodos "

    ''' <summary>
    ''' Reads each field from the same-named child of the Cabecalho root. A missing child leaves
    ''' that field as Nothing, and a document whose root is not Cabecalho leaves all five as
    ''' Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            strNomeEmpresa = p_xmlEntrada.<Cabecalho>.<NomeEmpresa>.Value
            strInscEstad = p_xmlEntrada.<Cabecalho>.<InscEstad>.Value
            strCNPJ = p_xmlEntrada.<Cabecalho>.<CNPJ>.Value
            strUsuario = p_xmlEntrada.<Cabecalho>.<Usuario>.Value
            strDataHora = p_xmlEntrada.<Cabecalho>.<DataHora>.Value

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Creates a Cabecalho root and appends one child per field in a fixed order. A Nothing field
    ''' yields an empty element such as &lt;CNPJ /&gt;, so a header read from incomplete XML still
    ''' serializes. Reading that element back then gives an empty string.
    ''' </summary>
    Public Function fnToXml() As XDocument

        Try

            Dim xmlSaida = New XDocument(<Cabecalho></Cabecalho>)

            xmlSaida.<Cabecalho>.First.Add(<NomeEmpresa><%= strNomeEmpresa %></NomeEmpresa>)
            xmlSaida.<Cabecalho>.First.Add(<InscEstad><%= strInscEstad %></InscEstad>)
            xmlSaida.<Cabecalho>.First.Add(<CNPJ><%= strCNPJ %></CNPJ>)
            xmlSaida.<Cabecalho>.First.Add(<Usuario><%= strUsuario %></Usuario>)
            xmlSaida.<Cabecalho>.First.Add(<DataHora><%= strDataHora %></DataHora>)

            Return xmlSaida

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Copies by serializing and re-parsing, so the clone shares no state with this instance. Any
    ''' field that was Nothing returns as an empty string.
    ''' </summary>
    Public Function Clone() As basCabecalhoRelatorioFornecedorPorAtividade

        Try

            Return New basCabecalhoRelatorioFornecedorPorAtividade(fnToXml)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

#Region " Propriedades "
    Public Property NomeEmpresa() As String
        Get
            Return strNomeEmpresa
        End Get
        Set(ByVal value As String)
            strNomeEmpresa = value
        End Set
    End Property
    Public Property InscEstad() As String
        Get
            Return strInscEstad
        End Get
        Set(ByVal value As String)
            strInscEstad = value
        End Set
    End Property
    Public Property CNPJ() As String
        Get
            Return strCNPJ
        End Get
        Set(ByVal value As String)
            strCNPJ = value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal value As String)
            strUsuario = value
        End Set
    End Property
    Public Property DataHora() As String
        Get
            Return strDataHora
        End Get
        Set(ByVal value As String)
            strDataHora = value
        End Set
    End Property
#End Region

End Class
