''' <summary>
''' Holds a document header as forty-five text fields, each exposed through a read/write property,
''' and converts it to and from an XML document whose root is a Cabecalho element with one child per
''' field. An object is built either empty, with every field set to "", or from such a document by
''' sbMontaPorXml. fnToXml writes the same names back out, and Clone chains the two: it serializes
''' to XML and parses a new instance from the result. The field list, the property list and the
''' element names in both conversions must stay in step, or a field is lost or left unset on a
''' clone. No value is parsed, validated or formatted, so amounts and dates stay as the strings
''' supplied.
''' </summary>
Public Class basCabecalhoDanfeNFSE
    ''' <summary>
    ''' Every field is a plain string, and its name without the str prefix is also the property name
    ''' and the XML child element name under Cabecalho.
    ''' </summary>
    Private strRazaoSocial As String
    Private strNumero As String
    ''' <summary>
    ''' Dates are held as text, so no date format is imposed: whatever characters are read or set
    ''' are returned and written back unchanged.
    ''' </summary>
    Private strDataEmissao As String
    Private strDataPrestacao As String
    Private strProtocolo As String
    Private strMunicipio As String
    Private strCNAE As String
    Private strInscMunEmitente As String
    Private strInscEstEmitente As String
    Private strCPFCNPJEmitente As String
    Private strRazaoSocialDestinatario As String
    Private strCPFCNPJDestinatario As String
    Private strEnderecoDestinatario As String
    Private strBairroDestinatario As String
    Private strCEPDestinatario As String
    Private strMunicipioDestinatario As String
    Private strFoneFaxDestinatario As String
    Private strUFDestinatario As String
    Private strInscMunDestinatario As String
    Private strInscEstDestinatario As String
    ''' <summary>
    ''' Money and rate fields are kept as text exactly as read or set, so arithmetic and formatting
    ''' are left to the caller; a value read as "1.500,00" is returned and written back as
    ''' "1.500,00".
    ''' </summary>
    Private strValorServicos As String
    Private strDescontos As String
    Private strAcrescimos As String
    Private strValorISS As String
    Private strBaseCalculo As String
    Private strAliquota As String
    Private strPisPasep As String
    Private strCofins As String
    Private strCSLL As String
    Private strIR As String
    Private strObservacao As String
    Private strValorTotalServicos As String
    Private strValorTotalNota As String
    ''' <summary>
    ''' The Subs fields are read, written and cloned by name like the rest, and no link to the other
    ''' address or number fields is enforced.
    ''' </summary>
    Private strSubsEndereco As String
    Private strSubsNumero As String
    Private strSubsBairro As String
    Private strSubsCEP As String
    Private strSubsCidade As String
    Private strSubsUF As String
    Private strSubsTelefone As String
    Private strSubsFax As String
    Private strSubsNumNFSE As String
    Private strSubsNumRPS As String
    Private strSubsSerieRPS As String
    Private strSubsTipoRPS As String

    ''' <summary>
    ''' Setting every field to "" means a fresh instance returns "" from each getter instead of
    ''' Nothing, and fnToXml writes an empty element for each field.
    ''' </summary>
    Public Sub New()
        Try
            strRazaoSocial = ""
            strNumero = ""
            strDataEmissao = ""
            strDataPrestacao = ""
            strProtocolo = ""
            strMunicipio = ""
            strCNAE = ""
            strInscMunEmitente = ""
            strInscEstEmitente = ""
            strCPFCNPJEmitente = ""
            strRazaoSocialDestinatario = ""
            strCPFCNPJDestinatario = ""
            strEnderecoDestinatario = ""
            strBairroDestinatario = ""
            strCEPDestinatario = ""
            strMunicipioDestinatario = ""
            strFoneFaxDestinatario = ""
            strUFDestinatario = ""
            strInscMunDestinatario = ""
            strInscEstDestinatario = ""
            strValorServicos = ""
            strDescontos = ""
            strAcrescimos = ""
            strValorISS = ""
            strBaseCalculo = ""
            strAliquota = ""
            strPisPasep = ""
            strCofins = ""
            strCSLL = ""
            strIR = ""
            strObservacao = ""
            strValorTotalServicos = ""
            strValorTotalNota = ""
            strSubsEndereco = ""
            strSubsNumero = ""
            strSubsBairro = ""
            strSubsCEP = ""
            strSubsCidade = ""
            strSubsUF = ""
            strSubsTelefone = ""
            strSubsFax = ""
            strSubsNumNFSE = ""
            strSubsNumRPS = ""
            strSubsSerieRPS = ""
            strSubsTipoRPS = ""
        Catch ex As Exception
            ' The Try only rethrows, so any exception reaches the caller.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds an instance from an XML document. The document must not be Nothing, because
    ''' sbMontaPorXml dereferences it at once and the resulting exception passes through the rethrow
    ''' to the caller.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads each field from the same-named child of the root Cabecalho element, using VB XML axis
    ''' properties. On an XDocument the child axis matches only the root, so a root with another
    ''' name leaves every field Nothing. If a child is missing, .Value on the empty sequence gives
    ''' Nothing rather than "", so unlike the default constructor this can leave fields Nothing. If
    ''' a child occurs twice, only the first one's text is taken.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Example: the input <Cabecalho><RazaoSocial>X</RazaoSocial></Cabecalho> sets
            ' RazaoSocial to "X" and leaves the other forty-four fields Nothing.
            strRazaoSocial = p_xmlEntrada.<Cabecalho>.<RazaoSocial>.Value
            strNumero = p_xmlEntrada.<Cabecalho>.<Numero>.Value
            strDataEmissao = p_xmlEntrada.<Cabecalho>.<DataEmissao>.Value
            strDataPrestacao = p_xmlEntrada.<Cabecalho>.<DataPrestacao>.Value
            strProtocolo = p_xmlEntrada.<Cabecalho>.<Protocolo>.Value
            strMunicipio = p_xmlEntrada.<Cabecalho>.<Municipio>.Value
            strCNAE = p_xmlEntrada.<Cabecalho>.<CNAE>.Value
            strInscMunEmitente = p_xmlEntrada.<Cabecalho>.<InscMunEmitente>.Value
            strInscEstEmitente = p_xmlEntrada.<Cabecalho>.<InscEstEmitente>.Value
            strCPFCNPJEmitente = p_xmlEntrada.<Cabecalho>.<CPFCNPJEmitente>.Value
            strRazaoSocialDestinatario = p_xmlEntrada.<Cabecalho>.<RazaoSocialDestinatario>.Value
            strCPFCNPJDestinatario = p_xmlEntrada.<Cabecalho>.<CPFCNPJDestinatario>.Value
            strEnderecoDestinatario = p_xmlEntrada.<Cabecalho>.<EnderecoDestinatario>.Value
            strBairroDestinatario = p_xmlEntrada.<Cabecalho>.<BairroDestinatario>.Value
            strCEPDestinatario = p_xmlEntrada.<Cabecalho>.<CEPDestinatario>.Value
            strMunicipioDestinatario = p_xmlEntrada.<Cabecalho>.<MunicipioDestinatario>.Value
            strFoneFaxDestinatario = p_xmlEntrada.<Cabecalho>.<FoneFaxDestinatario>.Value
            strUFDestinatario = p_xmlEntrada.<Cabecalho>.<UFDestinatario>.Value
            strInscMunDestinatario = p_xmlEntrada.<Cabecalho>.<InscMunDestinatario>.Value
            strInscEstDestinatario = p_xmlEntrada.<Cabecalho>.<InscEstDestinatario>.Value
            ' .Value returns all text inside the first matching element, including text of nested
            ' elements, so any markup inside a value is flattened to plain text.
            strValorServicos = p_xmlEntrada.<Cabecalho>.<ValorServicos>.Value
            strDescontos = p_xmlEntrada.<Cabecalho>.<Descontos>.Value
            strAcrescimos = p_xmlEntrada.<Cabecalho>.<Acrescimos>.Value
            strValorISS = p_xmlEntrada.<Cabecalho>.<ValorISS>.Value
            strBaseCalculo = p_xmlEntrada.<Cabecalho>.<BaseCalculo>.Value
            strAliquota = p_xmlEntrada.<Cabecalho>.<Aliquota>.Value
            strPisPasep = p_xmlEntrada.<Cabecalho>.<PisPasep>.Value
            strCofins = p_xmlEntrada.<Cabecalho>.<Cofins>.Value
            strCSLL = p_xmlEntrada.<Cabecalho>.<CSLL>.Value
            strIR = p_xmlEntrada.<Cabecalho>.<IR>.Value
            strObservacao = p_xmlEntrada.<Cabecalho>.<Observacao>.Value
            strValorTotalServicos = p_xmlEntrada.<Cabecalho>.<ValorTotalServicos>.Value
            strValorTotalNota = p_xmlEntrada.<Cabecalho>.<ValorTotalNota>.Value
            strSubsEndereco = p_xmlEntrada.<Cabecalho>.<SubsEndereco>.Value
            strSubsNumero = p_xmlEntrada.<Cabecalho>.<SubsNumero>.Value
            strSubsBairro = p_xmlEntrada.<Cabecalho>.<SubsBairro>.Value
            strSubsCEP = p_xmlEntrada.<Cabecalho>.<SubsCEP>.Value
            strSubsCidade = p_xmlEntrada.<Cabecalho>.<SubsCidade>.Value
            strSubsUF = p_xmlEntrada.<Cabecalho>.<SubsUF>.Value
            strSubsTelefone = p_xmlEntrada.<Cabecalho>.<SubsTelefone>.Value
            strSubsFax = p_xmlEntrada.<Cabecalho>.<SubsFax>.Value
            strSubsNumNFSE = p_xmlEntrada.<Cabecalho>.<SubsNumNFSE>.Value
            strSubsNumRPS = p_xmlEntrada.<Cabecalho>.<SubsNumRPS>.Value
            strSubsSerieRPS = p_xmlEntrada.<Cabecalho>.<SubsSerieRPS>.Value
            ' Each lookup is by name, so the order of elements in the input does not matter.
            ' Adding a field needs a matching line here, in fnToXml and in the default
            ' constructor.
            strSubsTipoRPS = p_xmlEntrada.<Cabecalho>.<SubsTipoRPS>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Produces a new document with a single Cabecalho root and one child per field, in the same
    ''' order as the field declarations. Each call builds a fresh tree, so editing the returned
    ''' document does not change this object.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' Inside the function body, the function's name is the local result variable, so the
            ' lines below extend the document being returned rather than calling fnToXml again.
            ' The root is given "" as content, so it starts as an empty element that the children
            ' are then appended to.
            fnToXml = _
                New XDocument( _
                    New XElement("Cabecalho", ""))

            ' Elements("Cabecalho").First finds the root each time. The root was just created, so
            ' First cannot fail here, and children appear in the order of these Add calls.
            fnToXml.Elements("Cabecalho").First.Add(New XElement("RazaoSocial", strRazaoSocial))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Numero", strNumero))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("DataEmissao", strDataEmissao))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("DataPrestacao", strDataPrestacao))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Protocolo", strProtocolo))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Municipio", strMunicipio))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("CNAE", strCNAE))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("InscMunEmitente", strInscMunEmitente))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("InscEstEmitente", strInscEstEmitente))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("CPFCNPJEmitente", strCPFCNPJEmitente))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("RazaoSocialDestinatario", strRazaoSocialDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("CPFCNPJDestinatario", strCPFCNPJDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("EnderecoDestinatario", strEnderecoDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("BairroDestinatario", strBairroDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("CEPDestinatario", strCEPDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("MunicipioDestinatario", strMunicipioDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("FoneFaxDestinatario", strFoneFaxDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("UFDestinatario", strUFDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("InscMunDestinatario", strInscMunDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("InscEstDestinatario", strInscEstDestinatario))
            ' A field holding Nothing still produces an element here, with no content, because
            ' XElement ignores null content. Reading that element back gives "", so a round trip
            ' turns Nothing into "".
            fnToXml.Elements("Cabecalho").First.Add(New XElement("ValorServicos", strValorServicos))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Descontos", strDescontos))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Acrescimos", strAcrescimos))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("ValorISS", strValorISS))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("BaseCalculo", strBaseCalculo))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Aliquota", strAliquota))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("PisPasep", strPisPasep))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Cofins", strCofins))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("CSLL", strCSLL))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("IR", strIR))
            ' Characters such as < and & in any value are escaped when the document is saved, and
            ' sbMontaPorXml gets them back unescaped.
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Observacao", strObservacao))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("ValorTotalServicos", strValorTotalServicos))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("ValorTotalNota", strValorTotalNota))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsEndereco", strSubsEndereco))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsNumero", strSubsNumero))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsBairro", strSubsBairro))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsCEP", strSubsCEP))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsCidade", strSubsCidade))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsUF", strSubsUF))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsTelefone", strSubsTelefone))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsFax", strSubsFax))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsNumNFSE", strSubsNumNFSE))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsNumRPS", strSubsNumRPS))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsSerieRPS", strSubsSerieRPS))
            ' Each element name here must match the name read in sbMontaPorXml exactly, because
            ' XML element names are case-sensitive and a mismatch leaves that field Nothing on a
            ' clone.
            fnToXml.Elements("Cabecalho").First.Add(New XElement("SubsTipoRPS", strSubsTipoRPS))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Makes an independent copy by serializing with fnToXml and parsing the result through the XML
    ''' constructor. Strings are immutable, so the copy shares nothing that can change with the
    ''' original. Example: if Descontos is Nothing on the original, the clone's Descontos is "",
    ''' while a field set to "10,00" comes through as "10,00".
    ''' </summary>
    Public Function Clone() As basCabecalhoDanfeNFSE
        Try
            ' fnToXml writes an element for every field, so building from its output leaves no
            ' field of the clone Nothing.
            Clone = New basCabecalhoDanfeNFSE(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The properties pass values straight to and from the fields. There is no trimming, validation
    ''' or change notification, and Nothing is stored as given.
    ''' </summary>
    Public Property RazaoSocial() As String
        Get
            RazaoSocial = strRazaoSocial
        End Get
        Set(ByVal Value As String)
            strRazaoSocial = Value
        End Set
    End Property

    Public Property Numero() As String
        Get
            Numero = strNumero
        End Get
        Set(ByVal Value As String)
            strNumero = Value
        End Set
    End Property

    Public Property DataEmissao() As String
        Get
            DataEmissao = strDataEmissao
        End Get
        Set(ByVal Value As String)
            strDataEmissao = Value
        End Set
    End Property

    Public Property DataPrestacao() As String
        Get
            DataPrestacao = strDataPrestacao
        End Get
        Set(ByVal Value As String)
            strDataPrestacao = Value
        End Set
    End Property

    Public Property Protocolo() As String
        Get
            Protocolo = strProtocolo
        End Get
        Set(ByVal Value As String)
            strProtocolo = Value
        End Set
    End Property

    Public Property Municipio() As String
        Get
            Municipio = strMunicipio
        End Get
        Set(ByVal Value As String)
            strMunicipio = Value
        End Set
    End Property

    Public Property CNAE() As String
        Get
            CNAE = strCNAE
        End Get
        Set(ByVal Value As String)
            strCNAE = Value
        End Set
    End Property

    Public Property InscMunEmitente() As String
        Get
            InscMunEmitente = strInscMunEmitente
        End Get
        Set(ByVal Value As String)
            strInscMunEmitente = Value
        End Set
    End Property

    Public Property InscEstEmitente() As String
        Get
            InscEstEmitente = strInscEstEmitente
        End Get
        Set(ByVal Value As String)
            strInscEstEmitente = Value
        End Set
    End Property

    Public Property CPFCNPJEmitente() As String
        Get
            CPFCNPJEmitente = strCPFCNPJEmitente
        End Get
        Set(ByVal Value As String)
            strCPFCNPJEmitente = Value
        End Set
    End Property

    Public Property RazaoSocialDestinatario() As String
        Get
            RazaoSocialDestinatario = strRazaoSocialDestinatario
        End Get
        Set(ByVal Value As String)
            strRazaoSocialDestinatario = Value
        End Set
    End Property

    Public Property CPFCNPJDestinatario() As String
        Get
            CPFCNPJDestinatario = strCPFCNPJDestinatario
        End Get
        Set(ByVal Value As String)
            strCPFCNPJDestinatario = Value
        End Set
    End Property

    Public Property EnderecoDestinatario() As String
        Get
            EnderecoDestinatario = strEnderecoDestinatario
        End Get
        Set(ByVal Value As String)
            strEnderecoDestinatario = Value
        End Set
    End Property

    Public Property BairroDestinatario() As String
        Get
            BairroDestinatario = strBairroDestinatario
        End Get
        Set(ByVal Value As String)
            strBairroDestinatario = Value
        End Set
    End Property

    Public Property CEPDestinatario() As String
        Get
            CEPDestinatario = strCEPDestinatario
        End Get
        Set(ByVal Value As String)
            strCEPDestinatario = Value
        End Set
    End Property

    Public Property MunicipioDestinatario() As String
        Get
            MunicipioDestinatario = strMunicipioDestinatario
        End Get
        Set(ByVal Value As String)
            strMunicipioDestinatario = Value
        End Set
    End Property

    Public Property FoneFaxDestinatario() As String
        Get
            FoneFaxDestinatario = strFoneFaxDestinatario
        End Get
        Set(ByVal Value As String)
            strFoneFaxDestinatario = Value
        End Set
    End Property

    Public Property UFDestinatario() As String
        Get
            UFDestinatario = strUFDestinatario
        End Get
        Set(ByVal Value As String)
            strUFDestinatario = Value
        End Set
    End Property

    Public Property InscMunDestinatario() As String
        Get
            InscMunDestinatario = strInscMunDestinatario
        End Get
        Set(ByVal Value As String)
            strInscMunDestinatario = Value
        End Set
    End Property

    Public Property InscEstDestinatario() As String
        Get
            InscEstDestinatario = strInscEstDestinatario
        End Get
        Set(ByVal Value As String)
            strInscEstDestinatario = Value
        End Set
    End Property

    ''' <summary>
    ''' Amounts are typed String, so a setter accepts any text, including "" or a non-numeric value,
    ''' and fnToXml writes it out unchanged.
    ''' </summary>
    Public Property ValorServicos() As String
        Get
            ValorServicos = strValorServicos
        End Get
        Set(ByVal Value As String)
            strValorServicos = Value
        End Set
    End Property

    Public Property Descontos() As String
        Get
            Descontos = strDescontos
        End Get
        Set(ByVal Value As String)
            strDescontos = Value
        End Set
    End Property

    Public Property Acrescimos() As String
        Get
            Acrescimos = strAcrescimos
        End Get
        Set(ByVal Value As String)
            strAcrescimos = Value
        End Set
    End Property

    Public Property ValorISS() As String
        Get
            ValorISS = strValorISS
        End Get
        Set(ByVal Value As String)
            strValorISS = Value
        End Set
    End Property

    Public Property BaseCalculo() As String
        Get
            BaseCalculo = strBaseCalculo
        End Get
        Set(ByVal Value As String)
            strBaseCalculo = Value
        End Set
    End Property

    Public Property Aliquota() As String
        Get
            Aliquota = strAliquota
        End Get
        Set(ByVal Value As String)
            strAliquota = Value
        End Set
    End Property

    Public Property PisPasep() As String
        Get
            PisPasep = strPisPasep
        End Get
        Set(ByVal Value As String)
            strPisPasep = Value
        End Set
    End Property

    Public Property Cofins() As String
        Get
            Cofins = strCofins
        End Get
        Set(ByVal Value As String)
            strCofins = Value
        End Set
    End Property

    Public Property CSLL() As String
        Get
            CSLL = strCSLL
        End Get
        Set(ByVal Value As String)
            strCSLL = Value
        End Set
    End Property

    Public Property IR() As String
        Get
            IR = strIR
        End Get
        Set(ByVal Value As String)
            strIR = Value
        End Set
    End Property

    ''' <summary>
    ''' Observacao takes free text of any length. Line breaks survive the XML round trip inside the
    ''' element's text.
    ''' </summary>
    Public Property Observacao() As String
        Get
            Observacao = strObservacao
        End Get
        Set(ByVal Value As String)
            strObservacao = Value
        End Set
    End Property

    Public Property ValorTotalServicos() As String
        Get
            ValorTotalServicos = strValorTotalServicos
        End Get
        Set(ByVal Value As String)
            strValorTotalServicos = Value
        End Set
    End Property

    Public Property ValorTotalNota() As String
        Get
            ValorTotalNota = strValorTotalNota
        End Get
        Set(ByVal Value As String)
            strValorTotalNota = Value
        End Set
    End Property

    ''' <summary>
    ''' The Subs properties are separate from the Destinatario address properties: setting one
    ''' copies or clears nothing else.
    ''' </summary>
    Public Property SubsEndereco() As String
        Get
            SubsEndereco = strSubsEndereco
        End Get
        Set(ByVal Value As String)
            strSubsEndereco = Value
        End Set
    End Property

    Public Property SubsNumero() As String
        Get
            SubsNumero = strSubsNumero
        End Get
        Set(ByVal Value As String)
            strSubsNumero = Value
        End Set
    End Property

    Public Property SubsBairro() As String
        Get
            SubsBairro = strSubsBairro
        End Get
        Set(ByVal Value As String)
            strSubsBairro = Value
        End Set
    End Property

    Public Property SubsCEP() As String
        Get
            SubsCEP = strSubsCEP
        End Get
        Set(ByVal Value As String)
            strSubsCEP = Value
        End Set
    End Property

    Public Property SubsCidade() As String
        Get
            SubsCidade = strSubsCidade
        End Get
        Set(ByVal Value As String)
            strSubsCidade = Value
        End Set
    End Property

    Public Property SubsUF() As String
        Get
            SubsUF = strSubsUF
        End Get
        Set(ByVal Value As String)
            strSubsUF = Value
        End Set
    End Property

    Public Property SubsTelefone() As String
        Get
            SubsTelefone = strSubsTelefone
        End Get
        Set(ByVal Value As String)
            strSubsTelefone = Value
        End Set
    End Property

    Public Property SubsFax() As String
        Get
            SubsFax = strSubsFax
        End Get
        Set(ByVal Value As String)
            strSubsFax = Value
        End Set
    End Property

    Public Property SubsNumNFSE() As String
        Get
            SubsNumNFSE = strSubsNumNFSE
        End Get
        Set(ByVal Value As String)
            strSubsNumNFSE = Value
        End Set
    End Property

    Public Property SubsNumRPS() As String
        Get
            SubsNumRPS = strSubsNumRPS
        End Get
        Set(ByVal Value As String)
            strSubsNumRPS = Value
        End Set
    End Property

    Public Property SubsSerieRPS() As String
        Get
            SubsSerieRPS = strSubsSerieRPS
        End Get
        Set(ByVal Value As String)
            strSubsSerieRPS = Value
        End Set
    End Property

    ''' <summary>
    ''' A new property like this one also needs its field set in the default constructor and mapped
    ''' in both XML methods, or Clone will not carry it.
    ''' </summary>
    Public Property SubsTipoRPS() As String
        Get
            SubsTipoRPS = strSubsTipoRPS
        End Get
        Set(ByVal Value As String)
            strSubsTipoRPS = Value
        End Set
    End Property
End Class
