' Holds one client's data as a flat record of 46 private string fields, each exposed through a
' read/write property. It converts that record to and from an XDocument whose root element is
' named Dado, with one child element per field. The parameterless constructor starts every field
' as an empty string, while the XDocument constructor fills the fields through sbMontaPorXml.
' fnToXml writes the fields back in a fixed order, and Clone chains the two, making a copy by
' serializing and re-parsing. Only the Nascimento getter transforms its value, using a date
' conversion from the imported global functions module.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Friend limits use to this assembly. Nothing is validated or normalized on the way in: whatever a
''' setter or the XML supplies is stored as is, and fnToXml emits the raw field values.
''' </summary>
Friend Class basDadosRelatorioClienteSelecionado

    ''' <summary>
    ''' Backing fields, one per property and per XML child element with the same name minus the str
    ''' prefix. A field holds Nothing only after a missing element in the XML path or a setter given
    ''' Nothing, never straight after the parameterless constructor.
    ''' </summary>
    Dim strCodigo As String
    Dim strNomeFantasia As String
    Dim strCNPJCli As String
    Dim strInscMunicipal As String
    Dim strEnderecoCli As String
    Dim strComplemento As String
    Dim strCidadeCli As String
    Dim strCEPCli As String
    Dim strFone As String
    Dim strCidadeCob As String
    Dim strEndCobranca As String
    Dim strCEPCob As String
    Dim strBanco As String
    Dim strVendedor As String
    Dim strClassificacao As String
    Dim strProfissao As String
    Dim strSituacao As String
    Dim strNaturalidade As String
    Dim strEstadoCivil As String
    Dim strObservacao As String
    Dim strInscEstadual As String
    Dim strCtaContabil As String
    Dim strNumero As String
    Dim strBairroCli As String
    Dim strPaisCli As String
    Dim strCaixaPostalCli As String
    Dim strRamal2 As String
    Dim strBairroCob As String
    Dim strPaisCob As String
    Dim strCaixaPostalCob As String
    Dim strAgencia As String
    Dim strRepresComercial As String
    Dim strNascimento As String
    Dim strEscolaridade As String
    Dim strNacionalidade As String
    Dim strCancelamento As String
    Dim strEmail As String
    Dim strUrl As String
    Dim strFone2 As String
    Dim strFone3 As String
    Dim strFone4 As String
    Dim strEmail2 As String
    Dim strEmail3 As String
    Dim strRamal As String
    Dim strRamal3 As String
    Dim strRamal4 As String

    ''' <summary>
    ''' Starts every field as an empty string, so getters on a fresh instance return "" rather than
    ''' Nothing, and fnToXml then writes each child as an element with empty text.
    ''' </summary>
    Public Sub New()
        Try
            strCodigo = ""
            strNomeFantasia = ""
            strCNPJCli = ""
            strInscMunicipal = ""
            strEnderecoCli = ""
            strComplemento = ""
            strCidadeCli = ""
            strCEPCli = ""
            strFone = ""
            strCidadeCob = ""
            strEndCobranca = ""
            strCEPCob = ""
            strBanco = ""
            strVendedor = ""
            strClassificacao = ""
            strProfissao = ""
            strSituacao = ""
            strNaturalidade = ""
            strEstadoCivil = ""
            strObservacao = ""
            strInscEstadual = ""
            strCtaContabil = ""
            strNumero = ""
            strBairroCli = ""
            strPaisCli = ""
            strCaixaPostalCli = ""
            strRamal2 = ""
            strBairroCob = ""
            strPaisCob = ""
            strCaixaPostalCob = ""
            strAgencia = ""
            strRepresComercial = ""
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
            ' The Try/Catch adds no handling of its own; any exception raised above is raised
            ' again to the caller.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds an instance from an XDocument of the shape fnToXml produces. Fields are not pre-set
    ''' to "" on this path, so each one receives exactly what sbMontaPorXml reads, including
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            ' Parsing lives in one private method, so Clone and outside callers go through the
            ' same reading path.
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads each field from the child element with the same name under the root Dado.
    ''' Elements(...).Value is the Visual Basic XML value extension: it takes the first matching
    ''' element's text and yields Nothing when no element matches. A missing child, or a root not
    ''' named Dado, therefore leaves that field Nothing instead of raising. Lookups go by name, so
    ''' the order of children in the input does not matter and extra children are ignored. A Nothing
    ''' document fails on the first line, and the catch passes that exception on.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            ' Example: for the input <Dado><Codigo>12</Codigo></Dado>, Codigo becomes "12", while
            ' NomeFantasia and every later field become Nothing.
            strCodigo = p_xmlEntrada.Elements("Dado").Elements("Codigo").Value
            strNomeFantasia = p_xmlEntrada.Elements("Dado").Elements("NomeFantasia").Value
            strCNPJCli = p_xmlEntrada.Elements("Dado").Elements("CNPJCli").Value
            strInscMunicipal = p_xmlEntrada.Elements("Dado").Elements("InscMunicipal").Value
            strEnderecoCli = p_xmlEntrada.Elements("Dado").Elements("EnderecoCli").Value
            strComplemento = p_xmlEntrada.Elements("Dado").Elements("Complemento").Value
            strCidadeCli = p_xmlEntrada.Elements("Dado").Elements("CidadeCli").Value
            strCEPCli = p_xmlEntrada.Elements("Dado").Elements("CEPCli").Value
            strFone = p_xmlEntrada.Elements("Dado").Elements("Fone").Value
            strCidadeCob = p_xmlEntrada.Elements("Dado").Elements("CidadeCob").Value
            strEndCobranca = p_xmlEntrada.Elements("Dado").Elements("EndCobranca").Value
            strCEPCob = p_xmlEntrada.Elements("Dado").Elements("CEPCob").Value
            strBanco = p_xmlEntrada.Elements("Dado").Elements("Banco").Value
            strVendedor = p_xmlEntrada.Elements("Dado").Elements("Vendedor").Value
            strClassificacao = p_xmlEntrada.Elements("Dado").Elements("Classificacao").Value
            strProfissao = p_xmlEntrada.Elements("Dado").Elements("Profissao").Value
            strSituacao = p_xmlEntrada.Elements("Dado").Elements("Situacao").Value
            strNaturalidade = p_xmlEntrada.Elements("Dado").Elements("Naturalidade").Value
            strEstadoCivil = p_xmlEntrada.Elements("Dado").Elements("EstadoCivil").Value
            strObservacao = p_xmlEntrada.Elements("Dado").Elements("Observacao").Value
            strInscEstadual = p_xmlEntrada.Elements("Dado").Elements("InscEstadual").Value
            strCtaContabil = p_xmlEntrada.Elements("Dado").Elements("CtaContabil").Value
            strNumero = p_xmlEntrada.Elements("Dado").Elements("Numero").Value
            strBairroCli = p_xmlEntrada.Elements("Dado").Elements("BairroCli").Value
            strPaisCli = p_xmlEntrada.Elements("Dado").Elements("PaisCli").Value
            strCaixaPostalCli = p_xmlEntrada.Elements("Dado").Elements("CaixaPostalCli").Value
            ' Ramal2 sits among the address fields here and in fnToXml, apart from the other Ramal
            ' fields. Because each read is by element name, moving this line would not change the
            ' result.
            strRamal2 = p_xmlEntrada.Elements("Dado").Elements("Ramal2").Value
            strBairroCob = p_xmlEntrada.Elements("Dado").Elements("BairroCob").Value
            strPaisCob = p_xmlEntrada.Elements("Dado").Elements("PaisCob").Value
            strCaixaPostalCob = p_xmlEntrada.Elements("Dado").Elements("CaixaPostalCob").Value
            strAgencia = p_xmlEntrada.Elements("Dado").Elements("Agencia").Value
            strRepresComercial = p_xmlEntrada.Elements("Dado").Elements("RepresComercial").Value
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
    ''' Serializes the current raw field values into a new XDocument: a root named Dado holding one
    ''' child element per field, appended in the sequence below. It reads the fields directly, not
    ''' the properties, so Nascimento is written as stored, without the formatting its getter
    ''' applies.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try
            ' The root is created with empty string content, so the children added next become its
            ' only content.
            Dim xmlSaida As New System.Xml.Linq.XDocument(
                                                New System.Xml.Linq.XElement("Dado", ""))
            ' Elements("Dado").First finds the root again on each line; it always exists because
            ' the line above created it. Add appends at the end, so the output order equals the
            ' order of these lines. A field that is Nothing yields an empty element, whose Value
            ' reads back as "".
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Codigo", strCodigo))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("NomeFantasia", strNomeFantasia))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CNPJCli", strCNPJCli))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("InscMunicipal", strInscMunicipal))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("EnderecoCli", strEnderecoCli))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Complemento", strComplemento))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CidadeCli", strCidadeCli))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CEPCli", strCEPCli))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Fone", strFone))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CidadeCob", strCidadeCob))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("EndCobranca", strEndCobranca))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CEPCob", strCEPCob))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Banco", strBanco))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Vendedor", strVendedor))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Classificacao", strClassificacao))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Profissao", strProfissao))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Situacao", strSituacao))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Naturalidade", strNaturalidade))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("EstadoCivil", strEstadoCivil))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Observacao", strObservacao))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("InscEstadual", strInscEstadual))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CtaContabil", strCtaContabil))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Numero", strNumero))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("BairroCli", strBairroCli))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("PaisCli", strPaisCli))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CaixaPostalCli", strCaixaPostalCli))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Ramal2", strRamal2))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("BairroCob", strBairroCob))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("PaisCob", strPaisCob))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CaixaPostalCob", strCaixaPostalCob))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Agencia", strAgencia))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("RepresComercial", strRepresComercial))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Nascimento", strNascimento))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Escolaridade", strEscolaridade))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Nacionalidade", strNacionalidade))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Cancelamento", strCancelamento))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Email", strEmail))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Url", strUrl))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Fone2", strFone2))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Fone3", strFone3))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Fone4", strFone4))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Email2", strEmail2))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Email3", strEmail3))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Ramal", strRamal))
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Ramal3", strRamal3))
            ' Last child appended. Any field added to the class needs a matching line here and in
            ' sbMontaPorXml, or its value is lost on Clone.
            xmlSaida.Elements("Dado").First.Add(New System.Xml.Linq.XElement("Ramal4", strRamal4))

            ' A new document is built on every call, so editing the returned XDocument does not
            ' touch this instance.
            Return xmlSaida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Makes an independent copy by writing this instance to XML and parsing it back, so the copy
    ''' shares no XDocument with the original. fnToXml writes an element for every field, and an
    ''' element built from Nothing has empty text. Any field that was Nothing in the source
    ''' therefore comes back as "" in the clone, while other values are copied unchanged.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioClienteSelecionado
        Try
            Return New basDadosRelatorioClienteSelecionado(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each plain property from here on works the same way. The getter returns the field, and the
    ''' setter stores the value with no trimming, validation or change notification, so Nothing can
    ''' be stored and returned.
    ''' </summary>
    Public Property Codigo As String
        Get
            Return strCodigo
        End Get
        Set(value As String)
            strCodigo = value
        End Set
    End Property

    Public Property NomeFantasia As String
        Get
            Return strNomeFantasia
        End Get
        Set(value As String)
            strNomeFantasia = value
        End Set
    End Property

    Public Property CNPJCli As String
        Get
            Return strCNPJCli
        End Get
        Set(value As String)
            strCNPJCli = value
        End Set
    End Property

    Public Property InscMunicipal As String
        Get
            Return strInscMunicipal
        End Get
        Set(value As String)
            strInscMunicipal = value
        End Set
    End Property

    Public Property EnderecoCli As String
        Get
            Return strEnderecoCli
        End Get
        Set(value As String)
            strEnderecoCli = value
        End Set
    End Property

    Public Property Complemento As String
        Get
            Return strComplemento
        End Get
        Set(value As String)
            strComplemento = value
        End Set
    End Property

    Public Property CidadeCli As String
        Get
            Return strCidadeCli
        End Get
        Set(value As String)
            strCidadeCli = value
        End Set
    End Property

    Public Property CEPCli As String
        Get
            Return strCEPCli
        End Get
        Set(value As String)
            strCEPCli = value
        End Set
    End Property

    Public Property Fone As String
        Get
            Return strFone
        End Get
        Set(value As String)
            strFone = value
        End Set
    End Property

    Public Property CidadeCob As String
        Get
            Return strCidadeCob
        End Get
        Set(value As String)
            strCidadeCob = value
        End Set
    End Property

    Public Property EndCobranca As String
        Get
            Return strEndCobranca
        End Get
        Set(value As String)
            strEndCobranca = value
        End Set
    End Property

    Public Property CEPCob As String
        Get
            Return strCEPCob
        End Get
        Set(value As String)
            strCEPCob = value
        End Set
    End Property

    Public Property Banco As String
        Get
            Return strBanco
        End Get
        Set(value As String)
            strBanco = value
        End Set
    End Property

    Public Property Vendedor As String
        Get
            Return strVendedor
        End Get
        Set(value As String)
            strVendedor = value
        End Set
    End Property

    Public Property Classificacao As String
        Get
            Return strClassificacao
        End Get
        Set(value As String)
            strClassificacao = value
        End Set
    End Property

    Public Property Profissao As String
        Get
            Return strProfissao
        End Get
        Set(value As String)
            strProfissao = value
        End Set
    End Property

    Public Property Situacao As String
        Get
            Return strSituacao
        End Get
        Set(value As String)
            strSituacao = value
        End Set
    End Property

    Public Property Naturalidade As String
        Get
            Return strNaturalidade
        End Get
        Set(value As String)
            strNaturalidade = value
        End Set
    End Property

    Public Property EstadoCivil As String
        Get
            Return strEstadoCivil
        End Get
        Set(value As String)
            strEstadoCivil = value
        End Set
    End Property

    Public Property Observacao As String
        Get
            Return strObservacao
        End Get
        Set(value As String)
            strObservacao = value
        End Set
    End Property

    Public Property InscEstadual As String
        Get
            Return strInscEstadual
        End Get
        Set(value As String)
            strInscEstadual = value
        End Set
    End Property

    Public Property CtaContabil As String
        Get
            Return strCtaContabil
        End Get
        Set(value As String)
            strCtaContabil = value
        End Set
    End Property

    ''' <summary>
    ''' Numero is kept as text and never parsed here. A value such as "0012A" keeps its leading
    ''' zeros and its letter through fnToXml and Clone.
    ''' </summary>
    Public Property Numero As String
        Get
            Return strNumero
        End Get
        Set(value As String)
            strNumero = value
        End Set
    End Property

    Public Property BairroCli As String
        Get
            Return strBairroCli
        End Get
        Set(value As String)
            strBairroCli = value
        End Set
    End Property

    Public Property PaisCli As String
        Get
            Return strPaisCli
        End Get
        Set(value As String)
            strPaisCli = value
        End Set
    End Property

    Public Property CaixaPostalCli As String
        Get
            Return strCaixaPostalCli
        End Get
        Set(value As String)
            strCaixaPostalCli = value
        End Set
    End Property

    Public Property Ramal2 As String
        Get
            Return strRamal2
        End Get
        Set(value As String)
            strRamal2 = value
        End Set
    End Property

    Public Property BairroCob As String
        Get
            Return strBairroCob
        End Get
        Set(value As String)
            strBairroCob = value
        End Set
    End Property

    Public Property PaisCob As String
        Get
            Return strPaisCob
        End Get
        Set(value As String)
            strPaisCob = value
        End Set
    End Property

    Public Property CaixaPostalCob As String
        Get
            Return strCaixaPostalCob
        End Get
        Set(value As String)
            strCaixaPostalCob = value
        End Set
    End Property

    Public Property Agencia As String
        Get
            Return strAgencia
        End Get
        Set(value As String)
            strAgencia = value
        End Set
    End Property

    Public Property RepresComercial As String
        Get
            Return strRepresComercial
        End Get
        Set(value As String)
            strRepresComercial = value
        End Set
    End Property

    ''' <summary>
    ''' The only property whose getter is more than a plain return. It formats the stored value on
    ''' every read, while the setter and fnToXml keep the raw text.
    ''' </summary>
    Public Property Nascimento As String
        Get
            ' If(strNascimento, "") turns Nothing into an empty string before Trim, so a Nothing
            ' field does not fail here. A value made only of spaces also counts as empty.
            If If(strNascimento, "").Trim <> "" Then
                ' The trimmed text goes to Globais.fnConverterData, and the result is formatted
                ' with the pattern dd/MM/yyyy: two-digit day and month, four-digit year. In that
                ' pattern, / is replaced by the current culture's date separator. The getter has
                ' no handler, so any exception from the conversion reaches the caller.
                Return Globais.fnConverterData(strNascimento.Trim).ToString("dd/MM/yyyy")
            Else
                ' Reached for Nothing, empty or blank values. It returns "", never Nothing, so
                ' callers of this property need no null check.
                Return If(strNascimento, "").Trim
            End If
        End Get
        Set(value As String)
            ' The value is stored untrimmed and unconverted. Conversion happens only when the
            ' getter runs, so the setter accepts any text.
            strNascimento = value
        End Set
    End Property

    Public Property Escolaridade As String
        Get
            Return strEscolaridade
        End Get
        Set(value As String)
            strEscolaridade = value
        End Set
    End Property

    Public Property Nacionalidade As String
        Get
            Return strNacionalidade
        End Get
        Set(value As String)
            strNacionalidade = value
        End Set
    End Property

    Public Property Cancelamento As String
        Get
            Return strCancelamento
        End Get
        Set(value As String)
            strCancelamento = value
        End Set
    End Property

    ''' <summary>
    ''' No format check is made on Email, Email2 or Email3; each setter stores any text as given.
    ''' </summary>
    Public Property Email As String
        Get
            Return strEmail
        End Get
        Set(value As String)
            strEmail = value
        End Set
    End Property

    Public Property Url As String
        Get
            Return strUrl
        End Get
        Set(value As String)
            strUrl = value
        End Set
    End Property

    Public Property Fone2 As String
        Get
            Return strFone2
        End Get
        Set(value As String)
            strFone2 = value
        End Set
    End Property

    Public Property Fone3 As String
        Get
            Return strFone3
        End Get
        Set(value As String)
            strFone3 = value
        End Set
    End Property

    Public Property Fone4 As String
        Get
            Return strFone4
        End Get
        Set(value As String)
            strFone4 = value
        End Set
    End Property

    Public Property Email2 As String
        Get
            Return strEmail2
        End Get
        Set(value As String)
            strEmail2 = value
        End Set
    End Property

    Public Property Email3 As String
        Get
            Return strEmail3
        End Get
        Set(value As String)
            strEmail3 = value
        End Set
    End Property

    Public Property Ramal As String
        Get
            Return strRamal
        End Get
        Set(value As String)
            strRamal = value
        End Set
    End Property

    Public Property Ramal3 As String
        Get
            Return strRamal3
        End Get
        Set(value As String)
            strRamal3 = value
        End Set
    End Property

    ''' <summary>
    ''' Ramal4 is the last name both written by fnToXml and read by sbMontaPorXml, so the two
    ''' methods cover the same 46 element names.
    ''' </summary>
    Public Property Ramal4 As String
        Get
            Return strRamal4
        End Get
        Set(value As String)
            strRamal4 = value
        End Set
    End Property

End Class
