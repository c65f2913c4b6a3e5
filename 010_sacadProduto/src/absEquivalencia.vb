' Holds one equivalence record as a flat set of protected fields and converts it to and from an
' XML document whose root element is Equivalencia. The parameterless constructor sets every field
' to zero or an empty string. The XDocument constructor hands the document to sbMontaPorXml, which
' assigns each field from the child element of the same name. fnToXml writes the fields back out
' as children in the same order, so one round trip through fnToXml and the XDocument constructor
' carries every field.
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Declared MustInherit, so only derived classes can be created, and they use the Protected fields
''' directly. PercValAtacado is the only public accessor declared here.
''' </summary>
Public MustInherit Class absEquivalencia

    ''' <summary>
    ''' Each field below has exactly one child element written in fnToXml and one assignment in
    ''' sbMontaPorXml. A field added here needs a line in both places, or it is silently dropped
    ''' when the record passes through XML.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected strCodequiv As String
    Protected intTipo As Integer
    Protected strCoditem As String
    Protected strUnditem As String
    Protected dblQtdund As Double
    Protected dblValor As Double
    Protected dblPervalor As Double
    Protected intNivel As Integer
    Protected strDtiprom As String
    Protected strDtfprom As String
    Protected dblPrcprom As Double
    Protected intSttr As Integer
    Protected strDscitem As String
    Protected strGrpitem As String
    Protected strGrpitem2 As String
    Protected strGrpitem3 As String
    Protected strGrpitem4 As String
    Protected intUltcforn As Integer
    Protected strRazfornec As String
    Protected strCodref As String
    Protected strDispon As String
    Protected dblIpi As Double
    Protected strClasfiscal As String
    Protected strSittrib As String
    Protected dblPercisen As Double
    Protected intCodicmss As Integer
    Protected dblPercomis As Double
    Protected dblPerdesc As Double
    Protected strFoto As String
    Protected strMensagem As String
    Protected intTemautld As Integer
    Protected dblPesoliquido As Double
    Protected dblPesobruto As Double
    Protected intCodreticms As Integer
    Protected strUndpeso As String
    Protected dblFatorconvger As Double
    Protected strUndger As String
    Protected strUnidcompra As String
    Protected dblValreduzido As Double
    Protected strChavereg As String
    Protected dblQtdmat As Double
    Protected dblValAumentado As Double
    Protected intItemProducao As Integer
    Protected dblValAtacado As Double
    Protected intQtdAtacado As Integer
    Protected dblPercValAtacado As Double


    ''' <summary>
    ''' Exposes dblPercValAtacado without checks, so any Double, including negative values, is
    ''' stored and later serialized as the PercValAtacado element.
    ''' </summary>
    Public Property PercValAtacado As Double
        Get
            Return dblPercValAtacado
        End Get
        Set(ByVal value As Double)
            dblPercValAtacado = value
        End Set
    End Property

    ''' <summary>
    ''' Gives a known starting state to records that are filled field by field by derived classes
    ''' rather than from XML.
    ''' </summary>
    Public Sub New()

        Try

            intEmpresa = 0
            strCodequiv = ""
            intTipo = 0
            strCoditem = ""
            strUnditem = ""
            dblQtdund = 0
            dblValor = 0
            dblPervalor = 0
            intNivel = 0
            strDtiprom = ""
            strDtfprom = ""
            dblPrcprom = 0
            intSttr = 0
            strDscitem = ""
            strGrpitem = ""
            strGrpitem2 = ""
            strGrpitem3 = ""
            strGrpitem4 = ""
            intUltcforn = 0
            strRazfornec = ""
            strCodref = ""
            ' strDispon is the only string field that starts as "0" rather than "", so a fresh
            ' record serializes Dispon as 0.
            strDispon = "0"
            dblIpi = 0
            strClasfiscal = ""
            strSittrib = ""
            dblPercisen = 0
            intCodicmss = 0
            dblPercomis = 0
            dblPerdesc = 0
            strFoto = ""
            strMensagem = ""
            intTemautld = 0
            dblPesoliquido = 0
            dblPesobruto = 0
            intCodreticms = 0
            strUndpeso = ""
            dblFatorconvger = 0
            strUndger = ""
            strUnidcompra = ""
            dblValreduzido = 0
            strChavereg = ""
            dblQtdmat = 0
            dblValAumentado = 0
            intItemProducao = 0
            dblValAtacado = 0
            intQtdAtacado = 0
            dblPercValAtacado = 0

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Does not run the default initialisation first. Every field therefore takes whatever
    ''' sbMontaPorXml assigns from the document, including Nothing for string fields whose element
    ''' is absent.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The child element names written here must match those read in sbMontaPorXml, or the values
    ''' are lost on a round trip. intItemProducao is written and read as the ItemProducao element.
    ''' </summary>
    Public Function fnToXml() As XDocument

        Try

            ' The empty-string content produces an empty root, so the children added below are its
            ' only content.
            Dim xmlSaida As New XDocument(New XElement("Equivalencia", ""))

            ' Elements("Equivalencia").First always resolves to the root created above. Each Add
            ' appends to the end, so the order of these lines is the order of the child elements
            ' in the output.
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Empresa", intEmpresa))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Codequiv", strCodequiv))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Tipo", intTipo))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Coditem", strCoditem))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Unditem", strUnditem))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Qtdund", dblQtdund))
            ' Numeric fields are passed as values rather than text, so LINQ to XML formats them
            ' itself. A Double of 12.5 becomes the text 12.5, and an Integer of 3 becomes 3.
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Valor", dblValor))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Pervalor", dblPervalor))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Nivel", intNivel))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Dtiprom", strDtiprom))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Dtfprom", strDtfprom))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Prcprom", dblPrcprom))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Sttr", intSttr))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Dscitem", strDscitem))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Grpitem", strGrpitem))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Grpitem2", strGrpitem2))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Grpitem3", strGrpitem3))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Grpitem4", strGrpitem4))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Ultcforn", intUltcforn))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Razfornec", strRazfornec))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Codref", strCodref))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Dispon", strDispon))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Ipi", dblIpi))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Clasfiscal", strClasfiscal))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Sittrib", strSittrib))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Percisen", dblPercisen))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Codicmss", intCodicmss))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Percomis", dblPercomis))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Perdesc", dblPerdesc))
            ' A string field that holds Nothing, as it can after sbMontaPorXml reads a document
            ' missing that element, is written as an empty element. Reading that output back gives
            ' "" rather than Nothing.
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Foto", strFoto))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Mensagem", strMensagem))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Temautld", intTemautld))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Pesoliquido", dblPesoliquido))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Pesobruto", dblPesobruto))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Codreticms", intCodreticms))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Undpeso", strUndpeso))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Fatorconvger", dblFatorconvger))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Undger", strUndger))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Unidcompra", strUnidcompra))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Valreduzido", dblValreduzido))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Chavereg", strChavereg))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("Qtdmat", dblQtdmat))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("ValAumentado", dblValAumentado))
            ' ItemProducao follows ValAumentado, ahead of the three wholesale values.
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("ItemProducao", intItemProducao))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("ValAtacado", dblValAtacado))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("QtdAtacado", intQtdAtacado))
            xmlSaida.Elements("Equivalencia").First.Add(New XElement("PercValAtacado", dblPercValAtacado))

            Return xmlSaida

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Looks up each child under a root named Equivalencia. If the root has another name, no child
    ''' is found, every string field gets Nothing, and each numeric field gets whatever fnToDbl
    ''' returns for Nothing. Any exception stops the assignments at that line, and the constructor
    ''' rethrows it.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            ' Integer fields take the result of fnToDbl through the language's implicit narrowing.
            ' If that result has a fraction, it is rounded to the nearest whole number, with
            ' halves going to the even neighbour: 2.5 gives 2 and 3.5 gives 4.
            intEmpresa = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Empresa>.Value)
            ' String fields are assigned the raw element text with no conversion. For an element
            ' that is missing, the Value axis yields Nothing rather than "".
            strCodequiv = p_xmlEntrada.Elements("Equivalencia").<Codequiv>.Value
            intTipo = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Tipo>.Value)
            strCoditem = p_xmlEntrada.Elements("Equivalencia").<Coditem>.Value
            strUnditem = p_xmlEntrada.Elements("Equivalencia").<Unditem>.Value
            dblQtdund = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Qtdund>.Value)
            dblValor = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Valor>.Value)
            dblPervalor = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Pervalor>.Value)
            intNivel = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Nivel>.Value)
            strDtiprom = p_xmlEntrada.Elements("Equivalencia").<Dtiprom>.Value
            strDtfprom = p_xmlEntrada.Elements("Equivalencia").<Dtfprom>.Value
            dblPrcprom = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Prcprom>.Value)
            intSttr = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Sttr>.Value)
            strDscitem = p_xmlEntrada.Elements("Equivalencia").<Dscitem>.Value
            strGrpitem = p_xmlEntrada.Elements("Equivalencia").<Grpitem>.Value
            strGrpitem2 = p_xmlEntrada.Elements("Equivalencia").<Grpitem2>.Value
            strGrpitem3 = p_xmlEntrada.Elements("Equivalencia").<Grpitem3>.Value
            strGrpitem4 = p_xmlEntrada.Elements("Equivalencia").<Grpitem4>.Value
            intUltcforn = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Ultcforn>.Value)
            strRazfornec = p_xmlEntrada.Elements("Equivalencia").<Razfornec>.Value
            strCodref = p_xmlEntrada.Elements("Equivalencia").<Codref>.Value
            ' An absent Dispon element leaves strDispon as Nothing, not the "0" the default
            ' constructor would give.
            strDispon = p_xmlEntrada.Elements("Equivalencia").<Dispon>.Value
            dblIpi = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Ipi>.Value)
            strClasfiscal = p_xmlEntrada.Elements("Equivalencia").<Clasfiscal>.Value
            strSittrib = p_xmlEntrada.Elements("Equivalencia").<Sittrib>.Value
            dblPercisen = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Percisen>.Value)
            intCodicmss = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Codicmss>.Value)
            dblPercomis = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Percomis>.Value)
            dblPerdesc = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Perdesc>.Value)
            strFoto = p_xmlEntrada.Elements("Equivalencia").<Foto>.Value
            strMensagem = p_xmlEntrada.Elements("Equivalencia").<Mensagem>.Value
            intTemautld = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Temautld>.Value)
            dblPesoliquido = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Pesoliquido>.Value)
            dblPesobruto = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Pesobruto>.Value)
            intCodreticms = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Codreticms>.Value)
            strUndpeso = p_xmlEntrada.Elements("Equivalencia").<Undpeso>.Value
            dblFatorconvger = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Fatorconvger>.Value)
            strUndger = p_xmlEntrada.Elements("Equivalencia").<Undger>.Value
            strUnidcompra = p_xmlEntrada.Elements("Equivalencia").<Unidcompra>.Value
            dblValreduzido = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Valreduzido>.Value)
            strChavereg = p_xmlEntrada.Elements("Equivalencia").<Chavereg>.Value
            dblQtdmat = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<Qtdmat>.Value)
            dblValAumentado = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<ValAumentado>.Value)
            ' ItemProducao is narrowed to Integer in the same way as the other Integer fields.
            intItemProducao = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<ItemProducao>.Value)
            dblValAtacado = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<ValAtacado>.Value)
            ' This is the only numeric field that does not go through fnToDbl. The element text
            ' goes straight through the language's String-to-Integer conversion, so text such as
            ' "abc" or a fractional string formatted for another culture raises a cast exception
            ' here. That exception aborts the rest of the load, including PercValAtacado on the
            ' next line.
            intQtdAtacado = p_xmlEntrada.Elements("Equivalencia").<QtdAtacado>.Value
            ' The last value read, matching the last element written by fnToXml.
            dblPercValAtacado = fnToDbl(p_xmlEntrada.Elements("Equivalencia").<PercValAtacado>.Value)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


End Class
