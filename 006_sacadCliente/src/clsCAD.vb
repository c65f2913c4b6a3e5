' Holds one CAD record as seventeen protected fields in an abstract base and converts it to and
' from an XDocument whose root element is CAD, with one child element per field. basCAD exposes
' the fields as read-write properties whose string setters cut text to fixed lengths. basCADResumo
' exposes the same fields read-only. Every conversion between the two classes, and every Clone,
' goes through fnToXml and then the XML constructor. A field added to the base must therefore be
' both written in fnToXml and read in sbMontaPorXml, or it is silently lost on each copy.
Imports System.Xml.Serialization
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Xml.Linq

#Region "CAD "

''' <summary>
''' Abstract holder of the shared state: the fields can be filled only by a subclass constructor or
''' by the XML path, never directly from outside.
''' </summary>
Public MustInherit Class absCAD

#Region "Variaveis"

    ''' <summary>
    ''' Protected so both subclasses read the same storage; each field maps one-to-one to a child
    ''' element of the same name without its type prefix.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intTipo As Integer
    Protected intCodigo As Integer
    Protected strEmail1 As String
    Protected strEmail2 As String
    Protected strEmail3 As String
    Protected strUrl As String
    Protected intMaladireta As Integer
    Protected strDtultmov As String
    Protected intStatus As Integer
    Protected intSttr As Integer
    Protected strCampolivre1 As String
    Protected strCampolivre2 As String
    Protected intCampolivre3 As Integer
    Protected intCampolivre4 As Integer
    Protected dblCampolivre5 As Double
    Protected dblCampolivre6 As Double

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Starts every string at "" rather than Nothing, so a freshly built object writes empty
    ''' elements and passes the setters' Length checks; Tipo alone starts at 1, while the other
    ''' numbers start at 0.
    ''' </summary>
    Sub New()

        Try
            intEmpresa = 0
            intTipo = 1
            intCodigo = 0
            strEmail1 = ""
            strEmail2 = ""
            strEmail3 = ""
            strUrl = ""
            intMaladireta = 0
            strDtultmov = ""
            intStatus = 0
            intSttr = 0
            strCampolivre1 = ""
            strCampolivre2 = ""
            intCampolivre3 = 0
            intCampolivre4 = 0
            dblCampolivre5 = 0
            dblCampolivre6 = 0
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' None of the defaults above run here; every field is taken from the document by
    ''' sbMontaPorXml, so a missing element leaves a string field Nothing instead of "".
    ''' </summary>
    Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception

            Throw ex
        End Try
    End Sub

#End Region

#Region "Funções"

    ''' <summary>
    ''' Builds a new document on each call: the root is created with empty-string content, and the
    ''' seventeen children are then appended to it in a fixed order. Elements("CAD").First always
    ''' finds that single root. Numbers are written by XElement in culture-invariant form. A string
    ''' field holding Nothing becomes an empty element, so after one round trip it reads back as "".
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try

            Dim xmlDocumento As New XDocument(
                New XElement(XName.Get("CAD", ""),
                             ""
                            ))

            'Empresa
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Empresa", ""),
                            intEmpresa))
            'Tipo
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Tipo", ""),
                            intTipo))
            'Codigo
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Codigo", ""),
                            intCodigo))
            'Email1
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Email1", ""),
                            strEmail1))
            'Email2
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Email2", ""),
                            strEmail2))
            'Email3
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Email3", ""),
                            strEmail3))
            'URL
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Url", ""),
                            strUrl))
            'Maladireta
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Maladireta", ""),
                            intMaladireta))
            'Dtultmov
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Dtultmov", ""),
                            strDtultmov))
            'Status
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Status", ""),
                            intStatus))
            'Sttr
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Sttr", ""),
                            intSttr))
            'Campolivre1
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Campolivre1", ""),
                            strCampolivre1))
            'Campolivre2
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Campolivre2", ""),
                            strCampolivre2))
            'Campolivre3
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Campolivre3", ""),
                            intCampolivre3))
            'Campolivre4
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Campolivre4", ""),
                            intCampolivre4))
            'Campolivre5
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Campolivre5", ""),
                            dblCampolivre5))
            'Campolivre6
            xmlDocumento.
                Elements(XName.Get("CAD", "")).
                First.Add(New XElement(XName.Get("Campolivre6", ""),
                            dblCampolivre6))


            ' The returned document is not kept by the object, so the caller may change it without
            ' affecting these fields.
            Return xmlDocumento
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each field is looked up as a child of a root named exactly CAD with no namespace. VB's Value
    ''' on the element sequence returns the text of the first match, so if a name repeats, only the
    ''' first copy counts. When no element matches, Value returns Nothing, which string fields keep
    ''' as is and numeric fields pass to fnToDbl.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            ' Integer fields go through fnToDbl and then CInt. CInt rounds halves to the even
            ' neighbour, so 2.5 becomes 2 and 3.5 becomes 4. A value beyond the Integer range
            ' raises OverflowException, which the Catch below rethrows.
            intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Empresa", "")).Value))
            intTipo = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Tipo", "")).Value))
            intCodigo = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Codigo", "")).Value))
            ' Strings are copied with no length limit, so text longer than the basCAD setter
            ' limits survives when it comes in through XML.
            strEmail1 = p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Email1", "")).Value
            strEmail2 = p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Email2", "")).Value
            strEmail3 = p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Email3", "")).Value
            strUrl = p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Url", "")).Value
            intMaladireta = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Maladireta", "")).Value))
            strDtultmov = p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Dtultmov", "")).Value
            intStatus = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Status", "")).Value))
            intSttr = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Sttr", "")).Value))
            strCampolivre1 = p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Campolivre1", "")).Value
            strCampolivre2 = p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Campolivre2", "")).Value
            intCampolivre3 = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Campolivre3", "")).Value))
            intCampolivre4 = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Campolivre4", "")).Value))
            ' The two double fields take fnToDbl's result directly, with no rounding.
            dblCampolivre5 = fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Campolivre5", "")).Value)
            dblCampolivre6 = fnToDbl(p_xmlEntrada.Elements(XName.Get("CAD", "")).Elements(XName.Get("Campolivre6", "")).Value)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class

''' <summary>
''' Mutable form of the record; all its constructors delegate to the base, so its state is either
''' the defaults or whatever an XML document supplied.
''' </summary>
Public Class basCAD : Inherits absCAD

#Region "Construtores"

    Sub New()
        MyBase.New()
    End Sub

    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a read-only resumo by serializing it and parsing the result; every field is carried
    ''' across unchanged, except that Nothing strings become "".
    ''' </summary>
    Sub New(p_objCADResumo As basCADResumo)
        MyBase.New(p_objCADResumo.fnToXml())
    End Sub

#End Region

#Region "Funções"

    ''' <summary>
    ''' Copies by a full XML round trip, so the clone shares no state with this object; any field
    ''' missing from fnToXml or sbMontaPorXml would not be copied.
    ''' </summary>
    Public Function Clone() As basCAD
        Try
            Return New basCAD(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    Public Property Tipo() As Integer
        Get
            Return intTipo
        End Get
        Set(Value As Integer)
            intTipo = Value
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Return intCodigo
        End Get
        Set(Value As Integer)
            intCodigo = Value
        End Set
    End Property

    ''' <summary>
    ''' String setters truncate rather than reject: here a 130-character value keeps only its first
    ''' 100 characters. The value must not be Nothing, because Length is read before anything else.
    ''' </summary>
    Public Property Email1() As String
        Get
            Return strEmail1
        End Get
        Set(Value As String)
            If Value.Length > 100 Then
                strEmail1 = Value.Substring(0, 100)
            Else
                strEmail1 = Value
            End If
        End Set
    End Property

    Public Property Email2() As String
        Get
            Return strEmail2
        End Get
        Set(Value As String)
            If Value.Length > 100 Then
                strEmail2 = Value.Substring(0, 100)
            Else
                strEmail2 = Value
            End If
        End Set
    End Property

    Public Property Email3() As String
        Get
            Return strEmail3
        End Get
        Set(Value As String)
            If Value.Length > 100 Then
                strEmail3 = Value.Substring(0, 100)
            Else
                strEmail3 = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same truncation rule with a 255-character limit; a value of exactly 255 characters is stored
    ''' whole.
    ''' </summary>
    Public Property Url() As String
        Get
            Return strUrl
        End Get
        Set(Value As String)
            If Value.Length > 255 Then
                strUrl = Value.Substring(0, 255)
            Else
                strUrl = Value
            End If
        End Set
    End Property
    Public Property Maladireta() As Integer
        Get
            Return intMaladireta
        End Get
        Set(Value As Integer)
            intMaladireta = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps at most 8 characters, for example "ABCDEFGHIJ" is stored as "ABCDEFGH"; no format
    ''' check is made on the content.
    ''' </summary>
    Public Property Dtultmov() As String
        Get
            Return strDtultmov
        End Get
        Set(Value As String)
            If Value.Length > 8 Then
                strDtultmov = Value.Substring(0, 8)
            Else
                strDtultmov = Value
            End If
        End Set
    End Property
    Public Property Status() As Integer
        Get
            Return intStatus
        End Get
        Set(Value As Integer)
            intStatus = Value
        End Set
    End Property

    Public Property Sttr() As Integer
        Get
            Return intSttr
        End Get
        Set(Value As Integer)
            intSttr = Value
        End Set
    End Property

    ''' <summary>
    ''' Both text free fields are limited to 20 characters, so a 25-character value loses its last 5
    ''' characters.
    ''' </summary>
    Public Property Campolivre1() As String
        Get
            Return strCampolivre1
        End Get
        Set(Value As String)
            If Value.Length > 20 Then
                strCampolivre1 = Value.Substring(0, 20)
            Else
                strCampolivre1 = Value
            End If
        End Set
    End Property
    Public Property Campolivre2() As String
        Get
            Return strCampolivre2
        End Get
        Set(Value As String)
            If Value.Length > 20 Then
                strCampolivre2 = Value.Substring(0, 20)
            Else
                strCampolivre2 = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Numeric free fields accept any value of their type; only the string properties apply limits.
    ''' </summary>
    Public Property Campolivre3() As Integer
        Get
            Return intCampolivre3
        End Get
        Set(Value As Integer)
            intCampolivre3 = Value
        End Set
    End Property

    Public Property Campolivre4() As Integer
        Get
            Return intCampolivre4
        End Get
        Set(Value As Integer)
            intCampolivre4 = Value
        End Set
    End Property

    Public Property Campolivre5() As Double
        Get
            Return dblCampolivre5
        End Get
        Set(Value As Double)
            dblCampolivre5 = Value
        End Set
    End Property

    Public Property Campolivre6() As Double
        Get
            Return dblCampolivre6
        End Get
        Set(Value As Double)
            dblCampolivre6 = Value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Read-only form of the same record; once constructed, its values can change only by building a
''' new object.
''' </summary>
Public Class basCADResumo : Inherits absCAD

#Region "Construtores"

    Sub New()
        MyBase.New()
    End Sub

    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts from the mutable form through XML, so the resumo takes a copy of the values and
    ''' later changes to the basCAD do not reach it.
    ''' </summary>
    Sub New(p_objCAD As basCAD)
        MyBase.New(p_objCAD.fnToXml())
    End Sub

#End Region

#Region "Funções"

    ''' <summary>
    ''' Makes an independent copy through the same XML round trip as basCAD.Clone.
    ''' </summary>
    Public Function Clone() As basCADResumo
        Try
            Return New basCADResumo(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Getters only, with no length checks, since the values arrive solely through the constructors
    ''' and the XML path.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Tipo() As Integer
        Get
            Return intTipo
        End Get
    End Property

    Public ReadOnly Property Codigo() As Integer
        Get
            Return intCodigo
        End Get
    End Property

    Public ReadOnly Property Email1() As String
        Get
            Return strEmail1
        End Get
    End Property

    Public ReadOnly Property Email2() As String
        Get
            Return strEmail2
        End Get
    End Property

    Public ReadOnly Property Email3() As String
        Get
            Return strEmail3
        End Get
    End Property
    Public ReadOnly Property Url() As String
        Get
            Return strUrl
        End Get
    End Property
    Public ReadOnly Property Maladireta() As Integer
        Get
            Return intMaladireta
        End Get
    End Property

    Public ReadOnly Property Dtultmov() As String
        Get
            Return strDtultmov
        End Get
    End Property
    Public ReadOnly Property Status() As Integer
        Get
            Return intStatus
        End Get
    End Property

    Public ReadOnly Property Sttr() As Integer
        Get
            Return intSttr
        End Get
    End Property

    Public ReadOnly Property Campolivre1() As String
        Get
            Return strCampolivre1
        End Get
    End Property
    Public ReadOnly Property Campolivre2() As String
        Get
            Return strCampolivre2
        End Get
    End Property

    Public ReadOnly Property Campolivre3() As Integer
        Get
            Return intCampolivre3
        End Get
    End Property

    Public ReadOnly Property Campolivre4() As Integer
        Get
            Return intCampolivre4
        End Get
    End Property

    Public ReadOnly Property Campolivre5() As Double
        Get
            Return dblCampolivre5
        End Get
    End Property

    Public ReadOnly Property Campolivre6() As Double
        Get
            Return dblCampolivre6
        End Get
    End Property

#End Region

End Class

#End Region
