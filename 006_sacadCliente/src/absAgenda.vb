' Holds one agenda record as a flat set of protected fields and converts it to and from an
' XDocument whose root is an Agenda element with one child element per field. A derived class gets
' an instance either blank, through the parameterless constructor, or filled from XML through the
' other constructor, which hands the document to sbMontaPorXml. fnToXml writes the same element
' names that sbMontaPorXml reads, so its output can be passed back to rebuild the fields. Reading
' matches elements by name, so child order in incoming XML does not matter.
Imports System.xml
Imports System.xml.Serialization
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Being MustInherit, it is only created through a derived class, whose constructor runs one of the
''' two below. The fields are Protected so that derived code can read and set them directly.
''' </summary>
Public MustInherit Class absAgenda
    Protected intEmpresa As Integer
    Protected intCodcliente As Integer
    Protected strDtage As String
    Protected strHrage As String
    Protected strNomeresp As String
    Protected strAgenda As String
    Protected strDtsol As String
    Protected intTpsol As Integer
    Protected strHorasol As String
    Protected strOp_sol As String
    Protected strOp_age As String
    Protected strCodhist As String
    Protected strDeschist As String
    Protected strDtaviso As String
    Protected strHoraaviso As String
    Protected strCxapostal As String
    Protected strCodser As String
    Protected strNumcontr As String
    Protected strLogin As String
    Protected strDtinc As String
    Protected strHorainc As String
    Protected intTipo As Integer
    Protected intStatusaviso As Integer
    Protected intStatusproce As Integer
    Protected intQtdperiodos As Integer
    Protected strPeriodo As String
    Protected strDtultenvio As String
    Protected intQtdenvios As Integer
    Protected intCoddep As Integer
    Protected strDttermino As String
    ''' <summary>
    ''' Held as a Double, unlike every other numeric field here, which is Integer.
    ''' </summary>
    Protected dblId As Double
    ''' <summary>
    ''' Gives every string field "" and every numeric field 0, so calling fnToXml on a fresh
    ''' instance produces empty elements and zeros.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intCodcliente = 0
            strDtage = ""
            strHrage = ""
            strNomeresp = ""
            strAgenda = ""
            strDtsol = ""
            intTpsol = 0
            strHorasol = ""
            strOp_sol = ""
            strOp_age = ""
            strCodhist = ""
            strDeschist = ""
            strDtaviso = ""
            strHoraaviso = ""
            strCxapostal = ""
            strCodser = ""
            strNumcontr = ""
            strLogin = ""
            strDtinc = ""
            strHorainc = ""
            intTipo = 0
            intStatusaviso = 0
            intStatusproce = 0
            intQtdperiodos = 0
            strPeriodo = ""
            strDtultenvio = ""
            intQtdenvios = 0
            intCoddep = 0
            strDttermino = ""
            dblId = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Every field is taken from the document, not from the defaults of the other constructor. A
    ''' field whose element is absent gets whatever the empty lookup in sbMontaPorXml yields.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new document on each call rather than caching one. The root starts with empty text
    ''' content, and each field is appended as a child in declaration order. For example, intEmpresa
    ''' = 5 becomes &lt;Empresa&gt;5&lt;/Empresa&gt;, and a string field holding "" becomes an empty
    ''' element. Integer and Double values are turned into text by XElement's own invariant-culture
    ''' conversion.
    ''' </summary>
    Public Function fnToXml() As xDocument
        Try
            Dim xmlDOC As New XDocument(
                New xElement("Agenda", "")
            )
            With xmlDOC
                ' XDocument.Elements returns only the top-level element. This lookup, and each
                ' repeat of it below, therefore always lands on the root, even after a nested
                ' child named Agenda has been added.
                Dim xElemPai As xElement = .Elements("Agenda").First
                xElemPai.Add(New XElement("Empresa", intEmpresa))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Codcliente", intCodcliente))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Dtage", strDtage))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Hrage", strHrage))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Nomeresp", strNomeresp))
                xElemPai = .Elements("Agenda").First
                ' strAgenda is written as a child that is also named Agenda, giving the path
                ' Agenda/Agenda. sbMontaPorXml reads it back through that same nested path.
                xElemPai.Add(New XElement("Agenda", strAgenda))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Dtsol", strDtsol))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Tpsol", intTpsol))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Horasol", strHorasol))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Op_sol", strOp_sol))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Op_age", strOp_age))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Codhist", strCodhist))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Deschist", strDeschist))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Dtaviso", strDtaviso))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Horaaviso", strHoraaviso))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Cxapostal", strCxapostal))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Codser", strCodser))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Numcontr", strNumcontr))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Login", strLogin))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Dtinc", strDtinc))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Horainc", strHorainc))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Tipo", intTipo))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Statusaviso", intStatusaviso))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Statusproce", intStatusproce))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Qtdperiodos", intQtdperiodos))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Periodo", strPeriodo))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Dtultenvio", strDtultenvio))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Qtdenvios", intQtdenvios))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Coddep", intCoddep))
                xElemPai = .Elements("Agenda").First
                xElemPai.Add(New XElement("Dttermino", strDttermino))
                xElemPai = .Elements("Agenda").First
                ' dblId is the last child written, so it closes the element list that
                ' sbMontaPorXml expects.
                xElemPai.Add(New XElement("Id", dblId))

            End With
            Return xmlDOC
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Each assignment selects the Agenda root and then its child of the given name. Visual Basic's
    ''' Value extension on the resulting sequence returns the text of the first match, or Nothing
    ''' when there is no match. A missing string element therefore leaves that field Nothing rather
    ''' than "", and a duplicated child name yields only the first one's text.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Numeric fields pass their element text through fnToDbl from the imported Globais
            ' module. Its result is then converted implicitly to the Integer field on the left.
            intEmpresa = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Empresa").Value)
            intCodcliente = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Codcliente").Value)
            ' String fields take the element text as is, with no trimming or format checks on
            ' dates and times.
            strDtage = p_xmlEntrada.Elements("Agenda").Elements("Dtage").Value
            strHrage = p_xmlEntrada.Elements("Agenda").Elements("Hrage").Value
            strNomeresp = p_xmlEntrada.Elements("Agenda").Elements("Nomeresp").Value
            ' Elements("Agenda") is applied twice here. The first call picks the document root,
            ' and the second picks the nested child holding the field text, matching the layout
            ' fnToXml produces.
            strAgenda = p_xmlEntrada.Elements("Agenda").Elements("Agenda").Value
            strDtsol = p_xmlEntrada.Elements("Agenda").Elements("Dtsol").Value
            intTpsol = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Tpsol").Value)
            strHorasol = p_xmlEntrada.Elements("Agenda").Elements("Horasol").Value
            strOp_sol = p_xmlEntrada.Elements("Agenda").Elements("Op_sol").Value
            strOp_age = p_xmlEntrada.Elements("Agenda").Elements("Op_age").Value
            strCodhist = p_xmlEntrada.Elements("Agenda").Elements("Codhist").Value
            strDeschist = p_xmlEntrada.Elements("Agenda").Elements("Deschist").Value
            strDtaviso = p_xmlEntrada.Elements("Agenda").Elements("Dtaviso").Value
            strHoraaviso = p_xmlEntrada.Elements("Agenda").Elements("Horaaviso").Value
            strCxapostal = p_xmlEntrada.Elements("Agenda").Elements("Cxapostal").Value
            strCodser = p_xmlEntrada.Elements("Agenda").Elements("Codser").Value
            strNumcontr = p_xmlEntrada.Elements("Agenda").Elements("Numcontr").Value
            strLogin = p_xmlEntrada.Elements("Agenda").Elements("Login").Value
            strDtinc = p_xmlEntrada.Elements("Agenda").Elements("Dtinc").Value
            strHorainc = p_xmlEntrada.Elements("Agenda").Elements("Horainc").Value
            intTipo = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Tipo").Value)
            intStatusaviso = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Statusaviso").Value)
            intStatusproce = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Statusproce").Value)
            intQtdperiodos = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Qtdperiodos").Value)
            strPeriodo = p_xmlEntrada.Elements("Agenda").Elements("Periodo").Value
            strDtultenvio = p_xmlEntrada.Elements("Agenda").Elements("Dtultenvio").Value
            intQtdenvios = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Qtdenvios").Value)
            intCoddep = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Coddep").Value)
            strDttermino = p_xmlEntrada.Elements("Agenda").Elements("Dttermino").Value
            ' dblId keeps fnToDbl's result without converting it to Integer, unlike the numeric
            ' fields above.
            dblId = fnToDbl(p_xmlEntrada.Elements("Agenda").Elements("Id").Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
