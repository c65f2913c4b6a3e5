''' <summary>
''' Classe usada para criação de arquivo XML para o relatório de grupo,
''' criado para ter o arquivo de grupo fora do framework, 
''' caso fosse necessário alterações estruturais
''' </summary>
''' <remarks></remarks>
Friend Class basCabecalhoRelatorioDeGrupo
#Region "Atributos"
    ''' <summary>
    ''' The six header values are kept as strings; the parameterless constructor sets each one to an
    ''' empty string, but the XML constructor can leave any of them as Nothing.
    ''' </summary>
    Private strNomeEmpresa As String
    Private strInscEstad As String
    Private strCNPJ As String
    Private strUsuario As String
    Private strDataHora As String
    Private strInformacao As String
#End Region

#Region "Construtores"
    Public Sub New()
        Try
            strNomeEmpresa = ""
            strInscEstad = ""
            strCNPJ = ""
            strUsuario = ""
            strDataHora = ""
            strInformacao = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Expects a document whose root is Cabecalho, which is the shape fnToXml produces; with any
    ''' other root, every field ends up Nothing.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Each field is read on its own, so a partial document still loads, and only the fields whose
    ''' elements are present get text.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try
            ' Value on an element sequence returns the text of the first match, or Nothing when
            ' there is none, so a missing child sets the field to Nothing instead of failing, and
            ' a second child of the same name is ignored.
            strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value
            strInscEstad = p_xmlEntrada.Elements("Cabecalho").Elements("InscEstad").Value
            strCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJ").Value
            strUsuario = p_xmlEntrada.Elements("Cabecalho").Elements("Usuario").Value
            strDataHora = p_xmlEntrada.Elements("Cabecalho").Elements("DataHora").Value
            strInformacao = p_xmlEntrada.Elements("Cabecalho").Elements("Informacao").Value
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes a Cabecalho root with one child per field, using the same names that sbMontaPorXml
    ''' reads, so the output can be passed straight back to the XML constructor.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try
            ' A field holding Nothing becomes an empty child element, which reads back as an empty
            ' string, so a Nothing field survives a round trip only as an empty string.
            Dim x As New System.Xml.Linq.XDocument(New System.Xml.Linq.XElement("Cabecalho", "")) 'string

            ''''''''''''''''''''''''''''''''''''''''
            'Trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''
            'campo
            x.Elements("Cabecalho").First().Add(New XElement("NomeEmpresa", strNomeEmpresa))
            '-----------------------------------------------------
            'campo
            x.Elements("Cabecalho").First().Add(New XElement("InscEstad", strInscEstad))
            '-----------------------------------------------------
            'campo
            x.Elements("Cabecalho").First().Add(New XElement("CNPJ", strCNPJ))
            '-----------------------------------------------------
            'campo
            x.Elements("Cabecalho").First().Add(New XElement("Usuario", strUsuario))
            '-----------------------------------------------------
            'campo
            x.Elements("Cabecalho").First().Add(New XElement("DataHora", strDataHora))
            '-----------------------------------------------------
            'campo
            x.Elements("Cabecalho").First().Add(New XElement("Informacao", strInformacao))
            '-----------------------------------------------------
            ''''''''''''''''''''''''''''''''''''''''
            'Fim do trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''

            fnToXml = x

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Copies by writing to XML and reading it back, so the clone shares no state with this
    ''' instance; any Nothing field comes back as an empty string.
    ''' </summary>
    Public Function Clone() As basCabecalhoRelatorioDeGrupo

        Try
            Clone = New basCabecalhoRelatorioDeGrupo(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' These properties store values as given, with no trimming or length limit, and fnToXml writes
    ''' them out unchanged.
    ''' </summary>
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

    Public Property Informacao() As String
        Get
            Return strInformacao
        End Get
        Set(ByVal value As String)
            strInformacao = value
        End Set
    End Property

#End Region
End Class
