' Holds the data of one boleto as a flat set of string fields plus one integer code, and moves it
' between three forms: plain properties, an XML document rooted at DadosBoleto, and JSON through
' Newtonsoft.Json. The parameterless constructor starts every string field as an empty string and
' TipoCodigo as 0. The XDocument constructor instead fills each field from one child element
' through sbMontaPorXml. fnToXml writes the same fields back in a fixed order, trimming each
' string, and Clone chains fnToXml into the XDocument constructor to copy an instance. The JSON
' routines bypass the XML path entirely and work only on the public properties, whose uppercase
' JSON keys differ from the mixed-case XML element names.
Imports Newtonsoft.Json

Public Class clsDadosBoleto

#Region "Construtor"

    ''' <summary>
    ''' Puts every string field in a non-Nothing state, which fnToXml depends on because it calls
    ''' Trim on each one, so an instance built this way can go straight to fnToXml or Clone.
    ''' Newtonsoft.Json also uses this public parameterless constructor when deserializing, so any
    ''' key absent from the JSON leaves its field as an empty string.
    ''' </summary>
    Public Sub New()
        Try

            strBanco = ""
            strMoeda = ""
            strFatorVencimento = ""
            strAgencia = ""
            strCarteira = ""
            strNossoNumero = ""
            strConta = ""
            strDigitoConta = ""
            strValorDocumento = ""
            strCodigoUsuarioRemessa = ""
            strNumeroNotaFiscal = ""
            strTipoPessoa = ""
            strCPFCNPJ = ""
            strRazaoSocialDoCliente = ""
            strEnderecoDoCliente = ""
            strNumeroDoCliente = ""
            strCEPDoCliente = ""
            strBairroDoCliente = ""
            strCidadeDoCliente = ""
            strUFDoCliente = ""
            ' TipoCodigo is the only numeric field; fnToXml writes this 0 as the text 0, which
            ' sbMontaPorXml reads back as 0, so a default instance survives Clone unchanged.
            intTipoCodigo = 0
            strNumeroDuplicata = ""
            strDescricao = ""
            strValor = ""
            strValorLiquido = ""
            strDataEmissao = ""
            strDataVencimento = ""
            strObservacao = ""
            strLinhaDigitavel = ""
            strCodigoDeBarras = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the instance entirely from an XML document; no field is reset first, so every value
    ''' comes from sbMontaPorXml. Any exception raised while reading, such as a non-numeric
    ''' TipoCodigo, propagates out of the constructor.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new document whose root DadosBoleto holds one child per field, using the element
    ''' names that sbMontaPorXml reads, so the output can be fed back into the XDocument
    ''' constructor. Each string is trimmed first, so " ABC " is written as ABC. Trim throws
    ''' NullReferenceException on a field that is Nothing, so this call fails if a property was set
    ''' to Nothing or the instance was built from XML lacking an element.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' fnToXml is both the function name and its implicit return variable; the document is
            ' built in place, and (0) selects its single root so each Add below appends one child
            ' to it.
            fnToXml = New XDocument(<DadosBoleto></DadosBoleto>)
            fnToXml.<DadosBoleto>(0).Add(<Banco><%= strBanco.Trim %></Banco>)
            fnToXml.<DadosBoleto>(0).Add(<Moeda><%= strMoeda.Trim %></Moeda>)
            fnToXml.<DadosBoleto>(0).Add(<FatorVencimento><%= strFatorVencimento.Trim %></FatorVencimento>)
            fnToXml.<DadosBoleto>(0).Add(<Agencia><%= strAgencia.Trim %></Agencia>)
            fnToXml.<DadosBoleto>(0).Add(<Carteira><%= strCarteira.Trim %></Carteira>)
            fnToXml.<DadosBoleto>(0).Add(<NossoNumero><%= strNossoNumero.Trim %></NossoNumero>)
            fnToXml.<DadosBoleto>(0).Add(<Conta><%= strConta.Trim %></Conta>)
            fnToXml.<DadosBoleto>(0).Add(<DigitoConta><%= strDigitoConta.Trim %></DigitoConta>)
            fnToXml.<DadosBoleto>(0).Add(<ValorDocumento><%= strValorDocumento.Trim %></ValorDocumento>)
            fnToXml.<DadosBoleto>(0).Add(<CodigoUsuarioRemessa><%= strCodigoUsuarioRemessa.Trim %></CodigoUsuarioRemessa>)
            fnToXml.<DadosBoleto>(0).Add(<NumeroNotaFiscal><%= strNumeroNotaFiscal.Trim %></NumeroNotaFiscal>)
            fnToXml.<DadosBoleto>(0).Add(<TipoPessoa><%= strTipoPessoa.Trim %></TipoPessoa>)
            fnToXml.<DadosBoleto>(0).Add(<CPFCNPJ><%= strCPFCNPJ.Trim %></CPFCNPJ>)
            fnToXml.<DadosBoleto>(0).Add(<RazaoSocialDoCliente><%= strRazaoSocialDoCliente.Trim %></RazaoSocialDoCliente>)
            fnToXml.<DadosBoleto>(0).Add(<EnderecoDoCliente><%= strEnderecoDoCliente.Trim %></EnderecoDoCliente>)
            fnToXml.<DadosBoleto>(0).Add(<NumeroDoCliente><%= strNumeroDoCliente.Trim %></NumeroDoCliente>)
            fnToXml.<DadosBoleto>(0).Add(<CEPDoCliente><%= strCEPDoCliente.Trim %></CEPDoCliente>)
            fnToXml.<DadosBoleto>(0).Add(<BairroDoCliente><%= strBairroDoCliente.Trim %></BairroDoCliente>)
            fnToXml.<DadosBoleto>(0).Add(<CidadeDoCliente><%= strCidadeDoCliente.Trim %></CidadeDoCliente>)
            fnToXml.<DadosBoleto>(0).Add(<UFDoCliente><%= strUFDoCliente.Trim %></UFDoCliente>)
            ' The integer is embedded directly and becomes its decimal text, for example 3 is
            ' written as <TipoCodigo>3</TipoCodigo>; it is not trimmed because it is not a string.
            fnToXml.<DadosBoleto>(0).Add(<TipoCodigo><%= intTipoCodigo %></TipoCodigo>)
            fnToXml.<DadosBoleto>(0).Add(<NumeroDuplicata><%= strNumeroDuplicata.Trim %></NumeroDuplicata>)
            fnToXml.<DadosBoleto>(0).Add(<Descricao><%= strDescricao.Trim %></Descricao>)
            fnToXml.<DadosBoleto>(0).Add(<Valor><%= strValor.Trim %></Valor>)
            fnToXml.<DadosBoleto>(0).Add(<ValorLiquido><%= strValorLiquido.Trim %></ValorLiquido>)
            fnToXml.<DadosBoleto>(0).Add(<DataEmissao><%= strDataEmissao.Trim %></DataEmissao>)
            fnToXml.<DadosBoleto>(0).Add(<DataVencimento><%= strDataVencimento.Trim %></DataVencimento>)
            fnToXml.<DadosBoleto>(0).Add(<Observacao><%= strObservacao.Trim %></Observacao>)
            fnToXml.<DadosBoleto>(0).Add(<LinhaDigitavel><%= strLinhaDigitavel.Trim %></LinhaDigitavel>)
            fnToXml.<DadosBoleto>(0).Add(<CodigoDeBarras><%= strCodigoDeBarras.Trim %></CodigoDeBarras>)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each field from the element of the same name directly under a root named exactly
    ''' DadosBoleto with no namespace; any other root makes every lookup find nothing. The Value
    ''' extension on the element sequence returns the text of the first match, so a repeated element
    ''' contributes only its first occurrence and a missing one yields Nothing rather than an empty
    ''' string. The order of elements in the input does not matter.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strBanco = p_xmlEntrada.Elements("DadosBoleto").Elements("Banco").Value
            strMoeda = p_xmlEntrada.Elements("DadosBoleto").Elements("Moeda").Value
            strFatorVencimento = p_xmlEntrada.Elements("DadosBoleto").Elements("FatorVencimento").Value
            strAgencia = p_xmlEntrada.Elements("DadosBoleto").Elements("Agencia").Value
            strCarteira = p_xmlEntrada.Elements("DadosBoleto").Elements("Carteira").Value
            strNossoNumero = p_xmlEntrada.Elements("DadosBoleto").Elements("NossoNumero").Value
            strConta = p_xmlEntrada.Elements("DadosBoleto").Elements("Conta").Value
            strDigitoConta = p_xmlEntrada.Elements("DadosBoleto").Elements("DigitoConta").Value
            strValorDocumento = p_xmlEntrada.Elements("DadosBoleto").Elements("ValorDocumento").Value
            strCodigoUsuarioRemessa = p_xmlEntrada.Elements("DadosBoleto").Elements("CodigoUsuarioRemessa").Value
            strNumeroNotaFiscal = p_xmlEntrada.Elements("DadosBoleto").Elements("NumeroNotaFiscal").Value
            strTipoPessoa = p_xmlEntrada.Elements("DadosBoleto").Elements("TipoPessoa").Value
            strCPFCNPJ = p_xmlEntrada.Elements("DadosBoleto").Elements("CPFCNPJ").Value
            strRazaoSocialDoCliente = p_xmlEntrada.Elements("DadosBoleto").Elements("RazaoSocialDoCliente").Value
            strEnderecoDoCliente = p_xmlEntrada.Elements("DadosBoleto").Elements("EnderecoDoCliente").Value
            strNumeroDoCliente = p_xmlEntrada.Elements("DadosBoleto").Elements("NumeroDoCliente").Value
            strCEPDoCliente = p_xmlEntrada.Elements("DadosBoleto").Elements("CEPDoCliente").Value
            strBairroDoCliente = p_xmlEntrada.Elements("DadosBoleto").Elements("BairroDoCliente").Value
            strCidadeDoCliente = p_xmlEntrada.Elements("DadosBoleto").Elements("CidadeDoCliente").Value
            strUFDoCliente = p_xmlEntrada.Elements("DadosBoleto").Elements("UFDoCliente").Value
            ' CType applies Visual Basic conversion to the element text: "2" becomes 2, a missing
            ' element (Nothing) becomes 0, and text that is not a number, including an empty
            ' element, throws InvalidCastException.
            intTipoCodigo = CType(p_xmlEntrada.Elements("DadosBoleto").Elements("TipoCodigo").Value, Integer)
            strNumeroDuplicata = p_xmlEntrada.Elements("DadosBoleto").Elements("NumeroDuplicata").Value
            strDescricao = p_xmlEntrada.Elements("DadosBoleto").Elements("Descricao").Value
            strValor = p_xmlEntrada.Elements("DadosBoleto").Elements("Valor").Value
            strValorLiquido = p_xmlEntrada.Elements("DadosBoleto").Elements("ValorLiquido").Value
            strDataEmissao = p_xmlEntrada.Elements("DadosBoleto").Elements("DataEmissao").Value
            strDataVencimento = p_xmlEntrada.Elements("DadosBoleto").Elements("DataVencimento").Value
            strObservacao = p_xmlEntrada.Elements("DadosBoleto").Elements("Observacao").Value
            strLinhaDigitavel = p_xmlEntrada.Elements("DadosBoleto").Elements("LinhaDigitavel").Value
            strCodigoDeBarras = p_xmlEntrada.Elements("DadosBoleto").Elements("CodigoDeBarras").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the instance by writing it to XML and reading it back, so the copy shares no state
    ''' with the original, but every string in it is trimmed, for example " X " becomes "X". It
    ''' throws whenever fnToXml would, that is when any string field is Nothing.
    ''' </summary>
    Public Function Clone() As clsDadosBoleto
        Try
            Dim objclsDadosBoleto As New clsDadosBoleto(fnToXml())

            Return objclsDadosBoleto
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Serialização"

    ''' <summary>
    ''' Serializes the public properties under the keys given by their JsonProperty attributes, for
    ''' example {"BANCO":"","MOEDA":"",...,"TIPOCODIGO":0,...}; private fields without attributes
    ''' are not included. Values are written exactly as stored, without the trimming that fnToXml
    ''' applies.
    ''' </summary>
    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Static form of fnSerializar that produces the same text for a given instance; passing
    ''' Nothing yields the JSON literal null.
    ''' </summary>
    Public Shared Function fnSerializar(p_objclsDadosBoleto As clsDadosBoleto) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsDadosBoleto)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Creates an instance with the parameterless constructor and then sets each property whose key
    ''' appears in the JSON. Newtonsoft matches keys case-insensitively by default, ignores unknown
    ''' keys and throws on malformed JSON. The input null returns Nothing, and an explicit null
    ''' value for a key sets that property to Nothing, which a later fnToXml or Clone call cannot
    ''' handle.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As clsDadosBoleto
        Try
            Return JsonConvert.DeserializeObject(Of clsDadosBoleto)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Backing field for Banco; like the other string fields it is written by both constructors and
    ''' the property setter, and read by fnToXml.
    ''' </summary>
    Private strBanco As String

    ''' <summary>
    ''' The JSON key is uppercase BANCO while the XML element is Banco; every property below follows
    ''' the same pattern, so renaming either name changes only its own format.
    ''' </summary>
    <JsonProperty("BANCO")>
    Public Property Banco() As String
        Get
            Return strBanco
        End Get
        Set(ByVal value As String)
            strBanco = value
        End Set
    End Property

    Private strMoeda As String

    <JsonProperty("MOEDA")>
    Public Property Moeda() As String
        Get
            Return strMoeda
        End Get
        Set(ByVal value As String)
            strMoeda = value
        End Set
    End Property

    Private strFatorVencimento As String

    <JsonProperty("FATORVENCIMENTO")>
    Public Property FatorVencimento() As String
        Get
            Return strFatorVencimento
        End Get
        Set(ByVal value As String)
            strFatorVencimento = value
        End Set
    End Property

    Private strAgencia As String

    <JsonProperty("AGENCIA")>
    Public Property Agencia() As String
        Get
            Return strAgencia
        End Get
        Set(ByVal value As String)
            strAgencia = value
        End Set
    End Property

    Private strCarteira As String

    <JsonProperty("CARTEIRA")>
    Public Property Carteira() As String
        Get
            Return strCarteira
        End Get
        Set(ByVal value As String)
            strCarteira = value
        End Set
    End Property

    Private strNossoNumero As String

    <JsonProperty("NOSSONUMERO")>
    Public Property NossoNumero() As String
        Get
            Return strNossoNumero
        End Get
        Set(ByVal value As String)
            strNossoNumero = value
        End Set
    End Property

    Private strConta As String

    <JsonProperty("CONTA")>
    Public Property Conta() As String
        Get
            Return strConta
        End Get
        Set(ByVal value As String)
            strConta = value
        End Set
    End Property

    Private strDigitoConta As String

    <JsonProperty("DIGITOCONTA")>
    Public Property DigitoConta() As String
        Get
            Return strDigitoConta
        End Get
        Set(ByVal value As String)
            strDigitoConta = value
        End Set
    End Property

    Private strValorDocumento As String

    <JsonProperty("VALORDOCUMENTO")>
    Public Property ValorDocumento() As String
        Get
            Return strValorDocumento
        End Get
        Set(ByVal value As String)
            strValorDocumento = value
        End Set
    End Property

    Private strCodigoUsuarioRemessa As String

    <JsonProperty("CODIGOUSUARIOREMESSA")>
    Public Property CodigoUsuarioRemessa() As String
        Get
            Return strCodigoUsuarioRemessa
        End Get
        Set(ByVal value As String)
            strCodigoUsuarioRemessa = value
        End Set
    End Property

    Private strNumeroNotaFiscal As String

    <JsonProperty("NUMERONOTAFISCAL")>
    Public Property NumeroNotaFiscal() As String
        Get
            Return strNumeroNotaFiscal
        End Get
        Set(ByVal value As String)
            strNumeroNotaFiscal = value
        End Set
    End Property

    Private strTipoPessoa As String

    <JsonProperty("TIPOPESSOA")>
    Public Property TipoPessoa() As String
        Get
            Return strTipoPessoa
        End Get
        Set(ByVal value As String)
            strTipoPessoa = value
        End Set
    End Property

    Private strCPFCNPJ As String

    <JsonProperty("CPFCNPJ")>
    Public Property CPFCNPJ() As String
        Get
            Return strCPFCNPJ
        End Get
        Set(ByVal value As String)
            strCPFCNPJ = value
        End Set
    End Property

    Private strRazaoSocialDoCliente As String

    <JsonProperty("RAZAOSOCIALDOCLIENTE")>
    Public Property RazaoSocialDoCliente() As String
        Get
            Return strRazaoSocialDoCliente
        End Get
        Set(ByVal value As String)
            strRazaoSocialDoCliente = value
        End Set
    End Property

    Private strEnderecoDoCliente As String

    <JsonProperty("ENDERECODOCLIENTE")>
    Public Property EnderecoDoCliente() As String
        Get
            Return strEnderecoDoCliente
        End Get
        Set(ByVal value As String)
            strEnderecoDoCliente = value
        End Set
    End Property

    Private strNumeroDoCliente As String

    <JsonProperty("NUMERODOCLIENTE")>
    Public Property NumeroDoCliente() As String
        Get
            Return strNumeroDoCliente
        End Get
        Set(ByVal value As String)
            strNumeroDoCliente = value
        End Set
    End Property

    Private strCEPDoCliente As String

    <JsonProperty("CEPDOCLIENTE")>
    Public Property CEPDoCliente() As String
        Get
            Return strCEPDoCliente
        End Get
        Set(ByVal value As String)
            strCEPDoCliente = value
        End Set
    End Property

    Private strBairroDoCliente As String

    <JsonProperty("BAIRRODOCLIENTE")>
    Public Property BairroDoCliente() As String
        Get
            Return strBairroDoCliente
        End Get
        Set(ByVal value As String)
            strBairroDoCliente = value
        End Set
    End Property

    Private strCidadeDoCliente As String

    <JsonProperty("CIDADEDOCLIENTE")>
    Public Property CidadeDoCliente() As String
        Get
            Return strCidadeDoCliente
        End Get
        Set(ByVal value As String)
            strCidadeDoCliente = value
        End Set
    End Property

    Private strUFDoCliente As String

    <JsonProperty("UFDOCLIENTE")>
    Public Property UFDoCliente() As String
        Get
            Return strUFDoCliente
        End Get
        Set(ByVal value As String)
            strUFDoCliente = value
        End Set
    End Property

    ''' <summary>
    ''' The only non-string field: read from XML with CType, written to XML as plain decimal text,
    ''' and written to JSON as a number rather than a quoted string.
    ''' </summary>
    Private intTipoCodigo As Integer

    <JsonProperty("TIPOCODIGO")>
    Public Property TipoCodigo() As Integer
        Get
            Return intTipoCodigo
        End Get
        Set(ByVal value As Integer)
            intTipoCodigo = value
        End Set
    End Property

    Private blnSelecao As Boolean

    Private strNumeroDuplicata As String

    <JsonProperty("NUMERODUPLICATA")>
    Public Property NumeroDuplicata() As String
        Get
            Return strNumeroDuplicata
        End Get
        Set(ByVal value As String)
            strNumeroDuplicata = value
        End Set
    End Property

    Private strDescricao As String

    <JsonProperty("DESCRICAO")>
    Public Property Descricao() As String
        Get
            Return strDescricao
        End Get
        Set(ByVal value As String)
            strDescricao = value
        End Set
    End Property

    ''' <summary>
    ''' Amounts such as Valor, ValorLiquido and ValorDocumento are kept as text with no parsing or
    ''' validation, so their format is whatever the XML, JSON or caller supplies.
    ''' </summary>
    Private strValor As String

    <JsonProperty("VALOR")>
    Public Property Valor() As String
        Get
            Return strValor
        End Get
        Set(ByVal value As String)
            strValor = value
        End Set
    End Property

    Private strValorLiquido As String

    <JsonProperty("VALORLIQUIDO")>
    Public Property ValorLiquido() As String
        Get
            Return strValorLiquido
        End Get
        Set(ByVal value As String)
            strValorLiquido = value
        End Set
    End Property

    ''' <summary>
    ''' Dates are likewise plain strings; no member of the class parses or formats them, and fnToXml
    ''' only trims them.
    ''' </summary>
    Private strDataEmissao As String

    <JsonProperty("DATAEMISSAO")>
    Public Property DataEmissao() As String
        Get
            Return strDataEmissao
        End Get
        Set(ByVal value As String)
            strDataEmissao = value
        End Set
    End Property

    Private strDataVencimento As String

    <JsonProperty("DATAVENCIMENTO")>
    Public Property DataVencimento() As String
        Get
            Return strDataVencimento
        End Get
        Set(ByVal value As String)
            strDataVencimento = value
        End Set
    End Property

    Private strObservacao As String

    <JsonProperty("OBSERVACAO")>
    Public Property Observacao() As String
        Get
            Return strObservacao
        End Get
        Set(ByVal value As String)
            strObservacao = value
        End Set
    End Property

    Private strLinhaDigitavel As String

    <JsonProperty("LINHADIGITAVEL")>
    Public Property LinhaDigitavel() As String
        Get
            Return strLinhaDigitavel
        End Get
        Set(ByVal value As String)
            strLinhaDigitavel = value
        End Set
    End Property

    ''' <summary>
    ''' Last field written by fnToXml and read by sbMontaPorXml. A new field only takes part in
    ''' every form if it has matching entries in the parameterless constructor, fnToXml and
    ''' sbMontaPorXml, plus its own JsonProperty attribute.
    ''' </summary>
    Private strCodigoDeBarras As String

    <JsonProperty("CODIGODEBARRAS")>
    Public Property CodigoDeBarras() As String
        Get
            Return strCodigoDeBarras
        End Get
        Set(ByVal value As String)
            strCodigoDeBarras = value
        End Set
    End Property

#End Region


End Class
