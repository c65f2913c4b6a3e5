' Holds the header fields of a document as plain strings and converts them to and from a flat XML
' shape: a root element named Cabecalho with one child element per field, each child named like
' the public property that exposes that field. The XDocument constructor fills the fields through
' sbMontaPorXml, and fnToXml builds the same shape back from the current field values. Clone
' chains the two, so a copy travels through XML rather than being copied field by field. Between
' those calls the public properties read and write the private fields directly, with no
' validation, conversion or formatting. Amounts, rates and dates therefore stay as whatever text
' the caller or the input XML supplied.
Imports System.Xml.Linq

Public Class basCabecalhoDanfeNFSECorporate

    ''' <summary>
    ''' Backing fields for the properties below. Each one maps to the child element of Cabecalho
    ''' named like the field minus its first "str": for example, strstrValorISS is read from and
    ''' written to the element strValorISS.
    ''' </summary>
    Private strstrDataEmissao As String
    Private strstrProtocolo As String
    Private strstrNumero As String
    Private strstrRazaoSocial As String
    Private strstrCPFCNPJEmitente As String
    Private strstrInscMunEmitente As String
    Private strstrTelefone As String
    Private strstrEndereco As String
    Private strstrUF As String
    Private strstrEmailEmpresa As String
    Private strstrEmailDestinatario As String
    Private strstrRazaoSocialDestinatario As String
    Private strstrCPFCNPJDestinatario As String
    Private strstrMunicipioDestinatario As String
    Private strstrEnderecoDestinatario As String
    Private strstrUFDestinatario As String
    Private strstrFoneFaxDestinatario As String
    Private strstrValorTotalNota As String
    Private strstrValorISS As String
    Private strstrAliquota As String
    Private strstrBaseCalculo As String
    Private strstrValorTotalServicos As String
    Private strstrMunicipio As String
    Private strMunicipioDestinatarioo As String
    Private strstrCSLL As String
    Private strstrIR As String
    Private strstrCofins As String
    Private strstrINSS As String
    Private strstrPisPasep As String
    Private strstrIssRet As String
    Private strstrNumRPS As String
    Private strstrCNAE As String
    Private strstrMesNf As String
    Private strstrStatus As String
    Private strstrTributacao As String
    Private strstrDescriminacaoDaAtividade As String
    'Setando Variaveis=

    Public Sub New()
        ' Starts each field that fnToXml writes at an empty string. A fresh instance therefore
        ' serializes to a Cabecalho with every child element present and empty, and its getters
        ' return "" rather than Nothing until a value is set. The assignments cannot throw, so the
        ' Catch only matters if code that can fail is added here.
        Try

            strstrDataEmissao = ""
            strstrProtocolo = ""
            strstrNumero = ""
            strstrRazaoSocial = ""
            strstrCPFCNPJEmitente = ""
            strstrInscMunEmitente = ""
            strstrTelefone = ""
            strstrEndereco = ""
            strstrUF = ""
            strstrEmailEmpresa = ""
            strstrEmailDestinatario = ""
            strstrRazaoSocialDestinatario = ""
            strstrCPFCNPJDestinatario = ""
            strstrMunicipioDestinatario = ""
            strstrEnderecoDestinatario = ""
            strstrUFDestinatario = ""
            strstrFoneFaxDestinatario = ""
            strstrValorTotalNota = ""
            strstrValorISS = ""
            strstrAliquota = ""
            strstrBaseCalculo = ""
            strstrValorTotalServicos = ""
            strstrMunicipio = ""
            strMunicipioDestinatario = ""
            strstrCSLL = ""
            strstrIR = ""
            strstrCofins = ""
            strstrINSS = ""
            strstrPisPasep = ""
            strstrIssRet = ""
            strstrNumRPS = ""
            strstrCNAE = ""
            strstrMesNf = ""
            strstrStatus = ""
            strstrTributacao = ""
            strstrDescriminacaoDaAtividade = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, fields start only from the XML. Any field without a
    ''' matching element therefore holds Nothing instead of an empty string, and that difference
    ''' shows up in getters until fnToXml or Clone turns it into "".
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads each field from a child of the root element, but only when that root is named
    ''' Cabecalho. Elements("Cabecalho") on a document looks only at the root, so a root with any
    ''' other name makes every lookup an empty sequence. VB's Value on a sequence of elements
    ''' returns the text of the first element, or Nothing when the sequence is empty. As a result, a
    ''' missing child leaves its field Nothing instead of throwing, and a repeated child contributes
    ''' only its first occurrence. Element order in the input does not matter, because each field is
    ''' found by name.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        ' A Nothing document fails with a NullReferenceException on the first lookup, and the
        ' Catch passes it on to the caller. In that case no field is partly set, since this is the
        ' first assignment.
        Try
            ' If a child element has nested elements of its own, Value returns all their text
            ' concatenated, not just the direct text.
            strstrDataEmissao = p_xmlEntrada.Elements("Cabecalho").Elements("strDataEmissao").Value
            strstrProtocolo = p_xmlEntrada.Elements("Cabecalho").Elements("strProtocolo").Value
            ' Example: given <Cabecalho><strNumero>123</strNumero></Cabecalho>, this yields "123".
            ' With <strNumero/> it yields an empty string, and with no strNumero child at all it
            ' yields Nothing.
            strstrNumero = p_xmlEntrada.Elements("Cabecalho").Elements("strNumero").Value
            strstrRazaoSocial = p_xmlEntrada.Elements("Cabecalho").Elements("strRazaoSocial").Value
            strstrCPFCNPJEmitente = p_xmlEntrada.Elements("Cabecalho").Elements("strCPFCNPJEmitente").Value
            strstrInscMunEmitente = p_xmlEntrada.Elements("Cabecalho").Elements("strInscMunEmitente").Value
            strstrTelefone = p_xmlEntrada.Elements("Cabecalho").Elements("strTelefone").Value
            strstrEndereco = p_xmlEntrada.Elements("Cabecalho").Elements("strEndereco").Value
            strstrUF = p_xmlEntrada.Elements("Cabecalho").Elements("strUF").Value
            strstrEmailEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("strEmailEmpresa").Value
            strstrEmailDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("strEmailDestinatario").Value
            strstrRazaoSocialDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("strRazaoSocialDestinatario").Value
            strstrCPFCNPJDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("strCPFCNPJDestinatario").Value
            strstrMunicipioDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("strMunicipioDestinatario").Value
            strstrEnderecoDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("strEnderecoDestinatario").Value
            strstrUFDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("strUFDestinatario").Value
            strstrFoneFaxDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("strFoneFaxDestinatario").Value
            strstrValorTotalNota = p_xmlEntrada.Elements("Cabecalho").Elements("strValorTotalNota").Value
            strstrValorISS = p_xmlEntrada.Elements("Cabecalho").Elements("strValorISS").Value
            strstrAliquota = p_xmlEntrada.Elements("Cabecalho").Elements("strAliquota").Value
            strstrBaseCalculo = p_xmlEntrada.Elements("Cabecalho").Elements("strBaseCalculo").Value
            strstrValorTotalServicos = p_xmlEntrada.Elements("Cabecalho").Elements("strValorTotalServicos").Value
            strstrMunicipio = p_xmlEntrada.Elements("Cabecalho").Elements("strMunicipio").Value
            strMunicipioDestinatarioo = p_xmlEntrada.Elements("Cabecalho").Elements("strMunicipio").Value
            strstrCSLL = p_xmlEntrada.Elements("Cabecalho").Elements("strCSLL").Value
            strstrIR = p_xmlEntrada.Elements("Cabecalho").Elements("strIR").Value
            strstrCofins = p_xmlEntrada.Elements("Cabecalho").Elements("strCofins").Value
            strstrINSS = p_xmlEntrada.Elements("Cabecalho").Elements("strINSS").Value
            strstrPisPasep = p_xmlEntrada.Elements("Cabecalho").Elements("strPisPasep").Value
            strstrIssRet = p_xmlEntrada.Elements("Cabecalho").Elements("strIssRet").Value
            strstrNumRPS = p_xmlEntrada.Elements("Cabecalho").Elements("strNumRPS").Value
            strstrCNAE = p_xmlEntrada.Elements("Cabecalho").Elements("strCNAE").Value
            strstrMesNf = p_xmlEntrada.Elements("Cabecalho").Elements("strMesNf").Value
            strstrStatus = p_xmlEntrada.Elements("Cabecalho").Elements("strStatus").Value
            strstrTributacao = p_xmlEntrada.Elements("Cabecalho").Elements("strTributacao").Value
            strstrDescriminacaoDaAtividade = p_xmlEntrada.Elements("Cabecalho").Elements("strDescriminacaoDaAtividade").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on every call, so callers may change the returned tree without
    ''' affecting this instance. Children are appended in field order. sbMontaPorXml does not depend
    ''' on that order, because it reads by name, but the order of elements in the output is fixed
    ''' here.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try

            ' Each Add below appends to this single root, reached through
            ' Elements("Cabecalho").First. That call cannot fail because the document was just
            ' created with exactly that root.
            Dim xmlSaida As New XDocument(New XElement("Cabecalho", ""))

            ' A field holding Nothing, as happens after reading XML that lacked the element,
            ' becomes an empty element here. Reading it back gives an empty string, so a round
            ' trip turns Nothing into "".
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strDataEmissao", strstrDataEmissao))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strProtocolo", strstrProtocolo))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strNumero", strstrNumero))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strRazaoSocial", strstrRazaoSocial))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strCPFCNPJEmitente", strstrCPFCNPJEmitente))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strInscMunEmitente", strstrInscMunEmitente))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strTelefone", strstrTelefone))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strEndereco", strstrEndereco))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strUF", strstrUF))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strEmailEmpresa", strstrEmailEmpresa))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strEmailDestinatario", strstrEmailDestinatario))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strRazaoSocialDestinatario", strstrRazaoSocialDestinatario))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strCPFCNPJDestinatario", strstrCPFCNPJDestinatario))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strMunicipioDestinatario", strstrMunicipioDestinatario))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strEnderecoDestinatario", strstrEnderecoDestinatario))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strUFDestinatario", strstrUFDestinatario))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strFoneFaxDestinatario", strstrFoneFaxDestinatario))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strValorTotalNota", strstrValorTotalNota))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strValorISS", strstrValorISS))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strAliquota", strstrAliquota))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strBaseCalculo", strstrBaseCalculo))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strValorTotalServicos", strstrValorTotalServicos))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strMunicipio", strstrMunicipio))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strCSLL", strstrCSLL))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strIR", strstrIR))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strCofins", strstrCofins))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strINSS", strstrINSS))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strPisPasep", strstrPisPasep))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strIssRet", strstrIssRet))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strNumRPS", strstrNumRPS))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strCNAE", strstrCNAE))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strMesNf", strstrMesNf))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strStatus", strstrStatus))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strTributacao", strstrTributacao))
            xmlSaida.Elements("Cabecalho").First.Add(New XElement("strDescriminacaoDaAtividade", strstrDescriminacaoDaAtividade))
            ' Assigning to the function name sets the return value; execution then leaves the Try
            ' normally and the function returns the document.
            fnToXml = xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Makes an independent copy by serializing this instance with fnToXml and parsing the result
    ''' back through the XDocument constructor. Because the copy passes through XML, any field that
    ''' is Nothing comes back as "". Adding a new field therefore needs matching lines in both
    ''' fnToXml and sbMontaPorXml, or Clone will drop it from the copy.
    ''' </summary>
    Public Function Clone() As basCabecalhoDanfeNFSECorporate
        Try
            Return New basCabecalhoDanfeNFSECorporate(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each property below passes straight through to its backing field. The setter accepts any
    ''' string, including Nothing, without trimming or checking, and the getter returns what was
    ''' stored.
    ''' </summary>
    Public Property strDataEmissao() As String
        Get
            Return strstrDataEmissao
        End Get
        Set(ByVal value As String)
            strstrDataEmissao = value
        End Set
    End Property

    Public Property strProtocolo() As String
        Get
            Return strstrProtocolo
        End Get
        Set(ByVal value As String)
            strstrProtocolo = value
        End Set
    End Property

    Public Property strNumero() As String
        Get
            Return strstrNumero
        End Get
        Set(ByVal value As String)
            strstrNumero = value
        End Set
    End Property

    Public Property strRazaoSocial() As String
        Get
            Return strstrRazaoSocial
        End Get
        Set(ByVal value As String)
            strstrRazaoSocial = value
        End Set
    End Property

    Public Property strCPFCNPJEmitente() As String
        Get
            Return strstrCPFCNPJEmitente
        End Get
        Set(ByVal value As String)
            strstrCPFCNPJEmitente = value
        End Set
    End Property

    Public Property strInscMunEmitente() As String
        Get
            Return strstrInscMunEmitente
        End Get
        Set(ByVal value As String)
            strstrInscMunEmitente = value
        End Set
    End Property

    Public Property strTelefone() As String
        Get
            Return strstrTelefone
        End Get
        Set(ByVal value As String)
            strstrTelefone = value
        End Set
    End Property

    Public Property strEndereco() As String
        Get
            Return strstrEndereco
        End Get
        Set(ByVal value As String)
            strstrEndereco = value
        End Set
    End Property

    Public Property strUF() As String
        Get
            Return strstrUF
        End Get
        Set(ByVal value As String)
            strstrUF = value
        End Set
    End Property

    Public Property strEmailEmpresa() As String
        Get
            Return strstrEmailEmpresa
        End Get
        Set(ByVal value As String)
            strstrEmailEmpresa = value
        End Set
    End Property

    Public Property strEmailDestinatario() As String
        Get
            Return strstrEmailDestinatario
        End Get
        Set(ByVal value As String)
            strstrEmailDestinatario = value
        End Set
    End Property

    Public Property strRazaoSocialDestinatario() As String
        Get
            Return strstrRazaoSocialDestinatario
        End Get
        Set(ByVal value As String)
            strstrRazaoSocialDestinatario = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as entered; nothing here strips punctuation or checks whether the text is a CPF or a
    ''' CNPJ, so either form is written to XML as given.
    ''' </summary>
    Public Property strCPFCNPJDestinatario() As String
        Get
            Return strstrCPFCNPJDestinatario
        End Get
        Set(ByVal value As String)
            strstrCPFCNPJDestinatario = value
        End Set
    End Property

    Public Property strMunicipioDestinatario() As String
        Get
            Return strstrMunicipioDestinatario
        End Get
        Set(ByVal value As String)
            strstrMunicipioDestinatario = value
        End Set
    End Property

    Public Property strEnderecoDestinatario() As String
        Get
            Return strstrEnderecoDestinatario
        End Get
        Set(ByVal value As String)
            strstrEnderecoDestinatario = value
        End Set
    End Property

    Public Property strUFDestinatario() As String
        Get
            Return strstrUFDestinatario
        End Get
        Set(ByVal value As String)
            strstrUFDestinatario = value
        End Set
    End Property

    Public Property strFoneFaxDestinatario() As String
        Get
            Return strstrFoneFaxDestinatario
        End Get
        Set(ByVal value As String)
            strstrFoneFaxDestinatario = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text. Nothing in this class relates it to strValorTotalServicos, strBaseCalculo or
    ''' the tax fields, so a caller that changes one amount must update any dependent amounts
    ''' itself.
    ''' </summary>
    Public Property strValorTotalNota() As String
        Get
            Return strstrValorTotalNota
        End Get
        Set(ByVal value As String)
            strstrValorTotalNota = value
        End Set
    End Property

    Public Property strValorISS() As String
        Get
            Return strstrValorISS
        End Get
        Set(ByVal value As String)
            strstrValorISS = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as given, with no rounding and no culture-specific decimal separator.
    ''' Whatever text is set here is the text fnToXml writes.
    ''' </summary>
    Public Property strAliquota() As String
        Get
            Return strstrAliquota
        End Get
        Set(ByVal value As String)
            strstrAliquota = value
        End Set
    End Property

    Public Property strBaseCalculo() As String
        Get
            Return strstrBaseCalculo
        End Get
        Set(ByVal value As String)
            strstrBaseCalculo = value
        End Set
    End Property

    Public Property strValorTotalServicos() As String
        Get
            Return strstrValorTotalServicos
        End Get
        Set(ByVal value As String)
            strstrValorTotalServicos = value
        End Set
    End Property

    Public Property strMunicipio() As String
        Get
            Return strstrMunicipio
        End Get
        Set(ByVal value As String)
            strstrMunicipio = value
        End Set
    End Property

    Public Property strCSLL() As String
        Get
            Return strstrCSLL
        End Get
        Set(ByVal value As String)
            strstrCSLL = value
        End Set
    End Property

    Public Property strIR() As String
        Get
            Return strstrIR
        End Get
        Set(ByVal value As String)
            strstrIR = value
        End Set
    End Property

    Public Property strCofins() As String
        Get
            Return strstrCofins
        End Get
        Set(ByVal value As String)
            strstrCofins = value
        End Set
    End Property

    Public Property strINSS() As String
        Get
            Return strstrINSS
        End Get
        Set(ByVal value As String)
            strstrINSS = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other tax fields, this is only text. An empty string and Nothing are both accepted,
    ''' and both serialize as an empty element.
    ''' </summary>
    Public Property strPisPasep() As String
        Get
            Return strstrPisPasep
        End Get
        Set(ByVal value As String)
            strstrPisPasep = value
        End Set
    End Property

    Public Property strIssRet() As String
        Get
            Return strstrIssRet
        End Get
        Set(ByVal value As String)
            strstrIssRet = value
        End Set
    End Property

    Public Property strNumRPS() As String
        Get
            Return strstrNumRPS
        End Get
        Set(ByVal value As String)
            strstrNumRPS = value
        End Set
    End Property

    Public Property strCNAE() As String
        Get
            Return strstrCNAE
        End Get
        Set(ByVal value As String)
            strstrCNAE = value
        End Set
    End Property

    Public Property strMesNf() As String
        Get
            Return strstrMesNf
        End Get
        Set(ByVal value As String)
            strstrMesNf = value
        End Set
    End Property

    ''' <summary>
    ''' Any string is accepted; this class checks no list of allowed status values on set or when
    ''' reading XML.
    ''' </summary>
    Public Property strStatus() As String
        Get
            Return strstrStatus
        End Get
        Set(ByVal value As String)
            strstrStatus = value
        End Set
    End Property

    Public Property strTributacao() As String
        Get
            Return strstrTributacao
        End Get
        Set(ByVal value As String)
            strstrTributacao = value
        End Set
    End Property

    ''' <summary>
    ''' Element lookups match names exactly, including case, so input XML must use
    ''' strDescriminacaoDaAtividade character for character. Otherwise this field comes back as
    ''' Nothing.
    ''' </summary>
    Public Property strDescriminacaoDaAtividade() As String
        Get
            Return strstrDescriminacaoDaAtividade
        End Get
        Set(ByVal value As String)
            strstrDescriminacaoDaAtividade = value
        End Set
    End Property
End Class
