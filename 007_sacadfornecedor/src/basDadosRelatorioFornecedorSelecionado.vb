' Holds one record of 36 text fields and converts it to and from an XML document whose root
' element is Dado, with one child element per field. The XML constructor fills every field by
' reading the child with the matching name. fnToXml writes them all back under a new Dado root,
' and Clone chains the two to build a separate copy. A field survives that round trip only if the
' same element name appears in both sbMontaPorXml and fnToXml. CNPJFor is the only getter that
' transforms its value, through Globais from the imported sa_glo_FuncoesGlobais; every other
' property returns exactly what was stored.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' No setter validates its input, so any string, including Nothing, can be stored, and fnToXml
''' later writes it out as it is.
''' </summary>
Friend Class basDadosRelatorioFornecedorSelecionado

    ''' <summary>
    ''' There is one backing field per public property and one per child element of Dado. The XML
    ''' names drop the str prefix, so strCidadeFor maps to CidadeFor and strRamal4 maps to Ramal4.
    ''' </summary>
    Private strCodigo As String
    Private strNomeFantasia As String
    Private strCNPJFor As String
    Private strInscMunicipal As String
    Private strEnderecoFor As String
    Private strComplemento As String
    Private strCidadeFor As String
    Private strCEPFor As String
    Private strFone As String
    Private strClassificacao As String
    Private strProfissao As String
    Private strSituacao As String
    Private strNaturalidade As String
    Private strEstadoCivil As String
    Private strObservacao As String
    Private strInscEstadual As String
    Private strCtaContabil As String
    Private strNumero As String
    Private strBairroFor As String
    Private strPaisFor As String
    Private strCaixaPostalFor As String
    Private strRamal2 As String
    Private strNascimento As String
    Private strEscolaridade As String
    Private strNacionalidade As String
    Private strCancelamento As String
    Private strEmail As String
    Private strUrl As String
    Private strFone2 As String
    Private strFone3 As String
    Private strFone4 As String
    Private strEmail2 As String
    Private strEmail3 As String
    Private strRamal As String
    Private strRamal3 As String
    Private strRamal4 As String

    ''' <summary>
    ''' Every field starts as an empty string rather than Nothing. A fresh instance serialized by
    ''' fnToXml therefore yields 36 child elements with empty text, and the plain getters return
    ''' Nothing only if a caller stores it.
    ''' </summary>
    Public Sub New()
        Try
            strCodigo = ""
            strNomeFantasia = ""
            strCNPJFor = ""
            strInscMunicipal = ""
            strEnderecoFor = ""
            strComplemento = ""
            strCidadeFor = ""
            strCEPFor = ""
            strFone = ""
            strClassificacao = ""
            strProfissao = ""
            strSituacao = ""
            strNaturalidade = ""
            strEstadoCivil = ""
            strObservacao = ""
            strInscEstadual = ""
            strCtaContabil = ""
            strNumero = ""
            strBairroFor = ""
            strPaisFor = ""
            strCaixaPostalFor = ""
            strRamal2 = ""
            strNascimento = ""
            strEscolaridade = ""
            strNacionalidade = ""
            strCancelamento = ""
            strEmail = ""
            strUrl = ""
            strFone2 = ""
            strFone3 = ""
            strFone4 = ""
            strEmail2 = ""
            strEmail3 = ""
            strRamal = ""
            strRamal3 = ""
            strRamal4 = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the instance from a document produced by fnToXml or shaped like it. Any exception
    ''' raised while reading reaches the caller, so no partly filled object is returned.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each field is read on its own by element name, so the order of children in the input does
    ''' not matter and unknown extra children are ignored. The root must be named Dado: Elements on
    ''' an XDocument sees only the root, so a root with another name leaves every field Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            ' In VB, the Value extension on a sequence of elements returns the text of the first
            ' match, or Nothing when there is none. A missing Codigo child therefore sets
            ' strCodigo to Nothing, not to an empty string, and when Codigo appears twice only the
            ' first is kept.
            strCodigo = p_xmlEntrada.Elements("Dado").Elements("Codigo").Value
            strNomeFantasia = p_xmlEntrada.Elements("Dado").Elements("NomeFantasia").Value
            strCNPJFor = p_xmlEntrada.Elements("Dado").Elements("CNPJFor").Value
            strInscMunicipal = p_xmlEntrada.Elements("Dado").Elements("InscMunicipal").Value
            strEnderecoFor = p_xmlEntrada.Elements("Dado").Elements("EnderecoFor").Value
            strComplemento = p_xmlEntrada.Elements("Dado").Elements("Complemento").Value
            strCidadeFor = p_xmlEntrada.Elements("Dado").Elements("CidadeFor").Value
            strCEPFor = p_xmlEntrada.Elements("Dado").Elements("CEPFor").Value
            strFone = p_xmlEntrada.Elements("Dado").Elements("Fone").Value
            strClassificacao = p_xmlEntrada.Elements("Dado").Elements("Classificacao").Value
            strProfissao = p_xmlEntrada.Elements("Dado").Elements("Profissao").Value
            strSituacao = p_xmlEntrada.Elements("Dado").Elements("Situacao").Value
            strNaturalidade = p_xmlEntrada.Elements("Dado").Elements("Naturalidade").Value
            strEstadoCivil = p_xmlEntrada.Elements("Dado").Elements("EstadoCivil").Value
            strObservacao = p_xmlEntrada.Elements("Dado").Elements("Observacao").Value
            strInscEstadual = p_xmlEntrada.Elements("Dado").Elements("InscEstadual").Value
            strCtaContabil = p_xmlEntrada.Elements("Dado").Elements("CtaContabil").Value
            strNumero = p_xmlEntrada.Elements("Dado").Elements("Numero").Value
            strBairroFor = p_xmlEntrada.Elements("Dado").Elements("BairroFor").Value
            strPaisFor = p_xmlEntrada.Elements("Dado").Elements("PaisFor").Value
            strCaixaPostalFor = p_xmlEntrada.Elements("Dado").Elements("CaixaPostalFor").Value
            strRamal2 = p_xmlEntrada.Elements("Dado").Elements("Ramal2").Value
            strNascimento = p_xmlEntrada.Elements("Dado").Elements("Nascimento").Value
            strEscolaridade = p_xmlEntrada.Elements("Dado").Elements("Escolaridade").Value
            strNacionalidade = p_xmlEntrada.Elements("Dado").Elements("Nacionalidade").Value
            strCancelamento = p_xmlEntrada.Elements("Dado").Elements("Cancelamento").Value
            strEmail = p_xmlEntrada.Elements("Dado").Elements("Email").Value
            strUrl = p_xmlEntrada.Elements("Dado").Elements("Url").Value
            strFone2 = p_xmlEntrada.Elements("Dado").Elements("Fone2").Value
            strFone3 = p_xmlEntrada.Elements("Dado").Elements("Fone3").Value
            strFone4 = p_xmlEntrada.Elements("Dado").Elements("Fone4").Value
            strEmail2 = p_xmlEntrada.Elements("Dado").Elements("Email2").Value
            strEmail3 = p_xmlEntrada.Elements("Dado").Elements("Email3").Value
            strRamal = p_xmlEntrada.Elements("Dado").Elements("Ramal").Value
            strRamal3 = p_xmlEntrada.Elements("Dado").Elements("Ramal3").Value
            strRamal4 = p_xmlEntrada.Elements("Dado").Elements("Ramal4").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new document on every call, so callers can change the result without affecting this
    ''' instance. The children appear in the output in the order of the Add calls. That order does
    ''' not matter to readers that look elements up by name, as sbMontaPorXml does.
    ''' </summary>
    Public Function fnToXml() As Xml.Linq.XDocument
        Try
            ' Each Add below reaches this root through Elements("Dado").First, which depends on
            ' the name used here. If the two names differ, the sequence is empty and First throws.
            Dim xmlRetorno As XDocument = New XDocument(New XElement("Dado", ""))

            ' A field holding Nothing produces an empty element, which reads back as an empty
            ' string. For example, after Codigo = Nothing, Clone().Codigo returns "".
            xmlRetorno.Elements("Dado").First.Add(New XElement("Codigo", strCodigo))
            xmlRetorno.Elements("Dado").First.Add(New XElement("NomeFantasia", strNomeFantasia))
            ' Writes the stored field, not the result of Globais.fnFormataCPFouCNPJ returned by
            ' the property getter. The XML and any clone therefore keep the text exactly as it was
            ' set.
            xmlRetorno.Elements("Dado").First.Add(New XElement("CNPJFor", strCNPJFor))
            xmlRetorno.Elements("Dado").First.Add(New XElement("InscMunicipal", strInscMunicipal))
            xmlRetorno.Elements("Dado").First.Add(New XElement("EnderecoFor", strEnderecoFor))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Complemento", strComplemento))
            xmlRetorno.Elements("Dado").First.Add(New XElement("CidadeFor", strCidadeFor))
            xmlRetorno.Elements("Dado").First.Add(New XElement("CEPFor", strCEPFor))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Fone", strFone))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Classificacao", strClassificacao))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Profissao", strProfissao))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Situacao", strSituacao))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Naturalidade", strNaturalidade))
            xmlRetorno.Elements("Dado").First.Add(New XElement("EstadoCivil", strEstadoCivil))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Observacao", strObservacao))
            xmlRetorno.Elements("Dado").First.Add(New XElement("InscEstadual", strInscEstadual))
            xmlRetorno.Elements("Dado").First.Add(New XElement("CtaContabil", strCtaContabil))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Numero", strNumero))
            xmlRetorno.Elements("Dado").First.Add(New XElement("BairroFor", strBairroFor))
            xmlRetorno.Elements("Dado").First.Add(New XElement("PaisFor", strPaisFor))
            xmlRetorno.Elements("Dado").First.Add(New XElement("CaixaPostalFor", strCaixaPostalFor))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Ramal2", strRamal2))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Nascimento", strNascimento))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Escolaridade", strEscolaridade))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Nacionalidade", strNacionalidade))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Cancelamento", strCancelamento))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Email", strEmail))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Url", strUrl))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Fone2", strFone2))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Fone3", strFone3))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Fone4", strFone4))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Email2", strEmail2))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Email3", strEmail3))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Ramal", strRamal))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Ramal3", strRamal3))
            xmlRetorno.Elements("Dado").First.Add(New XElement("Ramal4", strRamal4))

            Return xmlRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies by serializing to XML and parsing the result, so the copy shares no state with the
    ''' original. Each call builds and queries a 36-element document. A field left out of either
    ''' fnToXml or sbMontaPorXml comes back as Nothing in the copy.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioFornecedorSelecionado
        Try
            Return New basDadosRelatorioFornecedorSelecionado(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Apart from CNPJFor, every property below reads and writes its backing field directly, with
    ''' no checks or conversion.
    ''' </summary>
    Public Property Codigo() As String
        Get
            Return Me.strCodigo
        End Get
        Set(ByVal Value As String)
            Me.strCodigo = Value
        End Set
    End Property

    Public Property NomeFantasia() As String
        Get
            Return Me.strNomeFantasia
        End Get
        Set(ByVal Value As String)
            Me.strNomeFantasia = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value unchanged, but the getter returns Globais.fnFormataCPFouCNPJ of
    ''' it. Assigning a value read from this property therefore stores the processed form rather
    ''' than the original text.
    ''' </summary>
    Public Property CNPJFor() As String
        Get
            ' This call runs on every read. Whatever that function returns for an empty string or
            ' Nothing is what a default instance, or one built from XML without CNPJFor, reports
            ' here.
            Return Globais.fnFormataCPFouCNPJ(Me.strCNPJFor)
        End Get
        Set(ByVal Value As String)
            Me.strCNPJFor = Value
        End Set
    End Property

    Public Property InscMunicipal() As String
        Get
            Return Me.strInscMunicipal
        End Get
        Set(ByVal Value As String)
            Me.strInscMunicipal = Value
        End Set
    End Property

    Public Property EnderecoFor() As String
        Get
            Return Me.strEnderecoFor
        End Get
        Set(ByVal Value As String)
            Me.strEnderecoFor = Value
        End Set
    End Property

    Public Property Complemento() As String
        Get
            Return Me.strComplemento
        End Get
        Set(ByVal Value As String)
            Me.strComplemento = Value
        End Set
    End Property

    Public Property CidadeFor() As String
        Get
            Return Me.strCidadeFor
        End Get
        Set(ByVal Value As String)
            Me.strCidadeFor = Value
        End Set
    End Property

    Public Property CEPFor() As String
        Get
            Return Me.strCEPFor
        End Get
        Set(ByVal Value As String)
            Me.strCEPFor = Value
        End Set
    End Property

    Public Property Fone() As String
        Get
            Return Me.strFone
        End Get
        Set(ByVal Value As String)
            Me.strFone = Value
        End Set
    End Property

    Public Property Classificacao() As String
        Get
            Return Me.strClassificacao
        End Get
        Set(ByVal Value As String)
            Me.strClassificacao = Value
        End Set
    End Property

    Public Property Profissao() As String
        Get
            Return Me.strProfissao
        End Get
        Set(ByVal Value As String)
            Me.strProfissao = Value
        End Set
    End Property

    Public Property Situacao() As String
        Get
            Return Me.strSituacao
        End Get
        Set(ByVal Value As String)
            Me.strSituacao = Value
        End Set
    End Property

    Public Property Naturalidade() As String
        Get
            Return Me.strNaturalidade
        End Get
        Set(ByVal Value As String)
            Me.strNaturalidade = Value
        End Set
    End Property

    Public Property EstadoCivil() As String
        Get
            Return Me.strEstadoCivil
        End Get
        Set(ByVal Value As String)
            Me.strEstadoCivil = Value
        End Set
    End Property

    Public Property Observacao() As String
        Get
            Return Me.strObservacao
        End Get
        Set(ByVal Value As String)
            Me.strObservacao = Value
        End Set
    End Property

    Public Property InscEstadual() As String
        Get
            Return Me.strInscEstadual
        End Get
        Set(ByVal Value As String)
            Me.strInscEstadual = Value
        End Set
    End Property

    Public Property CtaContabil() As String
        Get
            Return Me.strCtaContabil
        End Get
        Set(ByVal Value As String)
            Me.strCtaContabil = Value
        End Set
    End Property

    Public Property Numero() As String
        Get
            Return Me.strNumero
        End Get
        Set(ByVal Value As String)
            Me.strNumero = Value
        End Set
    End Property

    Public Property BairroFor() As String
        Get
            Return Me.strBairroFor
        End Get
        Set(ByVal Value As String)
            Me.strBairroFor = Value
        End Set
    End Property

    Public Property PaisFor() As String
        Get
            Return Me.strPaisFor
        End Get
        Set(ByVal Value As String)
            Me.strPaisFor = Value
        End Set
    End Property

    Public Property CaixaPostalFor() As String
        Get
            Return Me.strCaixaPostalFor
        End Get
        Set(ByVal Value As String)
            Me.strCaixaPostalFor = Value
        End Set
    End Property

    ''' <summary>
    ''' In both XML methods Ramal2 sits among the address fields, while Ramal, Ramal3 and Ramal4
    ''' come last. The output order follows the Add calls, not the numbers in the names.
    ''' </summary>
    Public Property Ramal2() As String
        Get
            Return Me.strRamal2
        End Get
        Set(ByVal Value As String)
            Me.strRamal2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is kept as raw text and no date parsing happens anywhere in this class. Whatever
    ''' format arrives in the XML or through the setter is what this getter returns.
    ''' </summary>
    Public Property Nascimento() As String
        Get
            Return Me.strNascimento
        End Get
        Set(ByVal Value As String)
            Me.strNascimento = Value
        End Set
    End Property

    Public Property Escolaridade() As String
        Get
            Return Me.strEscolaridade
        End Get
        Set(ByVal Value As String)
            Me.strEscolaridade = Value
        End Set
    End Property

    Public Property Nacionalidade() As String
        Get
            Return Me.strNacionalidade
        End Get
        Set(ByVal Value As String)
            Me.strNacionalidade = Value
        End Set
    End Property

    ''' <summary>
    ''' Like every other field, the value passes through as text, and nothing here reads it as a
    ''' flag or a date.
    ''' </summary>
    Public Property Cancelamento() As String
        Get
            Return Me.strCancelamento
        End Get
        Set(ByVal Value As String)
            Me.strCancelamento = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return Me.strEmail
        End Get
        Set(ByVal Value As String)
            Me.strEmail = Value
        End Set
    End Property

    Public Property Url() As String
        Get
            Return Me.strUrl
        End Get
        Set(ByVal Value As String)
            Me.strUrl = Value
        End Set
    End Property

    Public Property Fone2() As String
        Get
            Return Me.strFone2
        End Get
        Set(ByVal Value As String)
            Me.strFone2 = Value
        End Set
    End Property

    Public Property Fone3() As String
        Get
            Return Me.strFone3
        End Get
        Set(ByVal Value As String)
            Me.strFone3 = Value
        End Set
    End Property

    Public Property Fone4() As String
        Get
            Return Me.strFone4
        End Get
        Set(ByVal Value As String)
            Me.strFone4 = Value
        End Set
    End Property

    Public Property Email2() As String
        Get
            Return Me.strEmail2
        End Get
        Set(ByVal Value As String)
            Me.strEmail2 = Value
        End Set
    End Property

    Public Property Email3() As String
        Get
            Return Me.strEmail3
        End Get
        Set(ByVal Value As String)
            Me.strEmail3 = Value
        End Set
    End Property

    Public Property Ramal() As String
        Get
            Return Me.strRamal
        End Get
        Set(ByVal Value As String)
            Me.strRamal = Value
        End Set
    End Property

    Public Property Ramal3() As String
        Get
            Return Me.strRamal3
        End Get
        Set(ByVal Value As String)
            Me.strRamal3 = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the last mapped field. A new field needs a backing variable, an empty-string start
    ''' in the parameterless constructor, a read in sbMontaPorXml and an Add in fnToXml. Without all
    ''' four it is Nothing after Clone or absent from the XML.
    ''' </summary>
    Public Property Ramal4() As String
        Get
            Return Me.strRamal4
        End Get
        Set(ByVal Value As String)
            Me.strRamal4 = Value
        End Set
    End Property

End Class
