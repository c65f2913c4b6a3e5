' Holds a full document: the header fields it shares with absDocumento, plus the child parts
' Itens, NotaFiscal, NotaFiscalEletronica, TipoMovimento, CRE, Duplicatas, Creditos, XmlNFE and
' StatusNotaFiscal. It converts to and from an XDocument whose root is a Documento element.
' fnToXml lets the base class write the header and then appends each child's own XML.
' sbMontaPorXml lets the base read the header and then rebuilds each child from elements looked up
' by name. Clone relies on that round trip and then swaps in copies of the children. The Itens,
' CRE and Duplicatas lists must not be Nothing when fnToXml or Clone run, and most string setters
' cut input to a fixed maximum length.
Imports sa_glo_FuncoesGlobais

Public Class basDocumentoExtendido
    Inherits absDocumento

    ''' <summary>
    ''' The base class does not handle these child parts. fnToXml, sbMontaPorXml and Clone each
    ''' treat them one by one, so a new child field must be added to all three to survive
    ''' serialization and cloning.
    ''' </summary>
    Dim objItens As List(Of basItemDocumento)
    Dim objNotaFiscal As basNotaFiscalDocumento
    Dim objNotaFiscalEletronica As basNotaFiscalEletronicaDocumento
    Dim objTipoMovimento As sa_cad_TipoMovimento.basTipoMovimento
    Dim objDuplicatas As List(Of basDuplicata)
    ''' <summary>
    ''' Only the basDocumentoTela constructor and the Creditos property set this field. fnToXml,
    ''' sbMontaPorXml and Clone never touch it, so it is lost in an XML round trip and in a Clone.
    ''' </summary>
    Dim objCreditos As List(Of sa_log_Credito.basCredito)
    Dim objCRE As List(Of basCRE)
    Dim objXmlNFE As basXmlNFE
    Dim objStatusNotaFiscal As basStatusNotaFiscal

    ''' <summary>
    ''' Starts with empty Itens, CRE and Duplicatas lists and Nothing for the single parts. fnToXml
    ''' can therefore run at once and writes empty Itens, CREs and Duplicatas wrappers. objCreditos
    ''' is not assigned and stays Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Try
            objItens = New List(Of basItemDocumento)
            objNotaFiscal = Nothing
            objNotaFiscalEletronica = Nothing
            objTipoMovimento = Nothing
            objXmlNFE = Nothing
            objStatusNotaFiscal = Nothing
            objCRE = New List(Of basCRE)
            objDuplicatas = New List(Of basDuplicata)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' There is no explicit MyBase.New call, so Visual Basic runs the base class's parameterless
    ''' constructor first. The header and every child then come from p_xmlEntrada through the
    ''' overriding sbMontaPorXml. Clone builds its copy through this constructor.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The base part is built from the summary's XML. The child parts always start empty here,
    ''' whatever that XML held, because these assignments run after the base constructor has
    ''' finished.
    ''' </summary>
    Public Sub New(p_objDocumentoResumo As basDocumentoResumo)
        MyBase.New(p_objDocumentoResumo.fnToXml())

        Try
            objItens = New List(Of basItemDocumento)
            objNotaFiscal = Nothing
            objNotaFiscalEletronica = Nothing
            objTipoMovimento = Nothing
            objXmlNFE = Nothing
            objStatusNotaFiscal = Nothing
            objCRE = New List(Of basCRE)
            objDuplicatas = New List(Of basDuplicata)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the summary conversion: header from the document's XML, child lists empty and single
    ''' parts Nothing.
    ''' </summary>
    Public Sub New(p_objDocumento As basDocumento)
        MyBase.New(p_objDocumento.fnToXml())

        Try
            objItens = New List(Of basItemDocumento)
            objNotaFiscal = Nothing
            objNotaFiscalEletronica = Nothing
            objTipoMovimento = Nothing
            objXmlNFE = Nothing
            objStatusNotaFiscal = Nothing
            objCRE = New List(Of basCRE)
            objDuplicatas = New List(Of basDuplicata)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other conversions, this one takes Itens, NotaFiscal, NotaFiscalEletronica,
    ''' TipoMovimento, CRE and Creditos from the screen document's properties. Duplicatas starts
    ''' empty, and XmlNFE and StatusNotaFiscal start as Nothing. A Nothing returned by the source's
    ''' Itens or CRE property is stored as is, which makes a later fnToXml or Clone throw when it
    ''' reads Count.
    ''' </summary>
    Public Sub New(p_objDocumento As basDocumentoTela)
        MyBase.New(p_objDocumento.fnToXml())

        Try
            objItens = p_objDocumento.Itens
            objNotaFiscal = p_objDocumento.NotaFiscal
            objNotaFiscalEletronica = p_objDocumento.NotaFiscalEletronica
            objTipoMovimento = p_objDocumento.TipoMovimento
            objCRE = p_objDocumento.CRE
            objStatusNotaFiscal = Nothing
            objCreditos = p_objDocumento.Creditos
            objDuplicatas = New List(Of basDuplicata)
            objXmlNFE = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the copy in two stages. The constructor call re-parses this object's complete XML,
    ''' which already restores the header and the serialized children. The blocks below then
    ''' overwrite those children with objects taken directly from this instance.
    ''' </summary>
    Public Function Clone() As basDocumentoExtendido
        Try
            Dim rObjDocumento As New basDocumentoExtendido(fnToXml())

            ' New List(Of T)(source) gives the copy its own list object holding the same element
            ' objects, so changing an item through one document shows in the other. When the list
            ' is empty nothing is assigned, and the copy keeps the empty list that sbMontaPorXml
            ' parsed.
            If objItens.Count > 0 Then
                rObjDocumento.Itens = New List(Of basItemDocumento)(objItens)
            End If

            ' Single parts are copied through their own Clone method. When the source part is
            ' Nothing, the copy keeps the value that sbMontaPorXml derived from the XML.
            If objNotaFiscal IsNot Nothing Then
                rObjDocumento.NotaFiscal = objNotaFiscal.Clone()
            End If

            If objNotaFiscalEletronica IsNot Nothing Then
                rObjDocumento.NotaFiscalEletronica = objNotaFiscalEletronica.Clone()
            End If

            If objTipoMovimento IsNot Nothing Then
                rObjDocumento.TipoMovimento = objTipoMovimento.Clone()
            End If

            If objCRE.Count > 0 Then
                rObjDocumento.CRE = New List(Of basCRE)(objCRE)
            End If

            If objDuplicatas.Count > 0 Then
                rObjDocumento.Duplicatas = New List(Of basDuplicata)(objDuplicatas)
            End If

            If objXmlNFE IsNot Nothing Then
                rObjDocumento.XmlNFE = objXmlNFE.Clone()
            End If

            If objStatusNotaFiscal IsNot Nothing Then
                rObjDocumento.StatusNotaFiscal = objStatusNotaFiscal.Clone()
            End If

            ' Creditos is neither serialized nor copied above, so the returned copy's Creditos is
            ' Nothing even when this instance has credits.
            Return rObjDocumento
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends the child parts under the Documento root of the base XML in this order: the Itens
    ''' wrapper; NotaFiscal, NotaFiscalEletronica and TipoMovimento; the CREs and Duplicatas
    ''' wrappers; then XmlNFE and StatusNotaFiscal. First throws InvalidOperationException if the
    ''' base XML has no root named Documento in the empty namespace.
    ''' </summary>
    Public Overrides Function fnToXml() As XDocument
        Try
            Dim xmlDocumento As XDocument = MyBase.fnToXml()
            Dim xmlRoot As XElement = xmlDocumento.Elements(XName.Get("Documento", "")).First()

            Dim xElementItens As New XElement(XName.Get("Itens", ""))
            ' Adding an empty string gives the wrapper an empty text node, so it serializes with
            ' an opening and a closing tag rather than as a self-closing tag. The wrapper is
            ' written even for an empty list, so zero items still yields an empty Itens element.
            xElementItens.Add("")
            xmlRoot.Add(xElementItens)

            For i As Integer = 0 To objItens.Count - 1
                ' XDocument.Elements() returns the child document's root element, so each item
                ' contributes its whole root element under the first Itens element. sbMontaPorXml
                ' later looks for elements named ItemDocumento there, so that is the name the
                ' item's XML must carry to be read back.
                xmlDocumento.Elements(XName.Get("Documento", "")).Elements(XName.Get("Itens", "")).First.Add(objItens(i).fnToXml().Elements())
            Next

            If objNotaFiscal IsNot Nothing Then
                ' Each single part is appended directly under Documento with no wrapper, and only
                ' when it is set. sbMontaPorXml looks for the names NotaFiscalDocumento,
                ' NotaFiscalEletronicaDocumento and TipoMovimento, and treats a missing element as
                ' Nothing.
                xmlDocumento.Elements(XName.Get("Documento", "")).First.Add(objNotaFiscal.fnToXml.Elements())
            End If

            If objNotaFiscalEletronica IsNot Nothing Then
                xmlDocumento.Elements(XName.Get("Documento", "")).First.Add(objNotaFiscalEletronica.fnToXml.Elements())
            End If

            If objTipoMovimento IsNot Nothing Then
                ' The cast makes the call go through the sa_cad_TipoMovimento.absTipoMovimento
                ' type's fnToXml. The reader expects the resulting element to be named
                ' TipoMovimento.
                xmlDocumento.Elements(XName.Get("Documento", "")).First.Add(CType(objTipoMovimento, sa_cad_TipoMovimento.absTipoMovimento).fnToXml.Elements())
            End If

            ' xmlRoot is fetched again here, but it is still the same Documento element, because
            ' the appends above only added children to it.
            xmlRoot = xmlDocumento.Elements(XName.Get("Documento", "")).First()
            Dim xElementCREs As New XElement(XName.Get("CREs", ""))
            xElementCREs.Add("")
            xmlRoot.Add(xElementCREs)

            ' CRE entries go into the first CREs element under Documento, each as its own root
            ' element. The reader expects them to be named CRE.
            For i As Integer = 0 To objCRE.Count - 1
                xmlDocumento.Elements(XName.Get("Documento", "")).Elements(XName.Get("CREs", "")).First.Add(objCRE(i).fnToXml().Elements())
            Next

            xmlRoot = xmlDocumento.Elements(XName.Get("Documento", "")).First()
            Dim xElementDuplicatas As New XElement(XName.Get("Duplicatas", ""))
            xElementDuplicatas.Add("")
            xmlRoot.Add(xElementDuplicatas)

            For i As Integer = 0 To objDuplicatas.Count - 1
                ' Duplicates follow the same pattern. The reader expects Duplicata elements inside
                ' Duplicatas.
                xmlDocumento.Elements(XName.Get("Documento", "")).Elements(XName.Get("Duplicatas", "")).First.Add(objDuplicatas(i).fnToXml().Elements())
            Next

            If objXmlNFE IsNot Nothing Then
                ' These two parts are written last, with no wrapper. They are read back by the
                ' element names XmlNFE and StatusNotaFiscal.
                xmlDocumento.Elements(XName.Get("Documento", "")).First.Add(objXmlNFE.fnToXml.Elements())
            End If

            If objStatusNotaFiscal IsNot Nothing Then
                xmlDocumento.Elements(XName.Get("Documento", "")).First.Add(objStatusNotaFiscal.fnToXml.Elements())
            End If

            Return xmlDocumento
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' MyBase.sbMontaPorXml runs first and fills the header. Every child field except objCreditos
    ''' is then replaced, so no child from an earlier state survives. All lookups go through the
    ''' Documento root by local name in the empty namespace. A missing wrapper yields an empty list,
    ''' and a missing single part yields Nothing.
    ''' </summary>
    Protected Overrides Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            MyBase.sbMontaPorXml(p_xmlEntrada)

            objItens = New List(Of basItemDocumento)
            ' The loop bound is the number of ItemDocumento elements under Itens. Each pass
            ' re-runs the query and takes the i-th match. The match's child elements, not the
            ' match itself, become the content of a new XDocument:
            ' <Itens><ItemDocumento><A/></ItemDocumento></Itens> hands basItemDocumento a document
            ' whose root is A. An XDocument allows one root element, so an ItemDocumento with
            ' several child elements makes the XDocument constructor throw.
            For i As Integer = 0 To p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("Itens", "")).Elements(XName.Get("ItemDocumento", "")).Count - 1
                objItens.Add(New basItemDocumento(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("Itens", "")).Elements(XName.Get("ItemDocumento", "")).ElementAtOrDefault(i).Elements())))
            Next

            ' Count > 0 decides between building the part and Nothing. If several
            ' NotaFiscalDocumento elements exist, Elements() gathers the children of all of them
            ' into one XDocument.
            If p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("NotaFiscalDocumento", "")).Count > 0 Then
                objNotaFiscal = New basNotaFiscalDocumento(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("NotaFiscalDocumento", "")).Elements()))
            Else
                objNotaFiscal = Nothing
            End If

            ' The same presence rule applies, using the NotaFiscalEletronicaDocumento element.
            If p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("NotaFiscalEletronicaDocumento", "")).Count > 0 Then
                objNotaFiscalEletronica = New basNotaFiscalEletronicaDocumento(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("NotaFiscalEletronicaDocumento", "")).Elements()))
            Else
                objNotaFiscalEletronica = Nothing
            End If

            ' The same presence rule applies, using the TipoMovimento element; the part is rebuilt
            ' as the concrete basTipoMovimento.
            If p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("TipoMovimento", "")).Count > 0 Then
                objTipoMovimento = New sa_cad_TipoMovimento.basTipoMovimento(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("TipoMovimento", "")).Elements()))
            Else
                objTipoMovimento = Nothing
            End If

            objCRE = New List(Of basCRE)
            ' Same indexed loop as for Itens, over the CRE elements inside the CREs wrapper, each
            ' rebuilt from its child elements.
            For i As Integer = 0 To p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("CREs", "")).Elements(XName.Get("CRE", "")).Count - 1
                objCRE.Add(New basCRE(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("CREs", "")).Elements(XName.Get("CRE", "")).ElementAtOrDefault(i).Elements())))
            Next

            objDuplicatas = New List(Of basDuplicata)
            ' Value is Visual Basic's XML extension property on a sequence. It returns the first
            ' Duplicatas element's text, or Nothing when there is no such element, so the loop is
            ' skipped only when the wrapper is missing. An empty Duplicatas wrapper gives an empty
            ' string, and the loop then runs zero times.
            If p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("Duplicatas", "")).Value IsNot Nothing Then
                For i As Integer = 0 To p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("Duplicatas", "")).Elements(XName.Get("Duplicata", "")).Count - 1
                    objDuplicatas.Add(New basDuplicata(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("Duplicatas", "")).Elements(XName.Get("Duplicata", "")).ElementAtOrDefault(i).Elements())))
                Next
            End If

            ' The same presence rule applies, using the XmlNFE element.
            If p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("XmlNFE", "")).Count > 0 Then
                objXmlNFE = New basXmlNFE(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("XmlNFE", "")).Elements()))
            Else
                objXmlNFE = Nothing
            End If

            ' The same presence rule applies, using the StatusNotaFiscal element.
            If p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("StatusNotaFiscal", "")).Count > 0 Then
                objStatusNotaFiscal = New basStatusNotaFiscal(New XDocument(p_xmlEntrada.Elements(XName.Get("Documento", "")).Elements(XName.Get("StatusNotaFiscal", "")).Elements()))
            Else
                objStatusNotaFiscal = Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Propriedades"
    ''' <summary>
    ''' The header properties read and write fields that are not declared in this class. The integer
    ''' and Double ones store the value unchanged; the rules sit in the string setters.
    ''' </summary>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
        Set(value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Seq As Integer
        Get
            Return intSeq
        End Get
        Set(value As Integer)
            intSeq = value
        End Set
    End Property

    Public Property Tpmov As Integer
        Get
            Return intTpmov
        End Get
        Set(value As Integer)
            intTpmov = value
        End Set
    End Property

    Public Property Seqmov As Integer
        Get
            Return intSeqmov
        End Get
        Set(value As Integer)
            intSeqmov = value
        End Set
    End Property

    ''' <summary>
    ''' Cuts to 12 characters first and trims afterwards, so the stored value can be shorter than
    ''' 12: ' 12345 ' (7 characters) becomes '12345'. A Nothing value throws NullReferenceException
    ''' on Length, as in every string setter here that checks Length.
    ''' </summary>
    Public Property Numnf As String
        Get
            Return strNumnf
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strNumnf = value.Substring(0, 12).Trim()
            Else
                strNumnf = value.Trim()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps at most the first 3 characters and does not trim. 'ABCD' is stored as 'ABC', and ' AB'
    ''' keeps its leading space.
    ''' </summary>
    Public Property Serienf As String
        Get
            Return strSerienf
        End Get
        Set(value As String)
            If value.Length > 3 Then
                strSerienf = value.Substring(0, 3)
            Else
                strSerienf = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character of a longer value. An empty string is stored as empty.
    ''' </summary>
    Public Property Tipofc As String
        Get
            Return strTipofc
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strTipofc = value.Substring(0, 1)
            Else
                strTipofc = value
            End If
        End Set
    End Property

    Public Property Codfc As Integer
        Get
            Return intCodfc
        End Get
        Set(value As Integer)
            intCodfc = value
        End Set
    End Property

    Public Property Numped As Integer
        Get
            Return intNumped
        End Get
        Set(value As Integer)
            intNumped = value
        End Set
    End Property

    ''' <summary>
    ''' The limit here is 64 characters. Bairro below uses 20, Cidade 40, Uf 2, Pais 15, Cep 8 and
    ''' Cxapostal 5, all by cutting from the left with no trim.
    ''' </summary>
    Public Property Endereco As String
        Get
            Return strEndereco
        End Get
        Set(value As String)
            If value.Length > 64 Then
                strEndereco = value.Substring(0, 64)
            Else
                strEndereco = value
            End If
        End Set
    End Property

    Public Property Bairro As String
        Get
            Return strBairro
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strBairro = value.Substring(0, 20)
            Else
                strBairro = value
            End If
        End Set
    End Property

    Public Property Cidade As String
        Get
            Return strCidade
        End Get
        Set(value As String)
            If value.Length > 40 Then
                strCidade = value.Substring(0, 40)
            Else
                strCidade = value
            End If
        End Set
    End Property

    Public Property Uf As String
        Get
            Return strUf
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strUf = value.Substring(0, 2)
            Else
                strUf = value
            End If
        End Set
    End Property

    Public Property Pais As String
        Get
            Return strPais
        End Get
        Set(value As String)
            If value.Length > 15 Then
                strPais = value.Substring(0, 15)
            Else
                strPais = value
            End If
        End Set
    End Property

    Public Property Cep As String
        Get
            Return strCep
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strCep = value.Substring(0, 8)
            Else
                strCep = value
            End If
        End Set
    End Property

    Public Property Cxapostal As String
        Get
            Return strCxapostal
        End Get
        Set(value As String)
            If value.Length > 5 Then
                strCxapostal = value.Substring(0, 5)
            Else
                strCxapostal = value
            End If
        End Set
    End Property

    Public Property Codtransp As Integer
        Get
            Return intCodtransp
        End Get
        Set(value As Integer)
            intCodtransp = value
        End Set
    End Property

    Public Property Depto As Integer
        Get
            Return intDepto
        End Get
        Set(value As Integer)
            intDepto = value
        End Set
    End Property

    Public Property Vendedor As Integer
        Get
            Return intVendedor
        End Get
        Set(value As Integer)
            intVendedor = value
        End Set
    End Property

    Public Property Natoper As Integer
        Get
            Return intNatoper
        End Get
        Set(value As Integer)
            intNatoper = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field with the same cut rule as Tipofc.
    ''' </summary>
    Public Property Resfrete As String
        Get
            Return strResfrete
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strResfrete = value.Substring(0, 1)
            Else
                strResfrete = value
            End If
        End Set
    End Property

    Public Property Valfrete As Double
        Get
            Return dblValfrete
        End Get
        Set(value As Double)
            dblValfrete = value
        End Set
    End Property

    Public Property Valseguro As Double
        Get
            Return dblValseguro
        End Get
        Set(value As Double)
            dblValseguro = value
        End Set
    End Property

    Public Property Valacres As Double
        Get
            Return dblValacres
        End Get
        Set(value As Double)
            dblValacres = value
        End Set
    End Property

    Public Property Valdesc As Double
        Get
            Return dblValdesc
        End Get
        Set(value As Double)
            dblValdesc = value
        End Set
    End Property

    Public Property Ir As Double
        Get
            Return dblIr
        End Get
        Set(value As Double)
            dblIr = value
        End Set
    End Property

    Public Property Baseicms As Double
        Get
            Return dblBaseicms
        End Get
        Set(value As Double)
            dblBaseicms = value
        End Set
    End Property

    Public Property Valicms As Double
        Get
            Return dblValicms
        End Get
        Set(value As Double)
            dblValicms = value
        End Set
    End Property

    Public Property Baseicmssub As Double
        Get
            Return dblBaseicmssub
        End Get
        Set(value As Double)
            dblBaseicmssub = value
        End Set
    End Property

    Public Property Valicmssub As Double
        Get
            Return dblValicmssub
        End Get
        Set(value As Double)
            dblValicmssub = value
        End Set
    End Property

    Public Property Valipi As Double
        Get
            Return dblValipi
        End Get
        Set(value As Double)
            dblValipi = value
        End Set
    End Property

    Public Property Valtotprod As Double
        Get
            Return dblValtotprod
        End Get
        Set(value As Double)
            dblValtotprod = value
        End Set
    End Property

    ''' <summary>
    ''' The value is formatted with two decimals and the text is handed to Globais.fnToDbl to get
    ''' the stored number. For example, 1234.5678 becomes the text 1234.57, written with the current
    ''' culture's decimal separator.
    ''' </summary>
    Public Property Valtotnota As Double
        Get
            Return dblValtotnota
        End Get
        Set(value As Double)
            dblValtotnota = Globais.fnToDbl(value.ToString("0.00"))
        End Set
    End Property

    Public Property Totitens As Integer
        Get
            Return intTotitens
        End Get
        Set(value As Integer)
            intTotitens = value
        End Set
    End Property

    Public Property Totdup As Integer
        Get
            Return intTotdup
        End Get
        Set(value As Integer)
            intTotdup = value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 8 characters. Hratdoc below is cut to 6, and Dtcanc to 8.
    ''' </summary>
    Public Property Dtatdoc As String
        Get
            Return strDtatdoc
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strDtatdoc = value.Substring(0, 8)
            Else
                strDtatdoc = value
            End If
        End Set
    End Property

    Public Property Hratdoc As String
        Get
            Return strHratdoc
        End Get
        Set(value As String)
            If value.Length > 6 Then
                strHratdoc = value.Substring(0, 6)
            Else
                strHratdoc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike Dtatdoc, this setter and Dtesdoc below have no length limit and no Length check, so
    ''' any string, including Nothing, is stored.
    ''' </summary>
    Public Property Dtemdoc As String
        Get
            Return strDtemdoc
        End Get
        Set(value As String)
            strDtemdoc = value
        End Set
    End Property

    Public Property Dtesdoc As String
        Get
            Return strDtesdoc
        End Get
        Set(value As String)
            strDtesdoc = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field with the same cut rule as Tipofc.
    ''' </summary>
    Public Property Status As String
        Get
            Return strStatus
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strStatus = value.Substring(0, 1)
            Else
                strStatus = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like Numnf, it cuts to 60 and then trims, so surrounding spaces are always removed even when
    ''' the value is short.
    ''' </summary>
    Public Property Nomefc As String
        Get
            Return strNomefc
        End Get
        Set(value As String)
            If value.Length > 60 Then
                strNomefc = value.Substring(0, 60).Trim()
            Else
                strNomefc = value.Trim()
            End If
        End Set
    End Property

    Public Property Numpedfc As String
        Get
            Return strNumpedfc
        End Get
        Set(value As String)
            If value.Length > 10 Then
                strNumpedfc = value.Substring(0, 10)
            Else
                strNumpedfc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only values longer than 250 are trimmed, and the trim runs before the cut. A 252-character
    ''' text with two leading spaces loses those spaces and is then stored whole at 250 characters.
    ''' Values of 250 characters or fewer are kept exactly, spaces included.
    ''' </summary>
    Public Property Obs As String
        Get
            Return strObs
        End Get
        Set(value As String)
            If value.Length > 250 Then
                strObs = Left(value.Trim(), 250)
            Else
                strObs = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Single-character field with the same cut rule as Tipofc.
    ''' </summary>
    Public Property Localicms As String
        Get
            Return strLocalicms
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strLocalicms = value.Substring(0, 1)
            Else
                strLocalicms = value
            End If
        End Set
    End Property

    Public Property Codrep As Integer
        Get
            Return intCodrep
        End Get
        Set(value As Integer)
            intCodrep = value
        End Set
    End Property

    Public Property Valiss As Double
        Get
            Return dblValiss
        End Get
        Set(value As Double)
            dblValiss = value
        End Set
    End Property

    Public Property Codtipodup As Integer
        Get
            Return intCodtipodup
        End Get
        Set(value As Integer)
            intCodtipodup = value
        End Set
    End Property

    Public Property Statusimp As Integer
        Get
            Return intStatusimp
        End Get
        Set(value As Integer)
            intStatusimp = value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 30 characters with no trim.
    ''' </summary>
    Public Property Nomenop As String
        Get
            Return strNomenop
        End Get
        Set(value As String)
            If value.Length > 30 Then
                strNomenop = value.Substring(0, 30)
            Else
                strNomenop = value
            End If
        End Set
    End Property

    Public Property Lanatu As Integer
        Get
            Return intLanatu
        End Get
        Set(value As Integer)
            intLanatu = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field with the same cut rule as Tipofc.
    ''' </summary>
    Public Property Tipocre As String
        Get
            Return strTipocre
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strTipocre = value.Substring(0, 1)
            Else
                strTipocre = value
            End If
        End Set
    End Property

    Public Property Dtcanc As String
        Get
            Return strDtcanc
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strDtcanc = value.Substring(0, 8)
            Else
                strDtcanc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Codbco is cut to 3, Codage below to 5 and Codcta to 12, all from the left with no trim.
    ''' </summary>
    Public Property Codbco As String
        Get
            Return strCodbco
        End Get
        Set(value As String)
            If value.Length > 3 Then
                strCodbco = value.Substring(0, 3)
            Else
                strCodbco = value
            End If
        End Set
    End Property

    Public Property Codage As String
        Get
            Return strCodage
        End Get
        Set(value As String)
            If value.Length > 5 Then
                strCodage = value.Substring(0, 5)
            Else
                strCodage = value
            End If
        End Set
    End Property

    Public Property Codcta As String
        Get
            Return strCodcta
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strCodcta = value.Substring(0, 12)
            Else
                strCodcta = value
            End If
        End Set
    End Property

    Public Property Statu As Integer
        Get
            Return intStatu
        End Get
        Set(value As Integer)
            intStatu = value
        End Set
    End Property

    Public Property Stimp As Integer
        Get
            Return intStimp
        End Get
        Set(value As Integer)
            intStimp = value
        End Set
    End Property

    Public Property Stformimp As Integer
        Get
            Return intStformimp
        End Get
        Set(value As Integer)
            intStformimp = value
        End Set
    End Property

    Public Property Sttr As Integer
        Get
            Return intSttr
        End Get
        Set(value As Integer)
            intSttr = value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 20 characters with no trim.
    ''' </summary>
    Public Property Autorizald As String
        Get
            Return strAutorizald
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strAutorizald = value.Substring(0, 20)
            Else
                strAutorizald = value
            End If
        End Set
    End Property

    Public Property Motcancela As Integer
        Get
            Return intMotcancela
        End Get
        Set(value As Integer)
            intMotcancela = value
        End Set
    End Property

    Public Property Geracomiss As Integer
        Get
            Return intGeracomiss
        End Get
        Set(value As Integer)
            intGeracomiss = value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 12 characters, but unlike Numnf it is not trimmed.
    ''' </summary>
    Public Property Numempenho As String
        Get
            Return strNumempenho
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strNumempenho = value.Substring(0, 12)
            Else
                strNumempenho = value
            End If
        End Set
    End Property

    Public Property Valdespacess As Double
        Get
            Return dblValdespacess
        End Get
        Set(value As Double)
            dblValdespacess = value
        End Set
    End Property

    Public Property Impimposto As Double
        Get
            Return dblImpimposto
        End Get
        Set(value As Double)
            dblImpimposto = value
        End Set
    End Property

    Public Property Imppis As Double
        Get
            Return dblImppis
        End Get
        Set(value As Double)
            dblImppis = value
        End Set
    End Property

    Public Property Impcofins As Double
        Get
            Return dblImpcofins
        End Get
        Set(value As Double)
            dblImpcofins = value
        End Set
    End Property

    Public Property Baseipi As Double
        Get
            Return dblBaseipi
        End Get
        Set(value As Double)
            dblBaseipi = value
        End Set
    End Property

    Public Property Valdesczona As Double
        Get
            Return dblValdesczona
        End Get
        Set(value As Double)
            dblValdesczona = value
        End Set
    End Property

    Public Property Valsubsidio As Double
        Get
            Return dblValsubsidio
        End Get
        Set(value As Double)
            dblValsubsidio = value
        End Set
    End Property

    Public Property Tipoconv As Integer
        Get
            Return intTipoconv
        End Get
        Set(value As Integer)
            intTipoconv = value
        End Set
    End Property

    Public Property Valdescconv As Double
        Get
            Return dblValdescconv
        End Get
        Set(value As Double)
            dblValdescconv = value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field; Simples below follows the same rule.
    ''' </summary>
    Public Property Tiposervico As String
        Get
            Return strTiposervico
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strTiposervico = value.Substring(0, 1)
            Else
                strTiposervico = value
            End If
        End Set
    End Property

    Public Property Seqconv As Integer
        Get
            Return intSeqconv
        End Get
        Set(value As Integer)
            intSeqconv = value
        End Set
    End Property

    Public Property Codcidade As Integer
        Get
            Return intCodcidade
        End Get
        Set(value As Integer)
            intCodcidade = value
        End Set
    End Property

    Public Property Simples As String
        Get
            Return strSimples
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strSimples = value.Substring(0, 1)
            Else
                strSimples = value
            End If
        End Set
    End Property

    Public Property Seqrelacionado As Integer
        Get
            Return intSeqrelacionado
        End Get
        Set(value As Integer)
            intSeqrelacionado = value
        End Set
    End Property

    Public Property Seqnfereferenciada As Integer
        Get
            Return intSeqnfereferenciada
        End Get
        Set(value As Integer)
            intSeqnfereferenciada = value
        End Set
    End Property

    Public Property Numpdv As Integer
        Get
            Return intNumpdv
        End Get
        Set(value As Integer)
            intNumpdv = value
        End Set
    End Property

    Public Property NumCupom As Integer
        Get
            Return intNumCupom
        End Get
        Set(value As Integer)
            intNumCupom = value
        End Set
    End Property

    ''' <summary>
    ''' Statusvertis and Statuscalces are cut to 10 characters and Mensagemvertis to 500, all with
    ''' no trim.
    ''' </summary>
    Public Property Statusvertis As String
        Get
            Return strStatusvertis
        End Get
        Set(value As String)
            If value.Length > 10 Then
                strStatusvertis = value.Substring(0, 10)
            Else
                strStatusvertis = value
            End If
        End Set
    End Property

    Public Property Statuscalces As String
        Get
            Return strStatuscalces
        End Get
        Set(value As String)
            If value.Length > 10 Then
                strStatuscalces = value.Substring(0, 10)
            Else
                strStatuscalces = value
            End If
        End Set
    End Property

    Public Property Mensagemvertis As String
        Get
            Return strMensagemvertis
        End Get
        Set(value As String)
            If value.Length > 500 Then
                strMensagemvertis = value.Substring(0, 500)
            Else
                strMensagemvertis = value
            End If
        End Set
    End Property

    Public Property Codigovertis As Integer
        Get
            Return intCodigovertis
        End Get
        Set(value As Integer)
            intCodigovertis = value
        End Set
    End Property

    Public Property Valoricmstotal As Double
        Get
            Return dblValoricmstotal
        End Get
        Set(value As Double)
            dblValoricmstotal = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, and the setter stores the given reference without copying.
    ''' Assigning Nothing makes fnToXml and Clone throw when they read Count.
    ''' </summary>
    Public Property Itens As List(Of basItemDocumento)
        Get
            Return objItens
        End Get
        Set(value As List(Of basItemDocumento))
            objItens = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing is allowed. fnToXml then writes no NotaFiscalDocumento element, and Clone leaves the
    ''' copy's value as parsed.
    ''' </summary>
    Public Property NotaFiscal As basNotaFiscalDocumento
        Get
            Return objNotaFiscal
        End Get
        Set(value As basNotaFiscalDocumento)
            objNotaFiscal = value
        End Set
    End Property

    Public Property NotaFiscalEletronica As basNotaFiscalEletronicaDocumento
        Get
            Return objNotaFiscalEletronica
        End Get
        Set(value As basNotaFiscalEletronicaDocumento)
            objNotaFiscalEletronica = value
        End Set
    End Property

    Public Property TipoMovimento As sa_cad_TipoMovimento.basTipoMovimento
        Get
            Return objTipoMovimento
        End Get
        Set(value As sa_cad_TipoMovimento.basTipoMovimento)
            objTipoMovimento = value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as Itens. The list is written under CREs, and Nothing breaks fnToXml and Clone.
    ''' </summary>
    Public Property CRE As List(Of basCRE)
        Get
            Return objCRE
        End Get
        Set(value As List(Of basCRE))
            objCRE = value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as Itens. The list is written under Duplicatas, and Nothing breaks fnToXml and
    ''' Clone.
    ''' </summary>
    Public Property Duplicatas As List(Of basDuplicata)
        Get
            Return objDuplicatas
        End Get
        Set(value As List(Of basDuplicata))
            objDuplicatas = value
        End Set
    End Property

    ''' <summary>
    ''' Not part of the XML or of Clone. A value set here lives only in this instance.
    ''' </summary>
    Public Property Creditos As List(Of sa_log_Credito.basCredito)
        Get
            Return objCreditos
        End Get
        Set(value As List(Of sa_log_Credito.basCredito))
            objCreditos = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing is allowed. fnToXml then writes no XmlNFE element, and Clone leaves the copy's value
    ''' as parsed.
    ''' </summary>
    Public Property XmlNFE As basXmlNFE
        Get
            Return objXmlNFE
        End Get
        Set(value As basXmlNFE)
            objXmlNFE = value
        End Set
    End Property

    Public Property StatusNotaFiscal As basStatusNotaFiscal
        Get
            Return objStatusNotaFiscal
        End Get
        Set(value As basStatusNotaFiscal)
            objStatusNotaFiscal = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without any length limit, trim or Length check, so Nothing is accepted.
    ''' </summary>
    Public Property CPFCNPJFC As String
        Get
            Return strCpfcnpjfc
        End Get
        Set(value As String)
            strCpfcnpjfc = value
        End Set
    End Property

#End Region

End Class
