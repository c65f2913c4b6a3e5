''' <summary>
''' Holds one supplier row of a compact report as nineteen text fields and converts it to and from
''' an XML document whose root is Dado. Each field maps one to one to a child element with the same
''' name as its property, minus the str prefix. The XML constructor delegates to sbMontaPorXml for
''' reading, and fnToXml writes the same elements. Clone round-trips through those two methods to
''' produce an independent copy. All values are kept as plain strings, including codes, the credit
''' limit and the CPF/CNPJ. No parsing or validation happens here, so text passes through unchanged.
''' </summary>
Friend Class basDadosRelatorioCompactadoFornecedor

    ''' <summary>
    ''' Backing fields, one per property and per child element of Dado. They are only initialised by
    ''' the constructors; the properties store whatever they are given.
    ''' </summary>
    Private strCodigo As String
    Private strRazaoSocial As String
    Private strContato As String
    Private strCodVendedor As String
    Private strFormaPag As String
    Private strObs As String
    Private strNomeFantasia As String
    Private strComplemento As String
    Private strEndereco1 As String
    Private strFoneRamalFax As String
    Private strCodRepComercial As String
    Private strCondicaoPag As String
    Private strAtividade As String
    Private strCPFCNPJ As String
    Private strInscEstadual As String
    Private strLimiteCred As String
    Private strEndereco As String
    Private strObs2 As String
    Private strObs3 As String

    ''' <summary>
    ''' All nineteen fields start as empty strings, so every getter on a new row returns text and
    ''' fnToXml receives no Nothing values.
    ''' </summary>
    Public Sub New()
        Try

            strCodigo = ""
            strRazaoSocial = ""
            strContato = ""
            strCodVendedor = ""
            strFormaPag = ""
            strObs = ""
            strNomeFantasia = ""
            strComplemento = ""
            strEndereco1 = ""
            strFoneRamalFax = ""
            strCodRepComercial = ""
            strCondicaoPag = ""
            strAtividade = ""
            strCPFCNPJ = ""
            strInscEstadual = ""
            strLimiteCred = ""
            strEndereco = ""
            strObs2 = ""
            strObs3 = ""

        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    ''' <summary>
    ''' The document's root must be Dado. Any other root leaves every field as Nothing, because each
    ''' lookup then finds no elements.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    ''' <summary>
    ''' Each line reads the first matching child through the Value extension on the element
    ''' sequence. A missing child yields Nothing for that field without raising. An element present
    ''' twice contributes only its first occurrence. Element names are case-sensitive, so for
    ''' example codigo would not fill strCodigo.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try

            strCodigo = p_xmlEntrada.Elements("Dado").Elements("Codigo").Value
            strRazaoSocial = p_xmlEntrada.Elements("Dado").Elements("RazaoSocial").Value
            strContato = p_xmlEntrada.Elements("Dado").Elements("Contato").Value
            strCodVendedor = p_xmlEntrada.Elements("Dado").Elements("CodVendedor").Value
            strFormaPag = p_xmlEntrada.Elements("Dado").Elements("FormaPag").Value
            strObs = p_xmlEntrada.Elements("Dado").Elements("Obs").Value
            strNomeFantasia = p_xmlEntrada.Elements("Dado").Elements("NomeFantasia").Value
            strComplemento = p_xmlEntrada.Elements("Dado").Elements("Complemento").Value
            strEndereco1 = p_xmlEntrada.Elements("Dado").Elements("Endereco1").Value
            strFoneRamalFax = p_xmlEntrada.Elements("Dado").Elements("FoneRamalFax").Value
            strCodRepComercial = p_xmlEntrada.Elements("Dado").Elements("CodRepComercial").Value
            strCondicaoPag = p_xmlEntrada.Elements("Dado").Elements("CondicaoPag").Value
            strAtividade = p_xmlEntrada.Elements("Dado").Elements("Atividade").Value
            strCPFCNPJ = p_xmlEntrada.Elements("Dado").Elements("CPFCNPJ").Value
            strInscEstadual = p_xmlEntrada.Elements("Dado").Elements("InscEstadual").Value
            strLimiteCred = p_xmlEntrada.Elements("Dado").Elements("LimiteCred").Value
            strEndereco = p_xmlEntrada.Elements("Dado").Elements("Endereco").Value
            strObs2 = p_xmlEntrada.Elements("Dado").Elements("Obs2").Value
            strObs3 = p_xmlEntrada.Elements("Dado").Elements("Obs3").Value

        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh document with an empty Dado root and appends the nineteen children in
    ''' declaration order. Each Add goes back through Elements("Dado").First, which always finds the
    ''' single root created on the line above.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try

            Dim xmlRetorno As New System.Xml.Linq.XDocument(<Dado></Dado>)

            xmlRetorno.Elements("Dado").First.Add(<Codigo><%= strCodigo %></Codigo>)
            xmlRetorno.Elements("Dado").First.Add(<RazaoSocial><%= strRazaoSocial %></RazaoSocial>)
            xmlRetorno.Elements("Dado").First.Add(<Contato><%= strContato %></Contato>)
            xmlRetorno.Elements("Dado").First.Add(<CodVendedor><%= strCodVendedor %></CodVendedor>)
            xmlRetorno.Elements("Dado").First.Add(<FormaPag><%= strFormaPag %></FormaPag>)
            xmlRetorno.Elements("Dado").First.Add(<Obs><%= strObs %></Obs>)
            xmlRetorno.Elements("Dado").First.Add(<NomeFantasia><%= strNomeFantasia %></NomeFantasia>)
            xmlRetorno.Elements("Dado").First.Add(<Complemento><%= strComplemento %></Complemento>)
            xmlRetorno.Elements("Dado").First.Add(<Endereco1><%= strEndereco1 %></Endereco1>)
            xmlRetorno.Elements("Dado").First.Add(<FoneRamalFax><%= strFoneRamalFax %></FoneRamalFax>)
            xmlRetorno.Elements("Dado").First.Add(<CodRepComercial><%= strCodRepComercial %></CodRepComercial>)
            xmlRetorno.Elements("Dado").First.Add(<CondicaoPag><%= strCondicaoPag %></CondicaoPag>)
            xmlRetorno.Elements("Dado").First.Add(<Atividade><%= strAtividade %></Atividade>)
            xmlRetorno.Elements("Dado").First.Add(<CPFCNPJ><%= strCPFCNPJ %></CPFCNPJ>)
            xmlRetorno.Elements("Dado").First.Add(<InscEstadual><%= strInscEstadual %></InscEstadual>)
            xmlRetorno.Elements("Dado").First.Add(<LimiteCred><%= strLimiteCred %></LimiteCred>)
            xmlRetorno.Elements("Dado").First.Add(<Endereco><%= strEndereco %></Endereco>)
            xmlRetorno.Elements("Dado").First.Add(<Obs2><%= strObs2 %></Obs2>)
            xmlRetorno.Elements("Dado").First.Add(<Obs3><%= strObs3 %></Obs3>)

            Return xmlRetorno

        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    ''' <summary>
    ''' Copying serialises to XML and parses it back. Adding a field therefore means touching the
    ''' field list, the empty constructor, sbMontaPorXml and fnToXml, or the clone silently loses
    ''' that value.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioCompactadoFornecedor
        Try

            Return New basDadosRelatorioCompactadoFornecedor(Me.fnToXml)

        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal value As String)
            strCodigo = value
        End Set
    End Property

    Public Property RazaoSocial() As String
        Get
            Return strRazaoSocial
        End Get
        Set(ByVal value As String)
            strRazaoSocial = value
        End Set
    End Property

    Public Property Contato() As String
        Get
            Return strContato
        End Get
        Set(ByVal value As String)
            strContato = value
        End Set
    End Property

    Public Property CodVendedor() As String
        Get
            Return strCodVendedor
        End Get
        Set(ByVal value As String)
            strCodVendedor = value
        End Set
    End Property

    Public Property FormaPag() As String
        Get
            Return strFormaPag
        End Get
        Set(ByVal value As String)
            strFormaPag = value
        End Set
    End Property

    Public Property Obs() As String
        Get
            Return strObs
        End Get
        Set(ByVal value As String)
            strObs = value
        End Set
    End Property

    Public Property NomeFantasia() As String
        Get
            Return strNomeFantasia
        End Get
        Set(ByVal value As String)
            strNomeFantasia = value
        End Set
    End Property

    Public Property Complemento() As String
        Get
            Return strComplemento
        End Get
        Set(ByVal value As String)
            strComplemento = value
        End Set
    End Property

    Public Property Endereco1() As String
        Get
            Return strEndereco1
        End Get
        Set(ByVal value As String)
            strEndereco1 = value
        End Set
    End Property

    Public Property FoneRamalFax() As String
        Get
            Return strFoneRamalFax
        End Get
        Set(ByVal value As String)
            strFoneRamalFax = value
        End Set
    End Property

    Public Property CodRepComercial() As String
        Get
            Return strCodRepComercial
        End Get
        Set(ByVal value As String)
            strCodRepComercial = value
        End Set
    End Property

    Public Property CondicaoPag() As String
        Get
            Return strCondicaoPag
        End Get
        Set(ByVal value As String)
            strCondicaoPag = value
        End Set
    End Property

    Public Property Atividade() As String
        Get
            Return strAtividade
        End Get
        Set(ByVal value As String)
            strAtividade = value
        End Set
    End Property

    Public Property CPFCNPJ() As String
        Get
            Return strCPFCNPJ
        End Get
        Set(ByVal value As String)
            strCPFCNPJ = value
        End Set
    End Property

    Public Property InscEstadual() As String
        Get
            Return strInscEstadual
        End Get
        Set(ByVal value As String)
            strInscEstadual = value
        End Set
    End Property

    ''' <summary>
    ''' The credit limit is held as text. No numeric conversion happens, so decimal separators and
    ''' formatting stay exactly as they were supplied or read.
    ''' </summary>
    Public Property LimiteCred() As String
        Get
            Return strLimiteCred
        End Get
        Set(ByVal value As String)
            strLimiteCred = value
        End Set
    End Property

    ''' <summary>
    ''' Endereco and Endereco1 are distinct fields with distinct elements. sbMontaPorXml matches
    ''' names exactly, so one can never fill the other.
    ''' </summary>
    Public Property Endereco() As String
        Get
            Return strEndereco
        End Get
        Set(ByVal value As String)
            strEndereco = value
        End Set
    End Property

    ''' <summary>
    ''' Obs, Obs2 and Obs3 are three independent observation fields, each stored in its own element.
    ''' </summary>
    Public Property Obs2() As String
        Get
            Return strObs2
        End Get
        Set(ByVal value As String)
            strObs2 = value
        End Set
    End Property

    Public Property Obs3() As String
        Get
            Return strObs3
        End Get
        Set(ByVal value As String)
            strObs3 = value
        End Set
    End Property

End Class
