' Holds a document's header values as protected fields and moves them to and from one flat XML
' shape: a root element named Documento with one child element per value. The default constructor
' fills the values with zero or an empty string. The XML constructor passes its input to the
' overridable sbMontaPorXml, which reads the children back into the fields by name. fnToXml writes
' the same element names that sbMontaPorXml reads, so one object's output can be passed to another
' object's constructor to rebuild the values. Both conversions are overridable, so derived classes
' can add their own elements on top of these.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Math

''' <summary>
''' Declared MustInherit, so it is only created through a derived class. Those classes read and
''' write the fields directly because the fields are Protected.
''' </summary>
Public MustInherit Class absDocumento

#Region "Constructor"
    ''' <summary>
    ''' Sets a known starting state for objects that don't come from XML. The numeric assignments
    ''' repeat the zero that .NET already gives fields. The string assignments matter, because an
    ''' unassigned String field is Nothing. After this, fnToXml on a fresh object writes elements
    ''' such as &lt;Empresa&gt;0&lt;/Empresa&gt; and &lt;Numnf&gt;&lt;/Numnf&gt;.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intSeq = 0
            intTpmov = 0
            intSeqmov = 0
            strNumnf = ""
            strSerienf = ""
            strTipofc = ""
            intCodfc = 0
            intNumped = 0
            strEndereco = ""
            strBairro = ""
            strCidade = ""
            strUf = ""
            strPais = ""
            strCep = ""
            strCxapostal = ""
            intCodtransp = 0
            intDepto = 0
            intVendedor = 0
            intNatoper = 0
            strResfrete = ""
            dblValfrete = 0
            dblValseguro = 0
            dblValacres = 0
            dblValdesc = 0
            dblIr = 0
            dblBaseicms = 0
            dblValicms = 0
            dblBaseicmssub = 0
            dblValicmssub = 0
            dblValipi = 0
            dblValtotprod = 0
            dblValtotnota = 0
            intTotitens = 0
            intTotdup = 0
            ' Dates and times are kept as plain text, so nothing parses or checks their format.
            ' Empty strings here mean "no value", not a default date.
            strDtatdoc = ""
            strHratdoc = ""
            strDtemdoc = ""
            strDtesdoc = ""
            strStatus = ""
            strNomefc = ""
            strNumpedfc = ""
            strObs = ""
            strLocalicms = ""
            intCodrep = 0
            dblValiss = 0
            intCodtipodup = 0
            intStatusimp = 0
            strNomenop = ""
            intLanatu = 0
            strTipocre = ""
            strDtcanc = ""
            strCodbco = ""
            strCodage = ""
            strCodcta = ""
            intStatu = 0
            intStimp = 0
            intStformimp = 0
            intSttr = 0
            strAutorizald = ""
            intMotcancela = 0
            intGeracomiss = 0
            strNumempenho = ""
            dblValdespacess = 0
            dblImpimposto = 0
            dblImppis = 0
            dblImpcofins = 0
            dblBaseipi = 0
            dblValdesczona = 0
            dblValsubsidio = 0
            intTipoconv = 0
            dblValdescconv = 0
            strTiposervico = ""
            intSeqconv = 0
            intCodcidade = 0
            strSimples = ""
            intSeqrelacionado = 0
            intSeqnfereferenciada = 0
            intNumpdv = 0
            intNumCupom = 0
            strStatusvertis = ""
            strStatuscalces = ""
            strMensagemvertis = ""
            intCodigovertis = 0
            dblValoricmstotal = 0
            strCpfcnpjfc = ""
            intSeqOriginal = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the object from XML in the shape fnToXml produces. This constructor does not preset
    ''' the fields, so a value missing from the input stays as sbMontaPorXml leaves it rather than
    ''' becoming "" or 0.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try

            ' A derived override of sbMontaPorXml runs inside this base constructor. In VB that
            ' happens before the derived class's own field initializers and constructor body.
            ' Anything those set afterwards replaces what was loaded here.
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Atributes"

    ''' <summary>
    ''' Each field maps to an XML element named like the field without its int/str/dbl prefix. For
    ''' example, dblValfrete maps to Valfrete and intSeqOriginal to SeqOriginal. A new field needs a
    ''' line in fnToXml and in sbMontaPorXml to survive a round trip.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intSeq As Integer
    Protected intTpmov As Integer
    Protected intSeqmov As Integer
    Protected strNumnf As String
    Protected strSerienf As String
    Protected strTipofc As String
    Protected intCodfc As Integer
    Protected intNumped As Integer
    Protected strEndereco As String
    Protected strBairro As String
    Protected strCidade As String
    Protected strUf As String
    Protected strPais As String
    Protected strCep As String
    Protected strCxapostal As String
    Protected intCodtransp As Integer
    Protected intDepto As Integer
    Protected intVendedor As Integer
    Protected intNatoper As Integer
    Protected strResfrete As String
    ''' <summary>
    ''' Money and tax amounts are Double, so sums of them carry binary rounding. For example, 0.1 +
    ''' 0.2 gives 0.30000000000000004, so compare totals with a tolerance rather than with =.
    ''' </summary>
    Protected dblValfrete As Double
    Protected dblValseguro As Double
    Protected dblValacres As Double
    Protected dblValdesc As Double
    Protected dblIr As Double
    Protected dblBaseicms As Double
    Protected dblValicms As Double
    Protected dblBaseicmssub As Double
    Protected dblValicmssub As Double
    Protected dblValipi As Double
    Protected dblValtotprod As Double
    Protected dblValtotnota As Double
    Protected intTotitens As Integer
    Protected intTotdup As Integer
    Protected strDtatdoc As String
    Protected strHratdoc As String
    Protected strDtemdoc As String
    Protected strDtesdoc As String
    Protected strStatus As String
    Protected strNomefc As String
    Protected strNumpedfc As String
    Protected strObs As String
    Protected strLocalicms As String
    Protected intCodrep As Integer
    Protected dblValiss As Double
    Protected intCodtipodup As Integer
    Protected intStatusimp As Integer
    Protected strNomenop As String
    Protected intLanatu As Integer
    Protected strTipocre As String
    Protected strDtcanc As String
    Protected strCodbco As String
    Protected strCodage As String
    Protected strCodcta As String
    Protected intStatu As Integer
    Protected intStimp As Integer
    Protected intStformimp As Integer
    Protected intSttr As Integer
    Protected strAutorizald As String
    Protected intMotcancela As Integer
    Protected intGeracomiss As Integer
    Protected strNumempenho As String
    Protected dblValdespacess As Double
    Protected dblImpimposto As Double
    Protected dblImppis As Double
    Protected dblImpcofins As Double
    Protected dblBaseipi As Double
    Protected dblValdesczona As Double
    Protected dblValsubsidio As Double
    Protected intTipoconv As Integer
    Protected dblValdescconv As Double
    Protected strTiposervico As String
    Protected intSeqconv As Integer
    Protected intCodcidade As Integer
    Protected strSimples As String
    Protected intSeqrelacionado As Integer
    Protected intSeqnfereferenciada As Integer
    Protected intNumpdv As Integer
    Protected intNumCupom As Integer
    Protected strStatusvertis As String
    Protected strStatuscalces As String
    Protected strMensagemvertis As String
    Protected intCodigovertis As Integer
    Protected dblValoricmstotal As Double
    Protected strCpfcnpjfc As String
    Protected strDocneNUMNFE As String
    Protected intSeqOriginal As Integer

#End Region

#Region "Methods"
    ''' <summary>
    ''' Builds a new XDocument on each call, so the result is a snapshot. Later changes to the
    ''' fields don't reach it, and edits to the XML don't reach the fields. A derived override that
    ''' calls MyBase.fnToXml and appends its own elements places them after SeqOriginal. The order
    ''' is only cosmetic for sbMontaPorXml, which looks elements up by name.
    ''' </summary>
    Public Overridable Function fnToXml() As XDocument
        Try

            ' Documento is the only element in this document, so each Elements("Documento").First
            ' below returns this same root. Renaming it here means changing the <Documento> axis
            ' steps in sbMontaPorXml as well.
            Dim xml As New XDocument(New XElement("Documento", ""))

            ' XElement turns non-string content into XML text through XmlConvert. For example, an
            ' Integer 42 becomes <Empresa>42</Empresa>, independent of the machine's culture.
            xml.Elements("Documento").First.Add(New XElement("Empresa", intEmpresa))
            xml.Elements("Documento").First.Add(New XElement("Seq", intSeq))
            xml.Elements("Documento").First.Add(New XElement("Tpmov", intTpmov))
            xml.Elements("Documento").First.Add(New XElement("Seqmov", intSeqmov))
            xml.Elements("Documento").First.Add(New XElement("Numnf", strNumnf))
            xml.Elements("Documento").First.Add(New XElement("Serienf", strSerienf))
            xml.Elements("Documento").First.Add(New XElement("Tipofc", strTipofc))
            xml.Elements("Documento").First.Add(New XElement("Codfc", intCodfc))
            xml.Elements("Documento").First.Add(New XElement("Numped", intNumped))
            xml.Elements("Documento").First.Add(New XElement("Endereco", strEndereco))
            xml.Elements("Documento").First.Add(New XElement("Bairro", strBairro))
            xml.Elements("Documento").First.Add(New XElement("Cidade", strCidade))
            xml.Elements("Documento").First.Add(New XElement("Uf", strUf))
            xml.Elements("Documento").First.Add(New XElement("Pais", strPais))
            xml.Elements("Documento").First.Add(New XElement("Cep", strCep))
            xml.Elements("Documento").First.Add(New XElement("Cxapostal", strCxapostal))
            xml.Elements("Documento").First.Add(New XElement("Codtransp", intCodtransp))
            xml.Elements("Documento").First.Add(New XElement("Depto", intDepto))
            xml.Elements("Documento").First.Add(New XElement("Vendedor", intVendedor))
            xml.Elements("Documento").First.Add(New XElement("Natoper", intNatoper))
            xml.Elements("Documento").First.Add(New XElement("Resfrete", strResfrete))
            ' XmlConvert writes Doubles with a dot as the decimal separator in any culture. For
            ' example, 12.5 becomes <Valfrete>12.5</Valfrete>, and very small values can appear in
            ' exponent form such as 1E-05. Reading them back depends on fnToDbl accepting those
            ' forms.
            xml.Elements("Documento").First.Add(New XElement("Valfrete", dblValfrete))
            xml.Elements("Documento").First.Add(New XElement("Valseguro", dblValseguro))
            xml.Elements("Documento").First.Add(New XElement("Valacres", dblValacres))
            xml.Elements("Documento").First.Add(New XElement("Valdesc", dblValdesc))
            xml.Elements("Documento").First.Add(New XElement("Ir", dblIr))
            xml.Elements("Documento").First.Add(New XElement("Baseicms", dblBaseicms))
            xml.Elements("Documento").First.Add(New XElement("Valicms", dblValicms))
            xml.Elements("Documento").First.Add(New XElement("Baseicmssub", dblBaseicmssub))
            xml.Elements("Documento").First.Add(New XElement("Valicmssub", dblValicmssub))
            xml.Elements("Documento").First.Add(New XElement("Valipi", dblValipi))
            xml.Elements("Documento").First.Add(New XElement("Valtotprod", dblValtotprod))
            xml.Elements("Documento").First.Add(New XElement("Valtotnota", dblValtotnota))
            xml.Elements("Documento").First.Add(New XElement("Totitens", intTotitens))
            xml.Elements("Documento").First.Add(New XElement("Totdup", intTotdup))
            xml.Elements("Documento").First.Add(New XElement("Dtatdoc", strDtatdoc))
            xml.Elements("Documento").First.Add(New XElement("Hratdoc", strHratdoc))
            xml.Elements("Documento").First.Add(New XElement("Dtemdoc", strDtemdoc))
            xml.Elements("Documento").First.Add(New XElement("Dtesdoc", strDtesdoc))
            xml.Elements("Documento").First.Add(New XElement("Status", strStatus))
            xml.Elements("Documento").First.Add(New XElement("Nomefc", strNomefc))
            xml.Elements("Documento").First.Add(New XElement("Numpedfc", strNumpedfc))
            xml.Elements("Documento").First.Add(New XElement("Obs", strObs))
            xml.Elements("Documento").First.Add(New XElement("Localicms", strLocalicms))
            xml.Elements("Documento").First.Add(New XElement("Codrep", intCodrep))
            xml.Elements("Documento").First.Add(New XElement("Valiss", dblValiss))
            xml.Elements("Documento").First.Add(New XElement("Codtipodup", intCodtipodup))
            xml.Elements("Documento").First.Add(New XElement("Statusimp", intStatusimp))
            xml.Elements("Documento").First.Add(New XElement("Nomenop", strNomenop))
            xml.Elements("Documento").First.Add(New XElement("Lanatu", intLanatu))
            xml.Elements("Documento").First.Add(New XElement("Tipocre", strTipocre))
            xml.Elements("Documento").First.Add(New XElement("Dtcanc", strDtcanc))
            xml.Elements("Documento").First.Add(New XElement("Codbco", strCodbco))
            xml.Elements("Documento").First.Add(New XElement("Codage", strCodage))
            xml.Elements("Documento").First.Add(New XElement("Codcta", strCodcta))
            xml.Elements("Documento").First.Add(New XElement("Statu", intStatu))
            xml.Elements("Documento").First.Add(New XElement("Stimp", intStimp))
            xml.Elements("Documento").First.Add(New XElement("Stformimp", intStformimp))
            xml.Elements("Documento").First.Add(New XElement("Sttr", intSttr))
            xml.Elements("Documento").First.Add(New XElement("Autorizald", strAutorizald))
            xml.Elements("Documento").First.Add(New XElement("Motcancela", intMotcancela))
            xml.Elements("Documento").First.Add(New XElement("Geracomiss", intGeracomiss))
            xml.Elements("Documento").First.Add(New XElement("Numempenho", strNumempenho))
            xml.Elements("Documento").First.Add(New XElement("Valdespacess", dblValdespacess))
            xml.Elements("Documento").First.Add(New XElement("Impimposto", dblImpimposto))
            xml.Elements("Documento").First.Add(New XElement("Imppis", dblImppis))
            xml.Elements("Documento").First.Add(New XElement("Impcofins", dblImpcofins))
            xml.Elements("Documento").First.Add(New XElement("Baseipi", dblBaseipi))
            xml.Elements("Documento").First.Add(New XElement("Valdesczona", dblValdesczona))
            xml.Elements("Documento").First.Add(New XElement("Valsubsidio", dblValsubsidio))
            xml.Elements("Documento").First.Add(New XElement("Tipoconv", intTipoconv))
            xml.Elements("Documento").First.Add(New XElement("Valdescconv", dblValdescconv))
            xml.Elements("Documento").First.Add(New XElement("Tiposervico", strTiposervico))
            xml.Elements("Documento").First.Add(New XElement("Seqconv", intSeqconv))
            xml.Elements("Documento").First.Add(New XElement("Codcidade", intCodcidade))
            xml.Elements("Documento").First.Add(New XElement("Simples", strSimples))
            xml.Elements("Documento").First.Add(New XElement("Seqrelacionado", intSeqrelacionado))
            xml.Elements("Documento").First.Add(New XElement("Seqnfereferenciada", intSeqnfereferenciada))
            xml.Elements("Documento").First.Add(New XElement("Numpdv", intNumpdv))
            xml.Elements("Documento").First.Add(New XElement("NumCupom", intNumCupom))
            xml.Elements("Documento").First.Add(New XElement("Statusvertis", strStatusvertis))
            xml.Elements("Documento").First.Add(New XElement("Statuscalces", strStatuscalces))
            xml.Elements("Documento").First.Add(New XElement("Mensagemvertis", strMensagemvertis))
            xml.Elements("Documento").First.Add(New XElement("Codigovertis", intCodigovertis))
            xml.Elements("Documento").First.Add(New XElement("Valoricmstotal", dblValoricmstotal))
            xml.Elements("Documento").First.Add(New XElement("Cpfcnpjfc", strCpfcnpjfc))
            ' SeqOriginal is the last element written. sbMontaPorXml reads the same set of names.
            xml.Elements("Documento").First.Add(New XElement("SeqOriginal", intSeqOriginal))

            ' The caller owns the returned document, and the object keeps no reference to it.
            ' Calling fnToXml again produces a separate copy.
            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "_MontaCarga"
    ''' <summary>
    ''' Reads each field from the child of the Documento root with the matching name, using VB XML
    ''' axis properties. Value on an axis result returns the text of the first matching element, or
    ''' Nothing when there is none, so a missing element does not throw here. Elements not listed
    ''' are ignored. If the root is not named Documento, no value is found at all. Derived overrides
    ''' that call MyBase.sbMontaPorXml get these fields filled first.
    ''' </summary>
    Protected Overridable Sub sbMontaPorXml(p_xmlEntrada As XDocument)

        Try
            ' Integer fields take the result of fnToDbl through an implicit conversion. If that
            ' result is a fractional Double, VB rounds it half to even, so 2.5 becomes 2 and 3.5
            ' becomes 4. A value outside the Integer range raises an OverflowException, which the
            ' Catch passes on to the caller.
            intEmpresa = fnToDbl(p_xmlEntrada.<Documento>.<Empresa>.Value)
            intSeq = fnToDbl(p_xmlEntrada.<Documento>.<Seq>.Value)
            intTpmov = fnToDbl(p_xmlEntrada.<Documento>.<Tpmov>.Value)
            intSeqmov = fnToDbl(p_xmlEntrada.<Documento>.<Seqmov>.Value)
            ' String fields keep the element text exactly, including surrounding spaces. An empty
            ' element gives "" while an absent one gives Nothing. VB's strNumnf = "" is True for
            ' both, but calling a member such as strNumnf.Length throws on Nothing.
            strNumnf = p_xmlEntrada.<Documento>.<Numnf>.Value
            strSerienf = p_xmlEntrada.<Documento>.<Serienf>.Value
            strTipofc = p_xmlEntrada.<Documento>.<Tipofc>.Value
            intCodfc = fnToDbl(p_xmlEntrada.<Documento>.<Codfc>.Value)
            intNumped = fnToDbl(p_xmlEntrada.<Documento>.<Numped>.Value)
            strEndereco = p_xmlEntrada.<Documento>.<Endereco>.Value
            strBairro = p_xmlEntrada.<Documento>.<Bairro>.Value
            strCidade = p_xmlEntrada.<Documento>.<Cidade>.Value
            strUf = p_xmlEntrada.<Documento>.<Uf>.Value
            strPais = p_xmlEntrada.<Documento>.<Pais>.Value
            strCep = p_xmlEntrada.<Documento>.<Cep>.Value
            strCxapostal = p_xmlEntrada.<Documento>.<Cxapostal>.Value
            intCodtransp = fnToDbl(p_xmlEntrada.<Documento>.<Codtransp>.Value)
            intDepto = fnToDbl(p_xmlEntrada.<Documento>.<Depto>.Value)
            intVendedor = fnToDbl(p_xmlEntrada.<Documento>.<Vendedor>.Value)
            intNatoper = fnToDbl(p_xmlEntrada.<Documento>.<Natoper>.Value)
            strResfrete = p_xmlEntrada.<Documento>.<Resfrete>.Value
            ' Amounts come back through the same fnToDbl call as the integer fields, but keep any
            ' fraction because the target is Double. For example, a text of 12.5 is stored as 12.5
            ' if fnToDbl parses the dot form.
            dblValfrete = fnToDbl(p_xmlEntrada.<Documento>.<Valfrete>.Value)
            dblValseguro = fnToDbl(p_xmlEntrada.<Documento>.<Valseguro>.Value)
            dblValacres = fnToDbl(p_xmlEntrada.<Documento>.<Valacres>.Value)
            dblValdesc = fnToDbl(p_xmlEntrada.<Documento>.<Valdesc>.Value)
            dblIr = fnToDbl(p_xmlEntrada.<Documento>.<Ir>.Value)
            dblBaseicms = fnToDbl(p_xmlEntrada.<Documento>.<Baseicms>.Value)
            dblValicms = fnToDbl(p_xmlEntrada.<Documento>.<Valicms>.Value)
            dblBaseicmssub = fnToDbl(p_xmlEntrada.<Documento>.<Baseicmssub>.Value)
            dblValicmssub = fnToDbl(p_xmlEntrada.<Documento>.<Valicmssub>.Value)
            dblValipi = fnToDbl(p_xmlEntrada.<Documento>.<Valipi>.Value)
            dblValtotprod = fnToDbl(p_xmlEntrada.<Documento>.<Valtotprod>.Value)
            dblValtotnota = fnToDbl(p_xmlEntrada.<Documento>.<Valtotnota>.Value)
            intTotitens = fnToDbl(p_xmlEntrada.<Documento>.<Totitens>.Value)
            intTotdup = fnToDbl(p_xmlEntrada.<Documento>.<Totdup>.Value)
            ' Date and time text is copied unchanged, in whatever format the sender used. Later
            ' code that needs a real date must parse it and handle "" or Nothing.
            strDtatdoc = p_xmlEntrada.<Documento>.<Dtatdoc>.Value
            strHratdoc = p_xmlEntrada.<Documento>.<Hratdoc>.Value
            strDtemdoc = p_xmlEntrada.<Documento>.<Dtemdoc>.Value
            strDtesdoc = p_xmlEntrada.<Documento>.<Dtesdoc>.Value
            strStatus = p_xmlEntrada.<Documento>.<Status>.Value
            strNomefc = p_xmlEntrada.<Documento>.<Nomefc>.Value
            strNumpedfc = p_xmlEntrada.<Documento>.<Numpedfc>.Value
            strObs = p_xmlEntrada.<Documento>.<Obs>.Value
            strLocalicms = p_xmlEntrada.<Documento>.<Localicms>.Value
            intCodrep = fnToDbl(p_xmlEntrada.<Documento>.<Codrep>.Value)
            dblValiss = fnToDbl(p_xmlEntrada.<Documento>.<Valiss>.Value)
            intCodtipodup = fnToDbl(p_xmlEntrada.<Documento>.<Codtipodup>.Value)
            intStatusimp = fnToDbl(p_xmlEntrada.<Documento>.<Statusimp>.Value)
            strNomenop = p_xmlEntrada.<Documento>.<Nomenop>.Value
            intLanatu = fnToDbl(p_xmlEntrada.<Documento>.<Lanatu>.Value)
            strTipocre = p_xmlEntrada.<Documento>.<Tipocre>.Value
            strDtcanc = p_xmlEntrada.<Documento>.<Dtcanc>.Value
            strCodbco = p_xmlEntrada.<Documento>.<Codbco>.Value
            strCodage = p_xmlEntrada.<Documento>.<Codage>.Value
            strCodcta = p_xmlEntrada.<Documento>.<Codcta>.Value
            intStatu = fnToDbl(p_xmlEntrada.<Documento>.<Statu>.Value)
            intStimp = fnToDbl(p_xmlEntrada.<Documento>.<Stimp>.Value)
            intStformimp = fnToDbl(p_xmlEntrada.<Documento>.<Stformimp>.Value)
            intSttr = fnToDbl(p_xmlEntrada.<Documento>.<Sttr>.Value)
            strAutorizald = p_xmlEntrada.<Documento>.<Autorizald>.Value
            intMotcancela = fnToDbl(p_xmlEntrada.<Documento>.<Motcancela>.Value)
            intGeracomiss = fnToDbl(p_xmlEntrada.<Documento>.<Geracomiss>.Value)
            strNumempenho = p_xmlEntrada.<Documento>.<Numempenho>.Value
            dblValdespacess = fnToDbl(p_xmlEntrada.<Documento>.<Valdespacess>.Value)
            dblImpimposto = fnToDbl(p_xmlEntrada.<Documento>.<Impimposto>.Value)
            dblImppis = fnToDbl(p_xmlEntrada.<Documento>.<Imppis>.Value)
            dblImpcofins = fnToDbl(p_xmlEntrada.<Documento>.<Impcofins>.Value)
            dblBaseipi = fnToDbl(p_xmlEntrada.<Documento>.<Baseipi>.Value)
            dblValdesczona = fnToDbl(p_xmlEntrada.<Documento>.<Valdesczona>.Value)
            dblValsubsidio = fnToDbl(p_xmlEntrada.<Documento>.<Valsubsidio>.Value)
            intTipoconv = fnToDbl(p_xmlEntrada.<Documento>.<Tipoconv>.Value)
            dblValdescconv = fnToDbl(p_xmlEntrada.<Documento>.<Valdescconv>.Value)
            strTiposervico = p_xmlEntrada.<Documento>.<Tiposervico>.Value
            intSeqconv = fnToDbl(p_xmlEntrada.<Documento>.<Seqconv>.Value)
            intCodcidade = fnToDbl(p_xmlEntrada.<Documento>.<Codcidade>.Value)
            strSimples = p_xmlEntrada.<Documento>.<Simples>.Value
            intSeqrelacionado = fnToDbl(p_xmlEntrada.<Documento>.<Seqrelacionado>.Value)
            intSeqnfereferenciada = fnToDbl(p_xmlEntrada.<Documento>.<Seqnfereferenciada>.Value)
            intNumpdv = fnToDbl(p_xmlEntrada.<Documento>.<Numpdv>.Value)
            intNumCupom = fnToDbl(p_xmlEntrada.<Documento>.<NumCupom>.Value)
            strStatusvertis = p_xmlEntrada.<Documento>.<Statusvertis>.Value
            strStatuscalces = p_xmlEntrada.<Documento>.<Statuscalces>.Value
            strMensagemvertis = p_xmlEntrada.<Documento>.<Mensagemvertis>.Value
            intCodigovertis = fnToDbl(p_xmlEntrada.<Documento>.<Codigovertis>.Value)
            dblValoricmstotal = fnToDbl(p_xmlEntrada.<Documento>.<Valoricmstotal>.Value)
            strCpfcnpjfc = p_xmlEntrada.<Documento>.<Cpfcnpjfc>.Value
            ' Fields are assigned one by one, so an exception partway through has already
            ' overwritten the earlier fields. From the constructor, the rethrown exception means
            ' the caller never receives the half-filled object.
            intSeqOriginal = fnToDbl(p_xmlEntrada.<Documento>.<SeqOriginal>.Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
