' Holds the state of an electronic invoice document record in twenty-seven protected fields, nine
' Integer and eighteen String, and converts that state to and from an XDocument. The parameterless
' constructor gives every field a default value. The XDocument constructor hands the document to
' sbMontaPorXml, which reads each field from a child tag of the NotaFiscalEletronicaDocumento
' root. fnToXml writes the same fields back under the same root and tag names, so its output can
' be passed to the XDocument constructor to rebuild an object with equal values. The class is
' MustInherit, so it is only created through a derived class, which reaches the fields directly.
Imports System.Linq
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Xml
Imports System.Xml.Linq


Public MustInherit Class absNotaFiscalEletronicaDocumento
    ''' <summary>
    ''' Construtor da Classe que monta os dados
    ''' como se fosse um Create() Vazio
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Try
        ' Every Integer starts at 0 and every String starts as an empty string rather than
        ' Nothing, so fnToXml can serialize a fresh object and callers reading a field's Length
        ' get zero instead of a null reference.
        Me.intEmpresa = 0
        Me.intSeq = 0
        Me.intTpmov = 0
        Me.strSerienf = ""
        Me.strNumnf = ""
        Me.strDtemdoc = ""
        Me.intSttrnfe = 0
        Me.strNumnfe = ""
        Me.strDatanfe = ""
        Me.strHoranfe = ""
        Me.strCodverif = ""
        Me.strIdlote = ""
        Me.intSttrrec = 0
        Me.strNumrec = ""
        Me.intSttrok = 0
        Me.strNumprook = ""
        Me.intSttrerro = 0
        Me.strMsgerro = ""
        Me.intSttrcaninu = 0
        Me.strNprocaninu = ""
        Me.intTipoemiss = 0
        Me.strNumnfscan = ""
        Me.strNumnfnormal = ""
        Me.strNumrps = ""
        Me.strEmailenv = ""
        Me.strDataemail = ""
        Me.strHoraemail = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Construtor da Classe com base no XML
    ''' </summary>
    ''' <param name="p_xmlEntrada">mandatorio - XML com o objeto</param>
    ''' <remarks></remarks>
    Public Sub New(p_xmlEntrada as XDocument)
        Try
        ' All parsing happens in sbMontaPorXml. Any exception from lookup or conversion leaves the
        ' constructor, so the caller never receives a partly loaded object.
        sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Funcao que retorna a classe em XML
    ''' </summary>
    ''' <returns>Documento em XML</returns>
    ''' <remarks></remarks>
    Public Function fnToXml() as XDocument
        Try
        ' The root is created first and every field is appended below it. The root name must match
        ' the one sbMontaPorXml searches for, or reading this output back would find none of the
        ' fields.
        Dim xmlDcto as XDocument = _
            New XDocument(<NotaFiscalEletronicaDocumento></NotaFiscalEletronicaDocumento>)

        Dim ObjNode1 As XElement
        Dim ObjNode2 As XElement
        Dim ObjNode3 As XElement
        Dim ObjNode4 As XElement
        Dim ObjNode5 As XElement
        Dim ObjNode6 As XElement
        Dim ObjNode7 As XElement
        Dim ObjNode8 As XElement
        Dim ObjNode9 As XElement
        Dim ObjNode10 As XElement
        Dim ObjNode11 As XElement
        Dim ObjNode12 As XElement
        Dim ObjNode13 As XElement
        Dim ObjNode14 As XElement
        Dim ObjNode15 As XElement
        Dim ObjNode16 As XElement
        Dim ObjNode17 As XElement
        Dim ObjNode18 As XElement
        Dim ObjNode19 As XElement
        Dim ObjNode20 As XElement
        Dim ObjNode21 As XElement
        Dim ObjNode22 As XElement
        Dim ObjNode23 As XElement
        Dim ObjNode24 As XElement
        Dim ObjNode25 As XElement
        Dim ObjNode26 As XElement
        Dim ObjNode27 As XElement
        ' Children are added in a fixed order, and each tag is the field name without its type
        ' prefix. An Integer is written as its decimal text, for example intEmpresa = 5 gives
        ' <Empresa>5</Empresa>.
        ObjNode1 = New XElement("Empresa")
            ObjNode1.Add (Me.intEmpresa)
            ' Elements(...).First() locates the root again for each child. It cannot be empty here
            ' because the root was built into xmlDcto above.
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode1)

        ObjNode2 = New XElement("Seq")
            ObjNode2.Add (Me.intSeq)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode2)

        ObjNode3 = New XElement("Tpmov")
            ObjNode3.Add (Me.intTpmov)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode3)

        ObjNode4 = New XElement("Serienf")
            ' A String field holding Nothing adds no content and produces an empty element. After
            ' a round trip through sbMontaPorXml that field reads back as an empty string rather
            ' than Nothing.
            ObjNode4.Add (Me.strSerienf)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode4)

        ObjNode5 = New XElement("Numnf")
            ObjNode5.Add (Me.strNumnf)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode5)

        ObjNode6 = New XElement("Dtemdoc")
            ObjNode6.Add (Me.strDtemdoc)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode6)

        ObjNode7 = New XElement("Sttrnfe")
            ObjNode7.Add (Me.intSttrnfe)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode7)

        ObjNode8 = New XElement("Numnfe")
            ObjNode8.Add (Me.strNumnfe)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode8)

        ObjNode9 = New XElement("Datanfe")
            ObjNode9.Add (Me.strDatanfe)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode9)

        ObjNode10 = New XElement("Horanfe")
            ObjNode10.Add (Me.strHoranfe)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode10)

        ObjNode11 = New XElement("Codverif")
            ObjNode11.Add (Me.strCodverif)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode11)

        ObjNode12 = New XElement("Idlote")
            ObjNode12.Add (Me.strIdlote)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode12)

        ObjNode13 = New XElement("Sttrrec")
            ObjNode13.Add (Me.intSttrrec)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode13)

        ObjNode14 = New XElement("Numrec")
            ObjNode14.Add (Me.strNumrec)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode14)

        ObjNode15 = New XElement("Sttrok")
            ObjNode15.Add (Me.intSttrok)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode15)

        ObjNode16 = New XElement("Numprook")
            ObjNode16.Add (Me.strNumprook)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode16)

        ObjNode17 = New XElement("Sttrerro")
            ObjNode17.Add (Me.intSttrerro)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode17)

        ObjNode18 = New XElement("Msgerro")
            ObjNode18.Add (Me.strMsgerro)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode18)

        ObjNode19 = New XElement("Sttrcaninu")
            ObjNode19.Add (Me.intSttrcaninu)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode19)

        ObjNode20 = New XElement("Nprocaninu")
            ObjNode20.Add (Me.strNprocaninu)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode20)

        ObjNode21 = New XElement("Tipoemiss")
            ObjNode21.Add (Me.intTipoemiss)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode21)

        ObjNode22 = New XElement("Numnfscan")
            ObjNode22.Add (Me.strNumnfscan)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode22)

        ObjNode23 = New XElement("Numnfnormal")
            ObjNode23.Add (Me.strNumnfnormal)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode23)

        ObjNode24 = New XElement("Numrps")
            ObjNode24.Add (Me.strNumrps)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode24)

        ObjNode25 = New XElement("Emailenv")
            ObjNode25.Add (Me.strEmailenv)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode25)

        ObjNode26 = New XElement("Dataemail")
            ObjNode26.Add (Me.strDataemail)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode26)

        ' Horaemail is the last of the twenty-seven tags. sbMontaPorXml reads exactly the same
        ' names, so a new field needs a tag here, a read there and a default in the parameterless
        ' constructor.
        ObjNode27 = New XElement("Horaemail")
            ObjNode27.Add (Me.strHoraemail)
            xmlDcto.Elements("NotaFiscalEletronicaDocumento").First().Add(ObjNode27)


        ' A new document is built on every call and holds only text copies of the values. Editing
        ' the returned XDocument does not change this object's fields.
        Return xmlDcto

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Metodo que inicializa a classe de memoria com base no XML
    ''' </summary>
    ''' <param name="p_xmlEntrada">Arquivo XML</param>
    ''' <remarks></remarks>
    Private Sub sbMontaPorXml(p_xmlEntrada as XDocument)
        ' Each field is looked up by tag name among the children of the
        ' NotaFiscalEletronicaDocumento root, so tag order in the input does not matter. The
        ' Visual Basic Value extension takes the first matching element, so any repeated tag after
        ' the first is ignored. An input whose root has a different name matches no tags at all.
        Try
        ' Integer tags go through fnToDbl from the imported Globais module and then through CInt.
        ' A result outside the Integer range makes CInt throw an OverflowException, which stops
        ' the whole load and surfaces from the constructor.
        Me.intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Empresa").Value))
        Me.intSeq = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Seq").Value))
        Me.intTpmov = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Tpmov").Value))
        ' String tags are copied as they are, with none of the length limits the derived setters
        ' apply. An absent tag yields Nothing rather than an empty string, because the Value
        ' extension returns Nothing for an empty sequence.
        Me.strSerienf = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Serienf").Value
        Me.strNumnf = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Numnf").Value
        Me.strDtemdoc = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Dtemdoc").Value
        Me.intSttrnfe = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Sttrnfe").Value))
        Me.strNumnfe = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Numnfe").Value
        Me.strDatanfe = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Datanfe").Value
        Me.strHoranfe = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Horanfe").Value
        Me.strCodverif = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Codverif").Value
        Me.strIdlote = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Idlote").Value
        Me.intSttrrec = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Sttrrec").Value))
        Me.strNumrec = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Numrec").Value
        Me.intSttrok = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Sttrok").Value))
        Me.strNumprook = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Numprook").Value
        Me.intSttrerro = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Sttrerro").Value))
        Me.strMsgerro = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Msgerro").Value
        Me.intSttrcaninu = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Sttrcaninu").Value))
        Me.strNprocaninu = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Nprocaninu").Value
        Me.intTipoemiss = CInt(fnToDbl(p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Tipoemiss").Value))
        Me.strNumnfscan = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Numnfscan").Value
        Me.strNumnfnormal = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Numnfnormal").Value
        Me.strNumrps = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Numrps").Value
        Me.strEmailenv = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Emailenv").Value
        Me.strDataemail = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Dataemail").Value
        Me.strHoraemail = p_xmlEntrada.Elements("NotaFiscalEletronicaDocumento").Elements("Horaemail").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The fields are Protected so the derived class can expose them as properties. In this class
    ''' only the constructors and sbMontaPorXml write them, and nothing here checks length or range.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intSeq As Integer
    Protected intTpmov As Integer
    Protected strSerienf As String
    Protected strNumnf As String
    Protected strDtemdoc As String
    Protected intSttrnfe As Integer
    Protected strNumnfe As String
    Protected strDatanfe As String
    Protected strHoranfe As String
    Protected strCodverif As String
    Protected strIdlote As String
    Protected intSttrrec As Integer
    Protected strNumrec As String
    Protected intSttrok As Integer
    Protected strNumprook As String
    Protected intSttrerro As Integer
    Protected strMsgerro As String
    Protected intSttrcaninu As Integer
    Protected strNprocaninu As String
    Protected intTipoemiss As Integer
    Protected strNumnfscan As String
    Protected strNumnfnormal As String
    Protected strNumrps As String
    Protected strEmailenv As String
    Protected strDataemail As String
    Protected strHoraemail As String

End Class
