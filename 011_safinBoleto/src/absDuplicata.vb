''' <summary>
''' Holds the data of one duplicata in protected fields and converts it to and from an XML document
''' whose root element is Duplicata, with one child element per field. The parameterless constructor
''' gives every field zero, empty text or False. The XML constructor and sbMontaPorXml fill the
''' fields from such a document, and fnToXml writes them back in a fixed order, so a document made
''' by fnToXml can be read again by sbMontaPorXml. strBanco, strCodConta and strAgencia are neither
''' written nor read by the XML methods, so they keep whatever a constructor or derived class gives
''' them.
''' </summary>
Public MustInherit Class absDuplicata
    Protected intNumeroDocumento As Integer
    Protected intCodigoTipoDuplicata As Integer
    Protected intCodigoDoCliente As Integer
    Protected strCodigoDebarras As String
    Protected strNossoNumero As String
    Protected strLinhaDigitavel As String
    ''' <summary>
    ''' Amounts are kept as Double; fnToXml writes them as text with a point as decimal separator,
    ''' and sbMontaPorXml reads them back through fnToDbl.
    ''' </summary>
    Protected dblDescontoCondcional As Double
    Protected dblDesconto As Double
    Protected dblAbatimento As Double
    Protected dblOutrasDeducoes As Double
    Protected dblMulta As Double
    Protected dblJuros As Double
    Protected dblMoraDia As Double
    Protected dblValorParcial As Double
    Protected dblOutrosAcrecimos As Double
    Protected blnSelecao As Boolean
    Protected strNumeroDuplicata As String
    Protected strRazSocialCliente As String
    Protected strDescTipoDuplicata As String
    ''' <summary>
    ''' The values and dates below are kept as text exactly as read from the XML, with no parsing or
    ''' validation in this class.
    ''' </summary>
    Protected strValorDaDuplicata As String
    Protected strValorLiquido As String
    Protected strDataEmissao As String
    Protected strDataVencimento As String
    ''' <summary>
    ''' These three fields have no XML element, so they live only inside the object and are not
    ''' carried from fnToXml to sbMontaPorXml.
    ''' </summary>
    Protected strBanco As String
    Protected strCodConta As String
    Protected strAgencia As String

    ''' <summary>
    ''' Gives every field a defined value, including the three bank fields. Constructors of derived
    ''' classes that don't call a base constructor explicitly run this one first, so their fields
    ''' start from these defaults.
    ''' </summary>
    Public Sub New()
        Try
            intNumeroDocumento = 0
            intCodigoTipoDuplicata = 0
            intCodigoDoCliente = 0
            strCodigoDebarras = ""
            strNossoNumero = ""
            strLinhaDigitavel = ""
            dblDescontoCondcional = 0
            dblDesconto = 0
            dblAbatimento = 0
            dblOutrasDeducoes = 0
            dblMulta = 0
            dblJuros = 0
            dblMoraDia = 0
            dblValorParcial = 0
            dblOutrosAcrecimos = 0
            blnSelecao = False
            strNumeroDuplicata = ""
            strRazSocialCliente = ""
            strDescTipoDuplicata = ""
            strValorDaDuplicata = ""
            strValorLiquido = ""
            strDataEmissao = ""
            strDataVencimento = ""
            strBanco = ""
            strCodConta = ""
            strAgencia = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Does not run the parameterless constructor. Any string field whose element is missing from
    ''' the input stays Nothing, and so do strBanco, strCodConta and strAgencia.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call. Each Add appends to the single Duplicata root, so the
    ''' order of these lines is the order of the child elements. Every string field must be
    ''' non-Nothing here, because Trim is called on each one.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim g_objXmlDoc As New XDocument(New Object() {New XElement(XName.Get("Duplicata"), "")})
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("NumeroDocumento"), intNumeroDocumento))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("CodigoTipoDuplicata"), intCodigoTipoDuplicata))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("CodigoDoCliente"), intCodigoDoCliente))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("CodigoDebarras"), strCodigoDebarras.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("NossoNumero"), strNossoNumero.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("LinhaDigitavel"), strLinhaDigitavel.Trim))
            ' Double.ToString follows the current culture, so under a culture with a decimal comma
            ' the value 12.5 prints as "12,5". The Replace turns it into "12.5", so the text does
            ' not depend on the machine's culture.
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("DescontoCondcional"), dblDescontoCondcional.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("Desconto"), dblDesconto.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("Abatimento"), dblAbatimento.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("OutrasDeducoes"), dblOutrasDeducoes.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("Multa"), dblMulta.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("Juros"), dblJuros.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("MoraDia"), dblMoraDia.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("ValorParcial"), dblValorParcial.ToString.Replace(",", ".")))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("OutrosAcrecimos"), dblOutrosAcrecimos.ToString.Replace(",", ".")))
            ' Written as TRUE or FALSE, the upper-case form that sbMontaPorXml compares against.
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("Selecao"), blnSelecao.ToString.Trim.ToUpper))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("NumeroDuplicata"), strNumeroDuplicata.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("RazSocialCliente"), strRazSocialCliente.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("DescTipoDuplicata"), strDescTipoDuplicata.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("ValorDaDuplicata"), strValorDaDuplicata.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("ValorLiquido"), strValorLiquido.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("DataEmissao"), strDataEmissao.Trim))
            g_objXmlDoc.Elements(XName.Get("Duplicata")).First.Add(New XElement(XName.Get("DataVencimento"), strDataVencimento.Trim))

            Return g_objXmlDoc
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each field is read from the first child of the Duplicata root with the matching name. VB's
    ''' Value gives Nothing for a missing element, and the string fields then hold that Nothing as
    ''' is. The method is Protected so derived constructors can fill an object that is already
    ''' built.
    ''' </summary>
    Protected Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' The converted value is narrowed to Integer on assignment.
            intNumeroDocumento = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<NumeroDocumento>.Value)
            intCodigoTipoDuplicata = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<CodigoTipoDuplicata>.Value)
            intCodigoDoCliente = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<CodigoDoCliente>.Value)
            strCodigoDebarras = p_xmlEntrada.<Duplicata>.<CodigoDebarras>.Value
            strNossoNumero = p_xmlEntrada.<Duplicata>.<NossoNumero>.Value
            strLinhaDigitavel = p_xmlEntrada.<Duplicata>.<LinhaDigitavel>.Value
            dblDescontoCondcional = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<DescontoCondcional>.Value)
            dblDesconto = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<Desconto>.Value)
            dblAbatimento = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<Abatimento>.Value)
            dblOutrasDeducoes = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<OutrasDeducoes>.Value)
            dblMulta = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<Multa>.Value)
            dblJuros = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<Juros>.Value)
            dblMoraDia = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<MoraDia>.Value)
            dblValorParcial = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<ValorParcial>.Value)
            dblOutrosAcrecimos = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Duplicata>.<OutrosAcrecimos>.Value)
            ' The Selecao element must be present, since Trim is called on its value. After
            ' trimming and upper-casing, only TRUE in any letter case gives True: " true " is
            ' True, while "1" or "yes" is False.
            blnSelecao = (IIf(p_xmlEntrada.<Duplicata>.<Selecao>.Value.Trim.ToUpper = "TRUE", True, False))
            strNumeroDuplicata = p_xmlEntrada.<Duplicata>.<NumeroDuplicata>.Value
            strRazSocialCliente = p_xmlEntrada.<Duplicata>.<RazSocialCliente>.Value
            strDescTipoDuplicata = p_xmlEntrada.<Duplicata>.<DescTipoDuplicata>.Value
            ' Kept as the raw, untrimmed text; fnToXml trims it on the way out.
            strValorDaDuplicata = p_xmlEntrada.<Duplicata>.<ValorDaDuplicata>.Value
            strValorLiquido = p_xmlEntrada.<Duplicata>.<ValorLiquido>.Value
            strDataEmissao = p_xmlEntrada.<Duplicata>.<DataEmissao>.Value
            strDataVencimento = p_xmlEntrada.<Duplicata>.<DataVencimento>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
