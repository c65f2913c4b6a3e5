' Holds one lot or serial line of a document as seventeen typed values and moves them to and from
' an XDocument whose root is DocumentoLotes, with one child element per value. The abstract base
' owns the fields, the default and XML-reading constructors, and fnToXml. basDocumentoLotes adds
' read-write properties whose string setters cut text to fixed lengths, while
' basDocumentoLotesResumo exposes the same values read-only. Every copy, whether Clone or a
' conversion between the two subclasses, goes through fnToXml and then the XML constructor, so the
' element names written and read must stay identical. Numeric text read back passes through
' fnToDbl from the imported global functions.
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Being MustInherit, it is only built through its subclasses. Its protected fields are the single
''' store both subclasses read, and the subclasses differ only in how they expose them.
''' </summary>
Public MustInherit Class absDocumentoLotes
    ''' <summary>
    ''' Fields prefixed int and dbl are written as numbers and read back through fnToDbl, while str
    ''' fields are copied as raw element text.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intTipoped As Integer
    Protected intNumped As Integer
    Protected intItem As Integer
    Protected strLote As String
    Protected strSerie As String
    Protected strDtfab As String
    Protected strDtval As String
    Protected dblQtditem As Double
    Protected dblPrecomax As Double
    Protected intTipoprod As Integer
    Protected intIndsub As Integer
    Protected intStatus As Integer
    Protected strCodequiv As String
    Protected strCoditem As String
    Protected strDscmat As String
    Protected intIdlocalidade As Integer

    ''' <summary>
    ''' Gives every field a zero or empty-string value, so a fresh object serializes with 0 in each
    ''' numeric element and empty text in each string element.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intTipoped = 0
            intNumped = 0
            intItem = 0
            strLote = ""
            strSerie = ""
            strDtfab = ""
            strDtval = ""
            dblQtditem = 0.0
            dblPrecomax = 0.0
            intTipoprod = 0
            intIndsub = 0
            intStatus = 0
            strCodequiv = ""
            strCoditem = ""
            strDscmat = ""
            intIdlocalidade = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fields from XML produced by fnToXml or shaped like it. The setters' length limits
    ''' are not applied on this path, so strings longer than those limits are kept whole.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call, holding text rather than references to the fields, so
    ''' the caller may change the result without affecting this object. Child elements are added in
    ''' declaration order under one DocumentoLotes root, and that same set of names is what
    ''' sbMontaPorXml looks up.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xmlSaida As XDocument = New XDocument(New XElement(XName.Get("DocumentoLotes", ""), ""))

            ' Each line looks up the root again with First(), which cannot fail here because the
            ' root was created just above.
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Empresa", ""), Me.intEmpresa))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Tipoped", ""), Me.intTipoped))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Numped", ""), Me.intNumped))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Item", ""), Me.intItem))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Lote", ""), Me.strLote))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Serie", ""), Me.strSerie))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Dtfab", ""), Me.strDtfab))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Dtval", ""), Me.strDtval))
            ' LINQ to XML writes Double content with invariant formatting, so a quantity of 2.5
            ' becomes the text 2.5 regardless of the thread culture.
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Qtditem", ""), Me.dblQtditem))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Precomax", ""), Me.dblPrecomax))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Tipoprod", ""), Me.intTipoprod))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Indsub", ""), Me.intIndsub))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Status", ""), Me.intStatus))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Codequiv", ""), Me.strCodequiv))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Coditem", ""), Me.strCoditem))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Dscmat", ""), Me.strDscmat))
            xmlSaida.Elements(XName.Get("DocumentoLotes", "")).First().Add(New XElement(XName.Get("Idlocalidade", ""), Me.intIdlocalidade))
            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each field from the first matching child of the DocumentoLotes root. The VB Value
    ''' extension on a sequence returns Nothing when the element is absent, so a missing string
    ''' element leaves that field as Nothing, and a missing numeric element hands Nothing to
    ''' fnToDbl.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Integer fields go through fnToDbl first and then CInt, which rounds halves to the
            ' nearest even number: a returned 2.5 becomes 2 and 3.5 becomes 4. A value outside the
            ' Integer range raises OverflowException.
            intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Empresa", "")).Value))
            intTipoped = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Tipoped", "")).Value))
            intNumped = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Numped", "")).Value))
            intItem = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Item", "")).Value))
            ' String fields take the element text unchanged, with no trimming or length cut.
            strLote = p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Lote", "")).Value
            strSerie = p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Serie", "")).Value
            strDtfab = p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Dtfab", "")).Value
            strDtval = p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Dtval", "")).Value
            ' Qtditem and Precomax stay as Double, keeping any fractional part that CInt would
            ' round away for the other numeric fields.
            dblQtditem = fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Qtditem", "")).Value)
            dblPrecomax = fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Precomax", "")).Value)
            intTipoprod = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Tipoprod", "")).Value))
            intIndsub = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Indsub", "")).Value))
            intStatus = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Status", "")).Value))
            strCodequiv = p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Codequiv", "")).Value
            strCoditem = p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Coditem", "")).Value
            strDscmat = p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Dscmat", "")).Value
            intIdlocalidade = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("DocumentoLotes", "")).Elements(XName.Get("Idlocalidade", "")).Value))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class

''' <summary>
''' Editable form of the line: each property writes straight to the base fields. The string setters
''' truncate to a fixed maximum length, while the numeric setters accept any value.
''' </summary>
Public Class basDocumentoLotes
    Inherits absDocumentoLotes

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a read-only summary into an editable copy by serializing it and reading the XML
    ''' back, so the two objects share no state afterwards.
    ''' </summary>
    Public Sub New(ByVal p_objDocumentoLotesResumo As basDocumentoLotesResumo)
        MyBase.New(p_objDocumentoLotesResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Deep copy by XML round trip; numeric fields come back as whatever fnToDbl yields for the
    ''' text that fnToXml wrote.
    ''' </summary>
    Public Function Clone() As basDocumentoLotes
        Try
            Return New basDocumentoLotes(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Tipoped() As Integer
        Get
            Return intTipoped
        End Get
        Set(ByVal value As Integer)
            intTipoped = value
        End Set
    End Property

    Public Property Numped() As Integer
        Get
            Return intNumped
        End Get
        Set(ByVal value As Integer)
            intNumped = value
        End Set
    End Property

    Public Property Item() As Integer
        Get
            Return intItem
        End Get
        Set(ByVal value As Integer)
            intItem = value
        End Set
    End Property

    Public Property Lote() As String
        Get
            Return strLote
        End Get
        Set(ByVal value As String)
            ' Keeps only the first 20 characters, so a 25-character lot number stores characters 1
            ' to 20. The value must not be Nothing, because its Length is read before any
            ' assignment.
            If value.Length > 20 Then
                strLote = value.Substring(0, 20)
            Else
                strLote = value
            End If
        End Set
    End Property

    Public Property Serie() As String
        Get
            Return strSerie
        End Get
        Set(ByVal value As String)
            ' Same 20-character cut as Lote, with the same need for a non-Nothing value.
            If value.Length > 20 Then
                strSerie = value.Substring(0, 20)
            Else
                strSerie = value
            End If
        End Set
    End Property

    Public Property Dtfab() As String
        Get
            Return strDtfab
        End Get
        Set(ByVal value As String)
            ' Dates are kept as text of at most 8 characters, so a 10-character value keeps its
            ' first 8.
            If value.Length > 8 Then
                strDtfab = value.Substring(0, 8)
            Else
                strDtfab = value
            End If
        End Set
    End Property

    Public Property Dtval() As String
        Get
            Return strDtval
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtval = value.Substring(0, 8)
            Else
                strDtval = value
            End If
        End Set
    End Property

    Public Property Qtditem() As Double
        Get
            Return dblQtditem
        End Get
        Set(ByVal value As Double)
            dblQtditem = value
        End Set
    End Property

    Public Property Precomax() As Double
        Get
            Return dblPrecomax
        End Get
        Set(ByVal value As Double)
            dblPrecomax = value
        End Set
    End Property

    Public Property Tipoprod() As Integer
        Get
            Return intTipoprod
        End Get
        Set(ByVal value As Integer)
            intTipoprod = value
        End Set
    End Property

    Public Property Indsub() As Integer
        Get
            Return intIndsub
        End Get
        Set(ByVal value As Integer)
            intIndsub = value
        End Set
    End Property

    Public Property Status() As Integer
        Get
            Return intStatus
        End Get
        Set(ByVal value As Integer)
            intStatus = value
        End Set
    End Property

    Public Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
        Set(ByVal value As String)
            ' Codequiv and Coditem below follow the same 20-character rule as Lote.
            If value.Length > 20 Then
                strCodequiv = value.Substring(0, 20)
            Else
                strCodequiv = value
            End If
        End Set
    End Property

    Public Property Coditem() As String
        Get
            Return strCoditem
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCoditem = value.Substring(0, 20)
            Else
                strCoditem = value
            End If
        End Set
    End Property

    Public Property Dscmat() As String
        Get
            Return strDscmat
        End Get
        Set(ByVal value As String)
            ' The description allows up to 700 characters, far more than the 20-character codes
            ' above.
            If value.Length > 700 Then
                strDscmat = value.Substring(0, 700)
            Else
                strDscmat = value
            End If
        End Set
    End Property

    Public Property Idlocalidade() As Integer
        Get
            Return intIdlocalidade
        End Get
        Set(ByVal value As Integer)
            intIdlocalidade = value
        End Set
    End Property
End Class

''' <summary>
''' Read-only view over the same fields. It has no setters, so its values come only from the XML
''' constructor, a basDocumentoLotes, or the default zeros and empty strings.
''' </summary>
Public Class basDocumentoLotesResumo
    Inherits absDocumentoLotes
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Snapshots an editable line through its XML, so later changes to p_objDocumentoLotes do not
    ''' show here.
    ''' </summary>
    Public Sub New(ByVal p_objDocumentoLotes As basDocumentoLotes)
        MyBase.New(p_objDocumentoLotes.fnToXml)
    End Sub

    ''' <summary>
    ''' Returns an independent summary by the same XML round trip used by basDocumentoLotes.Clone.
    ''' </summary>
    Public Function Clone() As basDocumentoLotesResumo
        Try
            Return New basDocumentoLotesResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' These properties mirror basDocumentoLotes by name and type but only return the protected
    ''' fields.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Tipoped() As Integer
        Get
            Return intTipoped
        End Get
    End Property

    Public ReadOnly Property Numped() As Integer
        Get
            Return intNumped
        End Get
    End Property

    Public ReadOnly Property Item() As Integer
        Get
            Return intItem
        End Get
    End Property

    Public ReadOnly Property Lote() As String
        Get
            Return strLote
        End Get
    End Property

    Public ReadOnly Property Serie() As String
        Get
            Return strSerie
        End Get
    End Property

    Public ReadOnly Property Dtfab() As String
        Get
            Return strDtfab
        End Get
    End Property

    Public ReadOnly Property Dtval() As String
        Get
            Return strDtval
        End Get
    End Property

    Public ReadOnly Property Qtditem() As Double
        Get
            Return dblQtditem
        End Get
    End Property

    Public ReadOnly Property Precomax() As Double
        Get
            Return dblPrecomax
        End Get
    End Property

    Public ReadOnly Property Tipoprod() As Integer
        Get
            Return intTipoprod
        End Get
    End Property

    Public ReadOnly Property Indsub() As Integer
        Get
            Return intIndsub
        End Get
    End Property

    Public ReadOnly Property Status() As Integer
        Get
            Return intStatus
        End Get
    End Property

    Public ReadOnly Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
    End Property

    Public ReadOnly Property Coditem() As String
        Get
            Return strCoditem
        End Get
    End Property

    Public ReadOnly Property Dscmat() As String
        Get
            Return strDscmat
        End Get
    End Property

    Public ReadOnly Property Idlocalidade() As Integer
        Get
            Return intIdlocalidade
        End Get
    End Property
End Class
