''' <summary>
''' Holds the header of a selected-supplier report as five text fields (company name, InscEstad,
''' CNPJ, user, date/time) and converts it to and from an XML document whose root is Cabecalho. The
''' XML constructor passes the document to sbMontaPorXml, which fills each field from the child
''' element of the same name. fnToXml writes that same shape back. Clone depends on this pairing: it
''' serialises with fnToXml and parses the result, so the copy shares no state with the original.
''' </summary>
Friend Class basCabecalhoRelatorioFornecedorSelecionado

    Private strNomeEmpresa As System.String
    Private strInscEstad As System.String
    Private strCNPJ As System.String
    Private strUsuario As System.String
    Private strDataHora As System.String

    ''' <summary>
    ''' Every field starts as an empty string, so a header that is never filled still returns text
    ''' rather than Nothing.
    ''' </summary>
    Public Sub New()
        Try

            strNomeEmpresa = ""
            strInscEstad = ""
            strCNPJ = ""
            strUsuario = ""
            strDataHora = ""

        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    ''' <summary>
    ''' The document's root must itself be Cabecalho, because Elements is called on the document.
    ''' The sequence Value extension reads the first match, so a missing child leaves that field as
    ''' Nothing and a repeated child keeps only the first one's text.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try

            strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value

            strInscEstad = p_xmlEntrada.Elements("Cabecalho").Elements("InscEstad").Value

            strCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJ").Value

            strUsuario = p_xmlEntrada.Elements("Cabecalho").Elements("Usuario").Value

            strDataHora = p_xmlEntrada.Elements("Cabecalho").Elements("DataHora").Value

        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try

            ' Children are appended in a fixed order. Reading looks them up by name, so parsing
            ' does not depend on that order.
            Dim xmlRetorno As New System.Xml.Linq.XDocument(<Cabecalho></Cabecalho>)

            xmlRetorno.Elements("Cabecalho").First.Add(<NomeEmpresa><%= strNomeEmpresa %></NomeEmpresa>)

            xmlRetorno.Elements("Cabecalho").First.Add(<InscEstad><%= strInscEstad %></InscEstad>)

            xmlRetorno.Elements("Cabecalho").First.Add(<CNPJ><%= strCNPJ %></CNPJ>)

            xmlRetorno.Elements("Cabecalho").First.Add(<Usuario><%= strUsuario %></Usuario>)

            xmlRetorno.Elements("Cabecalho").First.Add(<DataHora><%= strDataHora %></DataHora>)

            Return xmlRetorno

        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    ''' <summary>
    ''' Because the copy is made through XML, a new field must be added both to fnToXml and to
    ''' sbMontaPorXml, or Clone will drop it.
    ''' </summary>
    Public Function Clone() As sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado
        Try

            Return New sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado(Me.fnToXml)

        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    Public Property NomeEmpresa() As System.String
        Get
            Return strNomeEmpresa
        End Get
        Set(ByVal value As System.String)
            strNomeEmpresa = value
        End Set
    End Property

    Public Property InscEstad() As System.String
        Get
            Return strInscEstad
        End Get
        Set(ByVal value As System.String)
            strInscEstad = value
        End Set
    End Property

    Public Property CNPJ() As System.String
        Get
            Return strCNPJ
        End Get
        Set(ByVal value As System.String)
            strCNPJ = value
        End Set
    End Property

    Public Property Usuario() As System.String
        Get
            Return strUsuario
        End Get
        Set(ByVal value As System.String)
            strUsuario = value
        End Set
    End Property

    Public Property DataHora() As System.String
        Get
            Return strDataHora
        End Get
        Set(ByVal value As System.String)
            strDataHora = value
        End Set
    End Property

End Class
