' Defines an abstract record of duplicata data that can be turned into an XML document and built
' back from one. Each value sits in a protected field that derived classes read and write
' directly. The parameterless constructor sets every string to empty and every number to zero. The
' XDocument constructor fills each field by element name through sbMontaPorXml. fnToXml writes the
' fields back out as children of a single Duplicata root, using the same element names, so its
' output can be fed straight into the XDocument constructor to rebuild an equal set of values.
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Declared MustInherit, so only a derived class can be created; both Public constructors run only
''' when a subclass constructor chains to them.
''' </summary>
Public MustInherit Class absDuplicata

    ''' <summary>
    ''' Integer fields are read from XML through fnToDbl, so their text passes through that helper
    ''' before it is stored.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intTpdup As Integer
    Protected intTpcodigo As Integer
    Protected intCodigo As Integer
    ''' <summary>
    ''' String fields keep the element text exactly as read, with no format or length check, so
    ''' date-like and code fields are whatever text the XML held.
    ''' </summary>
    Protected strNumdup As String
    Protected strNumnf As String
    Protected strSerienf As String
    Protected intAccdoc As Integer
    Protected strDtemiss As String
    Protected strDtvencto As String
    Protected strDtprorr As String
    Protected strAceite As String
    Protected strCtacontab As String
    Protected strCodbco As String
    Protected strCodage As String
    Protected strTpcobr As String
    ''' <summary>
    ''' Double fields are written by fnToXml as text through LINQ to XML and read back through
    ''' fnToDbl.
    ''' </summary>
    Protected dblValmoradia As Double
    Protected strDtdesccond As String
    Protected dblValdesccond As Double
    Protected strDtmulta As String
    Protected dblPercmulta As Double
    Protected dblPerccm As Double
    Protected dblValabatem As Double
    Protected dblValdup As Double
    Protected dblValdesc As Double
    Protected dblValjuros As Double
    Protected dblValoutded As Double
    Protected dblValoutacr As Double
    Protected dblValmulta As Double
    Protected dblValtotal As Double
    Protected dblValparcial As Double
    Protected strPortatual As String
    Protected strDtpgto As String
    Protected strDtger As String
    Protected strHorger As String
    Protected strOutros As String
    Protected strObs As String
    Protected strSitdup As String
    Protected strCodchave As String
    Protected strDtcomp As String
    Protected dblImposto As Double
    Protected dblIss As Double
    Protected intLanatu As Integer
    Protected intCodvend As Integer
    Protected intCodrepcom As Integer


    ''' <summary>
    ''' Gives a blank record: every string field is "" rather than Nothing and every numeric field
    ''' is 0, so fnToXml on a fresh instance writes every element with an empty or "0" value.
    ''' </summary>
    Public Sub New()

        ' The body only assigns constants, so the Catch block passes on to the caller any
        ' exception raised here.
        Try
            intEmpresa = 0
            intTpdup = 0
            intTpcodigo = 0
            intCodigo = 0
            strNumdup = ""
            strNumnf = ""
            strSerienf = ""
            intAccdoc = 0
            strDtemiss = ""
            strDtvencto = ""
            strDtprorr = ""
            strAceite = ""
            strCtacontab = ""
            strCodbco = ""
            strCodage = ""
            strTpcobr = ""
            dblValmoradia = 0
            strDtdesccond = ""
            dblValdesccond = 0
            strDtmulta = ""
            dblPercmulta = 0
            dblPerccm = 0
            dblValabatem = 0
            dblValdup = 0
            dblValdesc = 0
            dblValjuros = 0
            dblValoutded = 0
            dblValoutacr = 0
            dblValmulta = 0
            dblValtotal = 0
            dblValparcial = 0
            strPortatual = ""
            strDtpgto = ""
            strDtger = ""
            strHorger = ""
            strOutros = ""
            strObs = ""
            strSitdup = ""
            strCodchave = ""
            strDtcomp = ""
            dblImposto = 0
            dblIss = 0
            intLanatu = 0
            intCodvend = 0
            intCodrepcom = 0

        Catch ex As Exception

            ' The exception is rethrown to the caller, so a failed construction never yields a
            ' half-built object.
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Does not run the parameterless constructor, so every field gets its value only from
    ''' sbMontaPorXml; a field whose element is missing does not get "" or 0 here.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)

        Try

            ' Any failure while reading, such as fnToDbl rejecting a value, is rethrown and the
            ' object is not created.
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Builds a new document on each call and reads the fields without changing them, so it can be
    ''' called any number of times. The element order follows the field declaration order, while
    ''' sbMontaPorXml looks elements up by name and does not depend on that order.
    ''' </summary>
    Public Function fnToXml() As XDocument

        Try

            ' The root is created with empty string content and then receives one child per field
            ' below, so every field is present in the output even when its value is "" or 0.
            Dim xml = New XDocument(New Object() {New XElement("Duplicata", "")})
            Dim p As XElement

            ' First cannot fail here because the root was added on the line above; it is the
            ' single Duplicata element that every later Add targets.
            Dim xmlDuplicata = xml.Elements("Duplicata").First

            ' Each block makes a fresh element, adds the field value as its text, and appends it
            ' under the root. For example, intEmpresa = 5 gives <Empresa>5</Empresa>.
            p = New XElement("Empresa")
            p.Add(intEmpresa)
            xmlDuplicata.Add(p)

            p = New XElement("Tpdup")
            p.Add(intTpdup)
            xmlDuplicata.Add(p)

            p = New XElement("Tpcodigo")
            p.Add(intTpcodigo)
            xmlDuplicata.Add(p)

            p = New XElement("Codigo")
            p.Add(intCodigo)
            xmlDuplicata.Add(p)

            p = New XElement("Numdup")
            p.Add(strNumdup)
            xmlDuplicata.Add(p)

            p = New XElement("Numnf")
            p.Add(strNumnf)
            xmlDuplicata.Add(p)

            p = New XElement("Serienf")
            p.Add(strSerienf)
            xmlDuplicata.Add(p)

            p = New XElement("Accdoc")
            p.Add(intAccdoc)
            xmlDuplicata.Add(p)

            p = New XElement("Dtemiss")
            p.Add(strDtemiss)
            xmlDuplicata.Add(p)

            p = New XElement("Dtvencto")
            p.Add(strDtvencto)
            xmlDuplicata.Add(p)

            p = New XElement("Dtprorr")
            p.Add(strDtprorr)
            xmlDuplicata.Add(p)

            p = New XElement("Aceite")
            p.Add(strAceite)
            xmlDuplicata.Add(p)

            p = New XElement("Ctacontab")
            p.Add(strCtacontab)
            xmlDuplicata.Add(p)

            p = New XElement("Codbco")
            p.Add(strCodbco)
            xmlDuplicata.Add(p)

            p = New XElement("Codage")
            p.Add(strCodage)
            xmlDuplicata.Add(p)

            p = New XElement("Tpcobr")
            p.Add(strTpcobr)
            xmlDuplicata.Add(p)

            ' LINQ to XML writes a Double in invariant form, so 12.5 becomes 12.5 with a dot
            ' whatever the current culture is; reading it back depends on how fnToDbl parses that
            ' text.
            p = New XElement("Valmoradia")
            p.Add(dblValmoradia)
            xmlDuplicata.Add(p)

            p = New XElement("Dtdesccond")
            p.Add(strDtdesccond)
            xmlDuplicata.Add(p)

            p = New XElement("Valdesccond")
            p.Add(dblValdesccond)
            xmlDuplicata.Add(p)

            p = New XElement("Dtmulta")
            p.Add(strDtmulta)
            xmlDuplicata.Add(p)

            p = New XElement("Percmulta")
            p.Add(dblPercmulta)
            xmlDuplicata.Add(p)

            p = New XElement("Perccm")
            p.Add(dblPerccm)
            xmlDuplicata.Add(p)

            p = New XElement("Valabatem")
            p.Add(dblValabatem)
            xmlDuplicata.Add(p)

            p = New XElement("Valdup")
            p.Add(dblValdup)
            xmlDuplicata.Add(p)

            p = New XElement("Valdesc")
            p.Add(dblValdesc)
            xmlDuplicata.Add(p)

            p = New XElement("Valjuros")
            p.Add(dblValjuros)
            xmlDuplicata.Add(p)

            p = New XElement("Valoutded")
            p.Add(dblValoutded)
            xmlDuplicata.Add(p)

            p = New XElement("Valoutacr")
            p.Add(dblValoutacr)
            xmlDuplicata.Add(p)

            p = New XElement("Valmulta")
            p.Add(dblValmulta)
            xmlDuplicata.Add(p)

            p = New XElement("Valtotal")
            p.Add(dblValtotal)
            xmlDuplicata.Add(p)

            p = New XElement("Valparcial")
            p.Add(dblValparcial)
            xmlDuplicata.Add(p)

            p = New XElement("Portatual")
            p.Add(strPortatual)
            xmlDuplicata.Add(p)

            p = New XElement("Dtpgto")
            p.Add(strDtpgto)
            xmlDuplicata.Add(p)

            p = New XElement("Dtger")
            p.Add(strDtger)
            xmlDuplicata.Add(p)

            p = New XElement("Horger")
            p.Add(strHorger)
            xmlDuplicata.Add(p)

            p = New XElement("Outros")
            p.Add(strOutros)
            xmlDuplicata.Add(p)

            p = New XElement("Obs")
            p.Add(strObs)
            xmlDuplicata.Add(p)

            p = New XElement("Sitdup")
            p.Add(strSitdup)
            xmlDuplicata.Add(p)

            p = New XElement("Codchave")
            p.Add(strCodchave)
            xmlDuplicata.Add(p)

            p = New XElement("Dtcomp")
            p.Add(strDtcomp)
            xmlDuplicata.Add(p)

            p = New XElement("Imposto")
            p.Add(dblImposto)
            xmlDuplicata.Add(p)

            p = New XElement("Iss")
            p.Add(dblIss)
            xmlDuplicata.Add(p)

            p = New XElement("Lanatu")
            p.Add(intLanatu)
            xmlDuplicata.Add(p)

            p = New XElement("Codvend")
            p.Add(intCodvend)
            xmlDuplicata.Add(p)

            p = New XElement("Codrepcom")
            p.Add(intCodrepcom)
            xmlDuplicata.Add(p)

            ' The document returned has exactly one root, Duplicata, holding one child for each
            ' field and nothing else, which is the shape sbMontaPorXml expects.
            Return xml
        Catch oExec As Exception
            Throw oExec
        End Try
    End Function

    ''' <summary>
    ''' Looks up each field as root Duplicata then child by name. If the root has any other name,
    ''' every lookup finds nothing, string fields become Nothing, and numeric fields get whatever
    ''' fnToDbl returns for Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            ' The VB Value property on a sequence returns the text of the first matching element
            ' or Nothing when there is none, so duplicate Empresa elements are ignored after the
            ' first. The fnToDbl result is stored in an Integer field, so any change from its
            ' return type happens on assignment.
            intEmpresa = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Empresa").Value)
            intTpdup = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Tpdup").Value)
            intTpcodigo = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Tpcodigo").Value)
            intCodigo = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Codigo").Value)
            ' A missing Numdup element leaves strNumdup as Nothing rather than "", unlike the
            ' parameterless constructor; callers comparing with "" must allow for both.
            strNumdup = p_xmlEntrada.Elements("Duplicata").Elements("Numdup").Value
            strNumnf = p_xmlEntrada.Elements("Duplicata").Elements("Numnf").Value
            strSerienf = p_xmlEntrada.Elements("Duplicata").Elements("Serienf").Value
            intAccdoc = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Accdoc").Value)
            strDtemiss = p_xmlEntrada.Elements("Duplicata").Elements("Dtemiss").Value
            strDtvencto = p_xmlEntrada.Elements("Duplicata").Elements("Dtvencto").Value
            strDtprorr = p_xmlEntrada.Elements("Duplicata").Elements("Dtprorr").Value
            strAceite = p_xmlEntrada.Elements("Duplicata").Elements("Aceite").Value
            strCtacontab = p_xmlEntrada.Elements("Duplicata").Elements("Ctacontab").Value
            strCodbco = p_xmlEntrada.Elements("Duplicata").Elements("Codbco").Value
            strCodage = p_xmlEntrada.Elements("Duplicata").Elements("Codage").Value
            strTpcobr = p_xmlEntrada.Elements("Duplicata").Elements("Tpcobr").Value
            ' Double fields pass the element text to fnToDbl unchanged, so an empty
            ' <Valmoradia></Valmoradia> sends an empty string and a missing element sends Nothing.
            dblValmoradia = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valmoradia").Value)
            strDtdesccond = p_xmlEntrada.Elements("Duplicata").Elements("Dtdesccond").Value
            dblValdesccond = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valdesccond").Value)
            strDtmulta = p_xmlEntrada.Elements("Duplicata").Elements("Dtmulta").Value
            dblPercmulta = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Percmulta").Value)
            dblPerccm = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Perccm").Value)
            dblValabatem = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valabatem").Value)
            dblValdup = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valdup").Value)
            dblValdesc = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valdesc").Value)
            dblValjuros = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valjuros").Value)
            dblValoutded = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valoutded").Value)
            dblValoutacr = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valoutacr").Value)
            dblValmulta = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valmulta").Value)
            dblValtotal = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valtotal").Value)
            dblValparcial = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Valparcial").Value)
            ' String fields from here to Dtcomp take the raw element text, including any
            ' surrounding whitespace in the XML.
            strPortatual = p_xmlEntrada.Elements("Duplicata").Elements("Portatual").Value
            strDtpgto = p_xmlEntrada.Elements("Duplicata").Elements("Dtpgto").Value
            strDtger = p_xmlEntrada.Elements("Duplicata").Elements("Dtger").Value
            strHorger = p_xmlEntrada.Elements("Duplicata").Elements("Horger").Value
            strOutros = p_xmlEntrada.Elements("Duplicata").Elements("Outros").Value
            strObs = p_xmlEntrada.Elements("Duplicata").Elements("Obs").Value
            strSitdup = p_xmlEntrada.Elements("Duplicata").Elements("Sitdup").Value
            strCodchave = p_xmlEntrada.Elements("Duplicata").Elements("Codchave").Value
            strDtcomp = p_xmlEntrada.Elements("Duplicata").Elements("Dtcomp").Value
            dblImposto = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Imposto").Value)
            dblIss = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Iss").Value)
            ' The last three Integer fields follow the same path as Empresa: first matching
            ' element, text through fnToDbl, then stored in the Integer field.
            intLanatu = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Lanatu").Value)
            intCodvend = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Codvend").Value)
            intCodrepcom = fnToDbl(p_xmlEntrada.Elements("Duplicata").Elements("Codrepcom").Value)

        Catch ex As Exception

            ' Rethrown to the XDocument constructor, which rethrows it again, so a bad input
            ' document surfaces to whoever created the derived object.
            Throw ex

        End Try

    End Sub

End Class
