' Holds one bank account's configuration as protected fields for concrete subclasses, and converts
' it to and from an XML document whose root element is "banco" with one child element per field.
' An instance is built either empty through the parameterless constructor or from XML, where the
' XDocument constructor hands off to sbMontaPorXml. fnToXml writes the same element names that
' sbMontaPorXml reads, so its output can be passed back into the XDocument constructor to rebuild
' an object with the same field values. Subclasses share these fields directly rather than through
' properties.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais

Public MustInherit Class absbanco
    ''' <summary>
    ''' Every field below is serialized by fnToXml and restored by sbMontaPorXml. A new field must
    ''' be added to both methods, and to the parameterless constructor, or it will not survive the
    ''' XML conversion.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected strCodbco As String
    Protected strCodage As String
    Protected strCodcta As String
    Protected strTpcta As String
    Protected strNombco As String
    Protected strNomage As String
    Protected strPraca As String
    Protected strIdcobr As String
    Protected strCtacontab As String
    Protected strCodchave As String
    Protected strConfchq As String
    Protected strConfcopia As String
    Protected strNossonum As String
    Protected strContrato As String
    Protected strServico As String
    Protected strEspecie As String
    Protected strInstrucao As String
    Protected dblIoc As Double
    Protected strMensagem As String
    Protected strPrazoprot As String
    Protected strMoeda As String
    Protected strDigbco As String
    Protected strDigage As String
    Protected strDigcta As String
    Protected strInstrucao01 As String
    Protected strInstrucao02 As String
    Protected strInstrucao03 As String
    Protected strInstrucao04 As String
    Protected dblMulta As Double
    Protected dblMora As Double
    Protected intTipoDeMora As Integer
    Protected strCarteira As String
    Protected strCodigoUsuarioRemessa As String
    Protected intTipoRemessa As Integer
    Protected strLote As String
    ''' <summary>
    ''' Gives every field a known starting value so fnToXml never writes a Nothing string. Tpcta,
    ''' Idcobr, Confchq and Confcopia start as the text "0", not as an empty string, so code reading
    ''' them as numbers still gets a value.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            strCodbco = ""
            strCodage = ""
            strCodcta = ""
            strTpcta = "0"
            strNombco = ""
            strNomage = ""
            strPraca = ""
            strIdcobr = "0"
            strCtacontab = ""
            strCodchave = ""
            strConfchq = "0"
            strConfcopia = "0"
            strNossonum = ""
            strContrato = ""
            strServico = ""
            strEspecie = ""
            strInstrucao = ""
            dblIoc = 0
            strMensagem = ""
            strPrazoprot = ""
            strMoeda = ""
            strDigbco = ""
            strDigage = ""
            strDigcta = ""
            strInstrucao01 = ""
            strInstrucao02 = ""
            strInstrucao03 = ""
            strInstrucao04 = ""
            dblMora = 0
            dblMora = 0
            intTipoDeMora = 0
            strCarteira = ""
            strCodigoUsuarioRemessa = ""
            intTipoRemessa = 0
            strLote = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the object entirely from the XML. Fields whose elements are absent are not left at
    ''' the parameterless constructor's defaults; they are set from whatever sbMontaPorXml reads for
    ''' them.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Builds a new document each call, adding the child elements in a fixed order under the single
    ''' root. The order has no effect on reading, because sbMontaPorXml looks each element up by
    ''' name.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' The root is created with an empty string as content, and the child elements are then
            ' appended after it. Each later line finds the root again through
            ' Elements("banco").First(), which works because the document has only this one
            ' element at the top level.
            Dim xmlSaida = New XDocument(
               New XElement("banco",
                            "")
                         )
            xmlSaida.Elements("banco").First().Add(New XElement("Empresa", intEmpresa))
            xmlSaida.Elements("banco").First().Add(New XElement("Codbco", strCodbco))
            xmlSaida.Elements("banco").First().Add(New XElement("Codage", strCodage))
            xmlSaida.Elements("banco").First().Add(New XElement("Codcta", strCodcta))
            xmlSaida.Elements("banco").First().Add(New XElement("Tpcta", strTpcta))
            xmlSaida.Elements("banco").First().Add(New XElement("Nombco", strNombco))
            xmlSaida.Elements("banco").First().Add(New XElement("Nomage", strNomage))
            xmlSaida.Elements("banco").First().Add(New XElement("Praca", strPraca))
            xmlSaida.Elements("banco").First().Add(New XElement("Idcobr", strIdcobr))
            xmlSaida.Elements("banco").First().Add(New XElement("Ctacontab", strCtacontab))
            xmlSaida.Elements("banco").First().Add(New XElement("Codchave", strCodchave))
            xmlSaida.Elements("banco").First().Add(New XElement("Confchq", strConfchq))
            xmlSaida.Elements("banco").First().Add(New XElement("Confcopia", strConfcopia))
            xmlSaida.Elements("banco").First().Add(New XElement("Nossonum", strNossonum))
            xmlSaida.Elements("banco").First().Add(New XElement("Contrato", strContrato))
            xmlSaida.Elements("banco").First().Add(New XElement("Servico", strServico))
            xmlSaida.Elements("banco").First().Add(New XElement("Especie", strEspecie))
            xmlSaida.Elements("banco").First().Add(New XElement("Instrucao", strInstrucao))
            ' Double and Integer fields are passed as objects, so LINQ to XML formats them with
            ' XmlConvert in invariant form. For example, 2.5 is written as "2.5", not with a
            ' culture decimal comma.
            xmlSaida.Elements("banco").First().Add(New XElement("Ioc", dblIoc))
            xmlSaida.Elements("banco").First().Add(New XElement("Mensagem", strMensagem))
            xmlSaida.Elements("banco").First().Add(New XElement("Prazoprot", strPrazoprot))
            xmlSaida.Elements("banco").First().Add(New XElement("Moeda", strMoeda))
            xmlSaida.Elements("banco").First().Add(New XElement("Digbco", strDigbco))
            xmlSaida.Elements("banco").First().Add(New XElement("Digage", strDigage))
            xmlSaida.Elements("banco").First().Add(New XElement("Digcta", strDigcta))
            xmlSaida.Elements("banco").First().Add(New XElement("Instrucao01", strInstrucao01))
            xmlSaida.Elements("banco").First().Add(New XElement("Instrucao02", strInstrucao02))
            xmlSaida.Elements("banco").First().Add(New XElement("Instrucao03", strInstrucao03))
            xmlSaida.Elements("banco").First().Add(New XElement("Instrucao04", strInstrucao04))
            xmlSaida.Elements("banco").First().Add(New XElement("Multa", dblMulta))
            xmlSaida.Elements("banco").First().Add(New XElement("Mora", dblMora))
            xmlSaida.Elements("banco").First().Add(New XElement("TipoDeMora", intTipoDeMora))
            xmlSaida.Elements("banco").First().Add(New XElement("Carteira", strCarteira))
            xmlSaida.Elements("banco").First().Add(New XElement("CodigoUsuarioRemessa", strCodigoUsuarioRemessa))
            xmlSaida.Elements("banco").First().Add(New XElement("TipoRemessa", intTipoRemessa))
            xmlSaida.Elements("banco").First().Add(New XElement("Lote", strLote))
            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads each field through the VB XML axis: Elements("banco").Elements(name).Value returns the
    ''' text of the first matching child, or Nothing when there is none. If the root is not named
    ''' "banco", every lookup finds nothing. If a name appears twice, only the first occurrence is
    ''' used.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Parsed through the global fnToDbl helper and then stored in an Integer field, so the
            ' numeric result is converted implicitly to Integer.
            intEmpresa = fnToDbl(p_xmlEntrada.Elements("banco").Elements("Empresa").Value)
            ' A missing element leaves the string field as Nothing rather than an empty string.
            ' Later code that calls string methods on these fields must allow for that.
            strCodbco = p_xmlEntrada.Elements("banco").Elements("Codbco").Value
            strCodage = p_xmlEntrada.Elements("banco").Elements("Codage").Value
            strCodcta = p_xmlEntrada.Elements("banco").Elements("Codcta").Value
            strTpcta = p_xmlEntrada.Elements("banco").Elements("Tpcta").Value
            strNombco = p_xmlEntrada.Elements("banco").Elements("Nombco").Value
            strNomage = p_xmlEntrada.Elements("banco").Elements("Nomage").Value
            strPraca = p_xmlEntrada.Elements("banco").Elements("Praca").Value
            strIdcobr = p_xmlEntrada.Elements("banco").Elements("Idcobr").Value
            strCtacontab = p_xmlEntrada.Elements("banco").Elements("Ctacontab").Value
            strCodchave = p_xmlEntrada.Elements("banco").Elements("Codchave").Value
            strConfchq = p_xmlEntrada.Elements("banco").Elements("Confchq").Value
            strConfcopia = p_xmlEntrada.Elements("banco").Elements("Confcopia").Value
            strNossonum = p_xmlEntrada.Elements("banco").Elements("Nossonum").Value
            strContrato = p_xmlEntrada.Elements("banco").Elements("Contrato").Value
            strServico = p_xmlEntrada.Elements("banco").Elements("Servico").Value
            strEspecie = p_xmlEntrada.Elements("banco").Elements("Especie").Value
            strInstrucao = p_xmlEntrada.Elements("banco").Elements("Instrucao").Value
            ' Ioc, Multa and Mora are parsed with fnToDbl, unlike TipoDeMora and TipoRemessa,
            ' which rely on implicit conversion from text.
            dblIoc = fnToDbl(p_xmlEntrada.Elements("banco").Elements("Ioc").Value)
            strMensagem = p_xmlEntrada.Elements("banco").Elements("Mensagem").Value
            strPrazoprot = p_xmlEntrada.Elements("banco").Elements("Prazoprot").Value
            strMoeda = p_xmlEntrada.Elements("banco").Elements("Moeda").Value
            strDigbco = p_xmlEntrada.Elements("banco").Elements("Digbco").Value
            strDigage = p_xmlEntrada.Elements("banco").Elements("Digage").Value
            strDigcta = p_xmlEntrada.Elements("banco").Elements("Digcta").Value
            strInstrucao01 = p_xmlEntrada.Elements("banco").Elements("Instrucao01").Value
            strInstrucao02 = p_xmlEntrada.Elements("banco").Elements("Instrucao02").Value
            strInstrucao03 = p_xmlEntrada.Elements("banco").Elements("Instrucao03").Value
            strInstrucao04 = p_xmlEntrada.Elements("banco").Elements("Instrucao04").Value
            dblMulta = fnToDbl(p_xmlEntrada.Elements("banco").Elements("Multa").Value)
            dblMora = fnToDbl(p_xmlEntrada.Elements("banco").Elements("Mora").Value)
            ' Relies on implicit String-to-Integer conversion. A numeric text such as "2" becomes
            ' 2, while non-numeric text raises an exception that the Catch below rethrows,
            ' aborting construction.
            intTipoDeMora = p_xmlEntrada.Elements("banco").Elements("TipoDeMora").Value
            strCarteira = p_xmlEntrada.Elements("banco").Elements("Carteira").Value
            strCodigoUsuarioRemessa = p_xmlEntrada.Elements("banco").Elements("CodigoUsuarioRemessa").Value
            ' Uses the same implicit conversion as TipoDeMora, so non-numeric TipoRemessa text
            ' also aborts construction. Any fields not yet assigned at that point keep their
            ' default values.
            intTipoRemessa = p_xmlEntrada.Elements("banco").Elements("TipoRemessa").Value
            strLote = p_xmlEntrada.Elements("banco").Elements("Lote").Value
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
