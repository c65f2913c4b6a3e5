' Holds the values of one document line item in protected fields and converts them to and from an
' XDocument whose root is ItemDocumento. The parameterless constructor sets defaults. The
' XDocument constructor passes the input to sbMontaPorXml, which reads each field from its named
' child element, and fnToXml writes the fields back as child elements in a fixed order. Numeric
' tags are read through fnToDbl from the imported Globais module, while string tags are copied as
' text. The Retornowebservice element carries a separate nested XML document alongside the flat
' values, and every method rethrows its exceptions to the caller.
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Xml.Linq

''' <summary>
''' Base for one document line item. The Protected fields are the state that derived classes share.
''' New(), fnToXml and sbMontaPorXml each list every field, so a field must be added to all three to
''' be initialised and to travel through XML.
''' </summary>
Public MustInherit Class absItemDocumento

    'Campos da tabela 
        Protected intEmpresa As Int32
        ''' <summary>
        ''' Each Int32 field is written by fnToXml as a plain whole number and read back in
        ''' sbMontaPorXml through fnToDbl, the same routine used for the Double fields. The result
        ''' is converted to Int32 on assignment.
        ''' </summary>
        Protected intSeq As Int32
        ''' <summary>
        ''' Each String field goes into its element text unchanged. Characters such as &lt; and
        ''' &amp; are escaped by LINQ to XML when written and restored on read, so the text comes
        ''' back exactly as stored.
        ''' </summary>
        Protected strNumnf As String
        Protected strSerienf As String
        Protected intItem As Int32
        Protected strCodmat As String
        Protected strCodmat2 As String
        Protected strDscmat As String
        Protected strUndmat As String
        ''' <summary>
        ''' The Double fields are only carried, never computed. No code here derives a total, base,
        ''' rate or tax value from another field, so the class keeps no arithmetic relation between
        ''' them.
        ''' </summary>
        Protected dblValunit As Double
        Protected dblCustmedant As Double
        Protected dblCustmedatu As Double
        Protected dblQtdund As Double
        Protected dblQtdmat As Double
        Protected dblQtdest As Double
        Protected strClfisipi As String
        Protected dblPercipi As Double
        Protected dblPercicms As Double
        Protected strSittrib As String
        Protected strFlcmes As String
        Protected intSeqmat As Int32
        Protected strStatus As String
        Protected dblValfrete As Double
        Protected dblValseguro As Double
        Protected dblValacresc As Double
        Protected dblValdesc As Double
        Protected dblComissvnd As Double
        Protected dblComissrep As Double
        Protected dblPercicmss As Double
        Protected intTpmov As Int32
        Protected strGrpmat As String
        ''' <summary>
        ''' The date and time fields are held as text, so neither fnToXml nor sbMontaPorXml parses
        ''' them or checks their format. Whatever string is stored is what the XML carries.
        ''' </summary>
        Protected strDtatdoc As String
        Protected strHratdoc As String
        Protected dblValtotal As Double
        Protected strDtemdoc As String
        Protected intStatu As Int32
        Protected intStimp As Int32
        Protected intStformimp As Int32
        Protected intSttr As Int32
        Protected dblValicmss As Double
        Protected strProdconsig As String
        Protected dblCustoctb As Double
        Protected dblCustoger As Double
        Protected dblMargemliq As Double
        Protected dblBaseicms As Double
        Protected dblValicms As Double
        Protected dblBaseicmss As Double
        Protected dblBaseipi As Double
        Protected dblValipi As Double
        Protected dblValdespacess As Double
        Protected intNatoper As Int32
        Protected strCodsittrib As String
        Protected strCcusto As String
        Protected dblValdesczona As Double
        Protected dblValitem As Double
        Protected dblValdescconv As Double
        Protected intTipoconv As Int32
        Protected intBloqueio As Int32
        Protected intPrecovenda As Int32
        Protected dblPercredcred As Double
        Protected dblValorredcred As Double
        Protected strCstpis As String
        Protected dblAliquotapis As Double
        Protected dblBasepis As Double
        Protected dblValpis As Double
        Protected dblBasesubpis As Double
        Protected dblValsubpis As Double
        Protected strCstcofins As String
        Protected dblAliquotacofins As Double
        Protected dblBasecofins As Double
        Protected dblValcofins As Double
        Protected dblBasesubcofins As Double
        Protected dblValsubcofins As Double
        Protected intCodtabelapreco As Int32
        Protected dblPerccomissao As Double
        ''' <summary>
        ''' This is the only field that holds a whole document rather than a scalar. New() leaves it
        ''' Nothing, while reading from XML always leaves it an XDocument, possibly one without a
        ''' root element. fnToXml handles both states.
        ''' </summary>
        Protected xmlRetornowebservice As XDocument
        Protected strPin As String
        Protected intItemrelacionado As Int32
        Protected intIdplano As Int32
        Protected strCstipi As String
        Protected strCstiss As String
        Protected dblAliquotaiss As Double
        Protected dblBaseiss As Double
        Protected dblValoriss As Double
        Protected dblAliquotaii As Double
        Protected dblValorii As Double
        Protected dblAliquotaicmsfrete As Double
        Protected dblValoricmsfrete As Double
        Protected dblValoricmstotal As Double
        Protected dblInsentivoicms As Double
        Protected dblMva As Double
        Protected strLeidobem As String
        Protected intId_trib As Int32
        Protected intId_Situacao As Int32
        ''' <summary>
        ''' This is the last field. A field added after it needs a matching line at the end of
        ''' New(), fnToXml and sbMontaPorXml, and its place in fnToXml decides where its tag appears
        ''' in the output.
        ''' </summary>
        Protected dblValorfinal As Double

    ''' <summary>
    ''' Gives every string field "" and every number 0. fnToXml on a fresh item then writes empty
    ''' elements and zeros for every tag.
    ''' </summary>
    Public Sub New()
        Try
            ' Strings start as "" rather than Nothing, so string methods called on them before any
            ' value is set do not raise NullReferenceException. Numbers start at 0.
            intEmpresa = 0
            ' Reading a default item back from its own fnToXml output gives the same zeros,
            ' provided fnToDbl maps the text "0" to 0.
            intSeq = 0
            ' Reading a default item back gives "" for these strings as well. The empty elements
            ' that fnToXml writes are present with empty text, and the Value of a present element
            ' is "", not Nothing.
            strNumnf = ""
            strSerienf = ""
            intItem = 0
            strCodmat = ""
            strCodmat2 = ""
            strDscmat = ""
            strUndmat = ""
            dblValunit = 0
            dblCustmedant = 0
            dblCustmedatu = 0
            dblQtdund = 0
            dblQtdmat = 0
            dblQtdest = 0
            strClfisipi = ""
            dblPercipi = 0
            dblPercicms = 0
            strSittrib = ""
            strFlcmes = ""
            intSeqmat = 0
            strStatus = ""
            dblValfrete = 0
            dblValseguro = 0
            dblValacresc = 0
            dblValdesc = 0
            dblComissvnd = 0
            dblComissrep = 0
            dblPercicmss = 0
            intTpmov = 0
            strGrpmat = ""
            strDtatdoc = ""
            strHratdoc = ""
            dblValtotal = 0
            strDtemdoc = ""
            intStatu = 0
            intStimp = 0
            intStformimp = 0
            intSttr = 0
            dblValicmss = 0
            strProdconsig = ""
            dblCustoctb = 0
            dblCustoger = 0
            dblMargemliq = 0
            dblBaseicms = 0
            dblValicms = 0
            dblBaseicmss = 0
            dblBaseipi = 0
            dblValipi = 0
            dblValdespacess = 0
            intNatoper = 0
            strCodsittrib = ""
            strCcusto = ""
            dblValdesczona = 0
            dblValitem = 0
            dblValdescconv = 0
            intTipoconv = 0
            intBloqueio = 0
            intPrecovenda = 0
            dblPercredcred = 0
            dblValorredcred = 0
            strCstpis = ""
            dblAliquotapis = 0
            dblBasepis = 0
            dblValpis = 0
            dblBasesubpis = 0
            dblValsubpis = 0
            strCstcofins = ""
            dblAliquotacofins = 0
            dblBasecofins = 0
            dblValcofins = 0
            dblBasesubcofins = 0
            dblValsubcofins = 0
            intCodtabelapreco = 0
            dblPerccomissao = 0
            ' With Nothing here, fnToXml still writes an empty Retornowebservice element.
            xmlRetornowebservice = Nothing
            strPin = ""
            intItemrelacionado = 0
            intIdplano = 0
            strCstipi = ""
            strCstiss = ""
            dblAliquotaiss = 0
            dblBaseiss = 0
            dblValoriss = 0
            dblAliquotaii = 0
            dblValorii = 0
            dblAliquotaicmsfrete = 0
            dblValoricmsfrete = 0
            dblValoricmstotal = 0
            dblInsentivoicms = 0
            dblMva = 0
            strLeidobem = ""
            intId_trib = 0
            intId_trib = 0
            dblValorfinal = 0
        Catch ex As Exception
            ' The handler only rethrows, so a caller sees the same exception type and message as
            ' if no handler were present.
            Throw ex
        End Try

    End Sub
        
    ''' <summary>
    ''' Fills the fields only from the XML and does not run the parameterless constructor first. A
    ''' string field whose tag is absent is left Nothing instead of "". A Nothing input document
    ''' raises NullReferenceException on the first lookup, which is rethrown to the caller.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            ' The web service part is copied by building a new XDocument from elements that
            ' already belong to the input. LINQ to XML clones parented nodes on add, so this call
            ' leaves the caller's document unchanged.
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            ' A failure inside sbMontaPorXml surfaces here. The exception leaves the constructor,
            ' so the caller gets no object rather than a partly filled one.
            Throw ex
        End Try
    End Sub
        'Basicos
    Public Function fnToXml() As XDocument
        ' Writes one child element per field under a single ItemDocumento root. The element names
        ' are the contract with sbMontaPorXml. Renaming a tag on one side only makes that value
        ' read back empty or Nothing, with no error raised. A field added to the class must be
        ' written here and read there.
        Try
            ' The root is created here, so each .First below always finds it and cannot throw.
            Dim xmlDocEnviar As New XDocument(<ItemDocumento></ItemDocumento>)
            ' Each Add appends a new last child to the root. The element order in the output is
            ' therefore exactly the order of these statements, with Retornowebservice between
            ' Perccomissao and Pin. The reader matches by name, so it does not depend on this
            ' order.
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Empresa", intEmpresa))
            ' An Int32 is formatted through XmlConvert, so 42 is written as "42" and -3 as "-3",
            ' with no group separators in either culture.
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Seq", intSeq))
            ' A string field that is Nothing yields an empty element, which reads back as "".
            ' After a round trip, Nothing and "" can no longer be told apart.
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Numnf", strNumnf))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Serienf", strSerienf))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Item", intItem))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Codmat", strCodmat))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Codmat2", strCodmat2))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Dscmat", strDscmat))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Undmat", strUndmat))
            ' Double values are formatted by LINQ to XML through XmlConvert, which does not depend
            ' on culture. For example, 1234.5 is written as "1234.5" with a dot even where the
            ' culture uses a comma. fnToDbl must accept that form for the values to read back
            ' unchanged.
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valunit", dblValunit))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Custmedant", dblCustmedant))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Custmedatu", dblCustmedatu))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Qtdund", dblQtdund))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Qtdmat", dblQtdmat))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Qtdest", dblQtdest))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Clfisipi", strClfisipi))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Percipi", dblPercipi))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Percicms", dblPercicms))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Sittrib", strSittrib))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Flcmes", strFlcmes))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Seqmat", intSeqmat))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Status", strStatus))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valfrete", dblValfrete))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valseguro", dblValseguro))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valacresc", dblValacresc))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valdesc", dblValdesc))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Comissvnd", dblComissvnd))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Comissrep", dblComissrep))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Percicmss", dblPercicmss))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Tpmov", intTpmov))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Grpmat", strGrpmat))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Dtatdoc", strDtatdoc))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Hratdoc", strHratdoc))
            ' Valtotal is written as held. Nothing here ties it to Valunit or the quantities, so
            ' it is whatever value was last assigned to the field.
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valtotal", dblValtotal))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Dtemdoc", strDtemdoc))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Statu", intStatu))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Stimp", intStimp))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Stformimp", intStformimp))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Sttr", intSttr))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valicmss", dblValicmss))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Prodconsig", strProdconsig))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Custoctb", dblCustoctb))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Custoger", dblCustoger))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Margemliq", dblMargemliq))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Baseicms", dblBaseicms))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valicms", dblValicms))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Baseicmss", dblBaseicmss))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Baseipi", dblBaseipi))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valipi", dblValipi))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valdespacess", dblValdespacess))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Natoper", intNatoper))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Codsittrib", strCodsittrib))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Ccusto", strCcusto))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valdesczona", dblValdesczona))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valitem", dblValitem))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valdescconv", dblValdescconv))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Tipoconv", intTipoconv))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Bloqueio", intBloqueio))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Precovenda", intPrecovenda))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Percredcred", dblPercredcred))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valorredcred", dblValorredcred))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Cstpis", strCstpis))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Aliquotapis", dblAliquotapis))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Basepis", dblBasepis))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valpis", dblValpis))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Basesubpis", dblBasesubpis))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valsubpis", dblValsubpis))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Cstcofins", strCstcofins))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Aliquotacofins", dblAliquotacofins))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Basecofins", dblBasecofins))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valcofins", dblValcofins))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Basesubcofins", dblBasesubcofins))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valsubcofins", dblValsubcofins))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Codtabelapreco", intCodtabelapreco))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Perccomissao", dblPerccomissao))
            ' This element is always written, even when there is no web service return, so the
            ' reader never meets a document without the tag.
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Retornowebservice", ""))
            ' The test keeps Add from running against a Nothing document. After sbMontaPorXml the
            ' field is never Nothing, so this branch is taken even for an empty document, which
            ' then adds nothing. Elements taken from xmlRetornowebservice already have a parent,
            ' so Add clones them and the stored document is neither moved nor altered.
            If xmlRetornowebservice IsNot Nothing Then
            ' XDocument.Elements yields only the root element. The stored document's root, with
            ' its whole subtree, is nested inside Retornowebservice. A declaration, comments or
            ' processing instructions outside that root are not carried.
            xmlDocEnviar.Elements("ItemDocumento").Elements("Retornowebservice").First.Add(xmlRetornowebservice.Elements)
            End If
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Pin", strPin))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Itemrelacionado", intItemrelacionado))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Idplano", intIdplano))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Cstipi", strCstipi))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Cstiss", strCstiss))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Aliquotaiss", dblAliquotaiss))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Baseiss", dblBaseiss))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valoriss", dblValoriss))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Aliquotaii", dblAliquotaii))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valorii", dblValorii))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Aliquotaicmsfrete", dblAliquotaicmsfrete))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valoricmsfrete", dblValoricmsfrete))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valoricmstotal", dblValoricmstotal))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Insentivoicms", dblInsentivoicms))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Mva", dblMva))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Leidobem", strLeidobem))
            ' Every tag, including zero-valued identifiers such as this one, is written
            ' unconditionally. The output therefore always contains the full set of elements,
            ' whatever values the fields hold.
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Id_trib", intId_trib))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Id_Situacao", intId_Situacao))
            xmlDocEnviar.Elements("ItemDocumento").First.Add(New XElement("Valorfinal", dblValorfinal))

            ' Serialising only reads the fields and clones the nested document, so the instance is
            ' unchanged. Repeated calls each build a fresh, independent XDocument.
            fnToXml = xmlDocEnviar

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each field from the child of ItemDocumento that has the matching name, so element
    ''' order in the input does not matter. If the root is missing or named differently, every
    ''' lookup finds nothing and the lookups themselves raise no exception. A tag that appears twice
    ''' gives the first one's value. The tag names here must stay in step with fnToXml.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        ' An exception partway through leaves the earlier fields assigned and the later ones at
        ' their prior values. This method is private and is called only from the XDocument
        ' constructor, so such an exception also aborts construction.
        Try

            ' Each lookup starts again from the document. Elements("ItemDocumento") yields the
            ' root only when it has that name, and Elements(tag) yields its matching children. The
            ' VB Value extension then returns the first match's text, or Nothing when there is
            ' none, and that text or Nothing is what fnToDbl receives.
            intEmpresa = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Empresa").Value)
            ' For an input such as <Seq>7</Seq>, the text "7" is passed to fnToDbl and the result
            ' is stored in the Int32 field.
            intSeq = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Seq").Value)
            ' Strings are taken as stored, with no trimming. A missing tag leaves Nothing here,
            ' not "".
            strNumnf = p_xmlEntrada.Elements("ItemDocumento").Elements("Numnf").Value
            strSerienf = p_xmlEntrada.Elements("ItemDocumento").Elements("Serienf").Value
            intItem = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Item").Value)
            strCodmat = p_xmlEntrada.Elements("ItemDocumento").Elements("Codmat").Value
            strCodmat2 = p_xmlEntrada.Elements("ItemDocumento").Elements("Codmat2").Value
            strDscmat = p_xmlEntrada.Elements("ItemDocumento").Elements("Dscmat").Value
            strUndmat = p_xmlEntrada.Elements("ItemDocumento").Elements("Undmat").Value
            ' How an empty or absent numeric tag turns into a number is decided by fnToDbl alone.
            ' This method passes it "" for an empty element and Nothing for a missing one, without
            ' checking either case first.
            dblValunit = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valunit").Value)
            dblCustmedant = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Custmedant").Value)
            dblCustmedatu = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Custmedatu").Value)
            dblQtdund = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Qtdund").Value)
            dblQtdmat = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Qtdmat").Value)
            dblQtdest = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Qtdest").Value)
            strClfisipi = p_xmlEntrada.Elements("ItemDocumento").Elements("Clfisipi").Value
            dblPercipi = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Percipi").Value)
            dblPercicms = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Percicms").Value)
            strSittrib = p_xmlEntrada.Elements("ItemDocumento").Elements("Sittrib").Value
            strFlcmes = p_xmlEntrada.Elements("ItemDocumento").Elements("Flcmes").Value
            intSeqmat = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Seqmat").Value)
            strStatus = p_xmlEntrada.Elements("ItemDocumento").Elements("Status").Value
            dblValfrete = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valfrete").Value)
            dblValseguro = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valseguro").Value)
            dblValacresc = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valacresc").Value)
            dblValdesc = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valdesc").Value)
            dblComissvnd = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Comissvnd").Value)
            dblComissrep = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Comissrep").Value)
            dblPercicmss = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Percicmss").Value)
            intTpmov = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Tpmov").Value)
            strGrpmat = p_xmlEntrada.Elements("ItemDocumento").Elements("Grpmat").Value
            strDtatdoc = p_xmlEntrada.Elements("ItemDocumento").Elements("Dtatdoc").Value
            strHratdoc = p_xmlEntrada.Elements("ItemDocumento").Elements("Hratdoc").Value
            dblValtotal = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valtotal").Value)
            strDtemdoc = p_xmlEntrada.Elements("ItemDocumento").Elements("Dtemdoc").Value
            ' Status and Statu are separate tags for separate fields, one read as text and one
            ' through fnToDbl. Swapping the two names would send the status text into the numeric
            ' conversion.
            intStatu = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Statu").Value)
            intStimp = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Stimp").Value)
            intStformimp = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Stformimp").Value)
            intSttr = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Sttr").Value)
            dblValicmss = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valicmss").Value)
            strProdconsig = p_xmlEntrada.Elements("ItemDocumento").Elements("Prodconsig").Value
            dblCustoctb = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Custoctb").Value)
            dblCustoger = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Custoger").Value)
            dblMargemliq = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Margemliq").Value)
            dblBaseicms = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Baseicms").Value)
            dblValicms = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valicms").Value)
            dblBaseicmss = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Baseicmss").Value)
            dblBaseipi = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Baseipi").Value)
            dblValipi = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valipi").Value)
            dblValdespacess = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valdespacess").Value)
            intNatoper = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Natoper").Value)
            strCodsittrib = p_xmlEntrada.Elements("ItemDocumento").Elements("Codsittrib").Value
            strCcusto = p_xmlEntrada.Elements("ItemDocumento").Elements("Ccusto").Value
            dblValdesczona = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valdesczona").Value)
            dblValitem = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valitem").Value)
            dblValdescconv = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valdescconv").Value)
            intTipoconv = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Tipoconv").Value)
            intBloqueio = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Bloqueio").Value)
            intPrecovenda = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Precovenda").Value)
            dblPercredcred = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Percredcred").Value)
            dblValorredcred = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valorredcred").Value)
            strCstpis = p_xmlEntrada.Elements("ItemDocumento").Elements("Cstpis").Value
            dblAliquotapis = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Aliquotapis").Value)
            dblBasepis = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Basepis").Value)
            dblValpis = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valpis").Value)
            dblBasesubpis = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Basesubpis").Value)
            dblValsubpis = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valsubpis").Value)
            strCstcofins = p_xmlEntrada.Elements("ItemDocumento").Elements("Cstcofins").Value
            dblAliquotacofins = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Aliquotacofins").Value)
            dblBasecofins = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Basecofins").Value)
            dblValcofins = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valcofins").Value)
            dblBasesubcofins = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Basesubcofins").Value)
            dblValsubcofins = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valsubcofins").Value)
            intCodtabelapreco = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Codtabelapreco").Value)
            dblPerccomissao = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Perccomissao").Value)
            ' The Retornowebservice children become the nodes of a new document. An XDocument may
            ' hold only one root element, so the tag must hold at most one child element, or this
            ' constructor throws. Text directly inside the tag is not carried, because only
            ' Elements are taken. With no child, or no Retornowebservice tag at all, the field
            ' becomes an empty XDocument rather than Nothing, and fnToXml then writes an empty
            ' Retornowebservice tag again.
            xmlRetornowebservice = New XDocument(p_xmlEntrada.Elements("ItemDocumento").Elements("Retornowebservice").Elements)
            ' The flat tags resume after the web service part. An input whose Retornowebservice
            ' holds two child elements makes the XDocument constructor above throw, so none of the
            ' fields from Pin onward are read.
            strPin = p_xmlEntrada.Elements("ItemDocumento").Elements("Pin").Value
            intItemrelacionado = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Itemrelacionado").Value)
            intIdplano = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Idplano").Value)
            strCstipi = p_xmlEntrada.Elements("ItemDocumento").Elements("Cstipi").Value
            strCstiss = p_xmlEntrada.Elements("ItemDocumento").Elements("Cstiss").Value
            dblAliquotaiss = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Aliquotaiss").Value)
            dblBaseiss = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Baseiss").Value)
            dblValoriss = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valoriss").Value)
            dblAliquotaii = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Aliquotaii").Value)
            dblValorii = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valorii").Value)
            dblAliquotaicmsfrete = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Aliquotaicmsfrete").Value)
            dblValoricmsfrete = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valoricmsfrete").Value)
            dblValoricmstotal = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valoricmstotal").Value)
            dblInsentivoicms = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Insentivoicms").Value)
            dblMva = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Mva").Value)
            strLeidobem = p_xmlEntrada.Elements("ItemDocumento").Elements("Leidobem").Value
            ' XML names are case-sensitive, so Id_trib and Id_Situacao must be matched with
            ' exactly the letter case fnToXml writes. A tag spelled Id_situacao would not be found
            ' and would hand Nothing to fnToDbl.
            intId_trib = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Id_trib").Value)
            intId_Situacao = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Id_Situacao").Value)
            ' Valorfinal is the last tag read. Any other element under ItemDocumento with no
            ' matching line in this method is silently ignored, so extra data in the input neither
            ' fails nor is kept.
            dblValorfinal = fnToDbl(p_xmlEntrada.Elements("ItemDocumento").Elements("Valorfinal").Value)
            
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
