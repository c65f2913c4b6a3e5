' Holds one record of nineteen values and converts it to and from a flat XML document whose root
' is StatusNotaFiscal, with one child element per value. The abstract base owns the shared fields,
' the writer fnToXml and the private reader sbMontaPorXml. Its two subclasses differ only in
' access: basStatusNotaFiscal exposes editable properties that cut strings to fixed lengths, and
' basStatusNotaFiscalResumo exposes read-only getters. Every copy between the two subclasses, and
' every Clone, serializes the source with fnToXml and rebuilds the target through the XML
' constructor. Because of that round trip, the element names written in fnToXml and read in
' sbMontaPorXml must stay identical.
Imports System.Xml

Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Shared state and XML mapping for both subclasses; being MustInherit, it is only created through
''' basStatusNotaFiscal or basStatusNotaFiscalResumo, whose properties reach the Protected fields
''' directly.
''' </summary>
Public MustInherit Class absStatusNotaFiscal

#Region "Atributos da Classe"

    '--- Atributos da Classe
    Protected intEmpresa As Integer
    Protected intTpmov As Integer
    Protected intTmhnf As Integer
    Protected strNumnf As String
    Protected strSerienf As String
    Protected strNumsl As String
    Protected strSerselo As String
    Protected dblValornf As Double
    Protected strDtproc As String
    Protected intNumdoc As Integer
    Protected intPrimitem As Integer
    Protected intUltitem As Integer
    Protected intQtditens As Integer
    Protected intTamdescr As Integer
    Protected strStatus As String
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Cria uma nova instância de uma StatusNotaFiscal
    ''' </summary>
    Public Sub New()
        Try

            ' Numbers start at 0 and strings at "", so a fresh object serializes to a root holding
            ' nineteen children that are either 0 or empty.
            Me.intEmpresa = 0
            Me.intTpmov = 0
            Me.intTmhnf = 0
            Me.strNumnf = ""
            Me.strSerienf = ""
            Me.strNumsl = ""
            Me.strSerselo = ""
            Me.dblValornf = 0
            Me.strDtproc = ""
            Me.intNumdoc = 0
            Me.intPrimitem = 0
            Me.intUltitem = 0
            Me.intQtditens = 0
            Me.intTamdescr = 0
            Me.strStatus = ""
            Me.strDtinc = ""
            Me.strHrinc = ""
            Me.strDtatu = ""
            Me.strHratu = ""

        Catch ex As Exception

            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Cria uma nova instância de uma StatusNotaFiscal, apartir do seu respectivo xml
    ''' </summary>
    ''' <param name="p_xmlEntrada">Xml de dados da StatusNotaFiscal</param>
    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            ' No defaults are assigned before reading, so every field comes from the document; a
            ' string element that is absent leaves its field as Nothing instead of "".
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Métodos Públicos"


    ''' <summary>
    ''' Gera um xml com os dados do objeto
    ''' </summary>
    Public Function fnToXml() As Xml.Linq.XDocument
        Try
            '--- Declara variáveis
            Dim xmlRetorno As Xml.Linq.XDocument

            '--- Gera estrutura do xml
            xmlRetorno = New XDocument(
                New XElement(XName.Get("StatusNotaFiscal", ""), ""))

            '--- Preenche campos do xml
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Empresa", ""), intEmpresa))
            ' Each Add looks the root up again by name and takes First; that is the single root
            ' created just above, so every child lands under it.
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Tpmov", ""), intTpmov))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Tmhnf", ""), intTmhnf))
            ' A string field that is Nothing yields an element with no content, and reading that
            ' element back gives "", so a round trip turns Nothing into an empty string.
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Numnf", ""), strNumnf))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Serienf", ""), strSerienf))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Numsl", ""), strNumsl))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Serselo", ""), strSerselo))
            ' XElement formats the Double through XmlConvert, which always uses a period as the
            ' decimal separator whatever the current culture, so 1234.5 is written as "1234.5".
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Valornf", ""), dblValornf))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Dtproc", ""), strDtproc))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Numdoc", ""), intNumdoc))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Primitem", ""), intPrimitem))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Ultitem", ""), intUltitem))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Qtditens", ""), intQtditens))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Tamdescr", ""), intTamdescr))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Status", ""), strStatus))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Dtinc", ""), strDtinc))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Hrinc", ""), strHrinc))
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Dtatu", ""), strDtatu))
            ' Hratu is the last child; sbMontaPorXml reads by element name, not by position, so
            ' the order here does not affect loading.
            xmlRetorno.Elements(XName.Get("StatusNotaFiscal", "")).First.Add(
                New XElement(XName.Get("Hratu", ""), strHratu))

            '--- Retorna valor
            Return xmlRetorno

        Catch ex As Exception

            Throw ex

        End Try
    End Function

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Monta this, apartir do respectivo xml
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            ' The lookup goes from the root to the named child, and VB's Value on the resulting
            ' sequence returns the text of the first match, or Nothing if there is none, so any
            ' duplicate child after the first is ignored.
            intEmpresa = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Empresa", "")).Value)

            ' Numeric elements pass through fnToDbl from the imported global module before being
            ' stored in the Integer fields, unlike the string elements, which are copied as text.
            intTpmov = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Tpmov", "")).Value)

            intTmhnf = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Tmhnf", "")).Value)

            ' Strings are taken unchanged, so the length caps that basStatusNotaFiscal applies in
            ' its setters do not apply here; a 15-character Numnf in the XML stays 15 characters.
            strNumnf = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Numnf", "")).Value

            strSerienf = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Serienf", "")).Value

            strNumsl = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Numsl", "")).Value

            strSerselo = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Serselo", "")).Value

            ' Valornf is the only Double field, so its converted value is stored without being
            ' narrowed to an integer.
            dblValornf = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Valornf", "")).Value)

            strDtproc = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Dtproc", "")).Value

            intNumdoc = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Numdoc", "")).Value)

            intPrimitem = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Primitem", "")).Value)

            intUltitem = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Ultitem", "")).Value)

            intQtditens = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Qtditens", "")).Value)

            intTamdescr = fnToDbl(p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Tamdescr", "")).Value)

            ' Status is read whole here, even though the editable setter keeps only one character,
            ' so a longer status in the XML survives loading.
            strStatus = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Status", "")).Value

            strDtinc = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Dtinc", "")).Value

            strHrinc = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Hrinc", "")).Value

            strDtatu = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Dtatu", "")).Value

            ' After this assignment every field has been replaced; an exception on any earlier
            ' line leaves the object partly filled, but the constructor rethrows, so the caller
            ' never receives that object.
            strHratu = p_xmlEntrada.Elements(
                                                    XName.Get("StatusNotaFiscal", "")).
                                                    Elements(XName.Get("Hratu", "")).Value

        Catch ex As Exception

            Throw ex

        End Try
    End Sub

#End Region

End Class


''' <summary>
''' Editable form of the record; its string setters enforce maximum lengths, while the XML
''' constructor and the Resumo copy constructor fill fields without those limits.
''' </summary>
Public Class basStatusNotaFiscal
    Inherits absStatusNotaFiscal

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a read-only Resumo into an editable copy by passing its XML through the base
    ''' reader; values keep the lengths they had in the source, even if they exceed the setters'
    ''' caps.
    ''' </summary>
    Public Sub New(ByVal p_objStatusNotaFiscalResumo As basStatusNotaFiscalResumo)
        MyBase.New(p_objStatusNotaFiscalResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' The copy is independent because it is rebuilt from a new XML document, so a field added to
    ''' one of fnToXml and sbMontaPorXml but not the other is silently lost in clones.
    ''' </summary>
    Public Function Clone() As basStatusNotaFiscal
        Try
            Return New basStatusNotaFiscal(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    Public Property Tpmov() As Integer
        Get
            Return intTpmov
        End Get
        Set(ByVal Value As Integer)
            intTpmov = Value
        End Set
    End Property

    Public Property Tmhnf() As Integer
        Get
            Return intTmhnf
        End Get
        Set(ByVal Value As Integer)
            intTmhnf = Value
        End Set
    End Property

    Public Property Numnf() As String
        Get
            Return strNumnf
        End Get
        Set(ByVal Value As String)
            ' Value must not be Nothing because Length is read before any check; longer input is
            ' cut to its first 12 characters, so "1234567890123" is stored as "123456789012", and
            ' 12 or fewer are kept as given.
            If Value.Length > 12 Then
                strNumnf = Value.Substring(0, 12)
            Else
                strNumnf = Value
            End If
        End Set
    End Property

    Public Property Serienf() As String
        Get
            Return strSerienf
        End Get
        Set(ByVal Value As String)
            ' Keeps at most 3 characters, so "ABCD" becomes "ABC" and "" stays "".
            If Value.Length > 3 Then
                strSerienf = Value.Substring(0, 3)
            Else
                strSerienf = Value
            End If
        End Set
    End Property

    Public Property Numsl() As String
        Get
            Return strNumsl
        End Get
        Set(ByVal Value As String)
            ' Same 12-character cap as Numnf: a 14-character value keeps only characters 1 to 12.
            If Value.Length > 12 Then
                strNumsl = Value.Substring(0, 12)
            Else
                strNumsl = Value
            End If
        End Set
    End Property

    Public Property Serselo() As String
        Get
            Return strSerselo
        End Get
        Set(ByVal Value As String)
            ' Same 3-character cap as Serienf; shorter values, including "", are stored unchanged.
            If Value.Length > 3 Then
                strSerselo = Value.Substring(0, 3)
            Else
                strSerselo = Value
            End If
        End Set
    End Property

    Public Property Valornf() As Double
        Get
            Return dblValornf
        End Get
        Set(ByVal Value As Double)
            ' Numeric setters store the value with no range check, so negative or zero amounts are
            ' accepted as given.
            dblValornf = Value
        End Set
    End Property

    Public Property Dtproc() As String
        Get
            Return strDtproc
        End Get
        Set(ByVal Value As String)
            ' Capped at 8 characters, so "ABCDEFGHIJ" becomes "ABCDEFGH"; the content is not
            ' checked for any date format.
            If Value.Length > 8 Then
                strDtproc = Value.Substring(0, 8)
            Else
                strDtproc = Value
            End If
        End Set
    End Property

    Public Property Numdoc() As Integer
        Get
            Return intNumdoc
        End Get
        Set(ByVal Value As Integer)
            ' No check ties Numdoc, Primitem, Ultitem and Qtditens together; each is stored on its
            ' own exactly as given.
            intNumdoc = Value
        End Set
    End Property

    Public Property Primitem() As Integer
        Get
            Return intPrimitem
        End Get
        Set(ByVal Value As Integer)
            intPrimitem = Value
        End Set
    End Property

    Public Property Ultitem() As Integer
        Get
            Return intUltitem
        End Get
        Set(ByVal Value As Integer)
            intUltitem = Value
        End Set
    End Property

    Public Property Qtditens() As Integer
        Get
            Return intQtditens
        End Get
        Set(ByVal Value As Integer)
            intQtditens = Value
        End Set
    End Property

    Public Property Tamdescr() As Integer
        Get
            Return intTamdescr
        End Get
        Set(ByVal Value As Integer)
            intTamdescr = Value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal Value As String)
            ' Keeps only the first character, so "AB" becomes "A"; a one-character value or "" is
            ' stored unchanged.
            If Value.Length > 1 Then
                strStatus = Value.Substring(0, 1)
            Else
                strStatus = Value
            End If
        End Set
    End Property

    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(ByVal Value As String)
            ' Capped at 8 characters, like Dtproc and Dtatu; the text is not parsed or validated
            ' in any way.
            If Value.Length > 8 Then
                strDtinc = Value.Substring(0, 8)
            Else
                strDtinc = Value
            End If
        End Set
    End Property

    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(ByVal Value As String)
            ' Capped at 6 characters, so "ABCDEFGH" becomes "ABCDEF"; Hratu below uses the same
            ' limit.
            If Value.Length > 6 Then
                strHrinc = Value.Substring(0, 6)
            Else
                strHrinc = Value
            End If
        End Set
    End Property

    Public Property Dtatu() As String
        Get
            Return strDtatu
        End Get
        Set(ByVal Value As String)
            ' Same 8-character cap as Dtinc; passing Nothing fails on Length before any assignment
            ' happens.
            If Value.Length > 8 Then
                strDtatu = Value.Substring(0, 8)
            Else
                strDtatu = Value
            End If
        End Set
    End Property

    Public Property Hratu() As String
        Get
            Return strHratu
        End Get
        Set(ByVal Value As String)
            ' Same 6-character cap as Hrinc; exactly 6 characters are stored unchanged.
            If Value.Length > 6 Then
                strHratu = Value.Substring(0, 6)
            Else
                strHratu = Value
            End If
        End Set
    End Property

End Class


''' <summary>
''' Read-only view of the same fields; after construction no member here changes state, so data
''' enters only through XML, the default constructor, or a copy of basStatusNotaFiscal.
''' </summary>
Public Class basStatusNotaFiscalResumo
    Inherits absStatusNotaFiscal

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Fills the fields straight from the document, so string lengths are whatever the XML holds;
    ''' the caps of the editable class are never applied here.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Copies an editable instance by serializing it with fnToXml and reading the result back, so
    ''' both objects share no state once construction ends.
    ''' </summary>
    Public Sub New(ByVal p_objStatusNotaFiscal As basStatusNotaFiscal)
        MyBase.New(p_objStatusNotaFiscal.fnToXml)
    End Sub

    ''' <summary>
    ''' Rebuilt through XML like the editable Clone, so a string field that was Nothing comes back
    ''' as "" in the copy.
    ''' </summary>
    Public Function Clone() As basStatusNotaFiscalResumo
        Try
            Return New basStatusNotaFiscalResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Getters return the Protected field directly; since there are no setters, a value that
    ''' arrived as Nothing through XML stays Nothing when read.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Tpmov() As Integer
        Get
            Return intTpmov
        End Get
    End Property

    Public ReadOnly Property Tmhnf() As Integer
        Get
            Return intTmhnf
        End Get
    End Property

    Public ReadOnly Property Numnf() As String
        Get
            Return strNumnf
        End Get
    End Property

    Public ReadOnly Property Serienf() As String
        Get
            Return strSerienf
        End Get
    End Property

    Public ReadOnly Property Numsl() As String
        Get
            Return strNumsl
        End Get
    End Property

    Public ReadOnly Property Serselo() As String
        Get
            Return strSerselo
        End Get
    End Property

    Public ReadOnly Property Valornf() As Double
        Get
            Return dblValornf
        End Get
    End Property

    Public ReadOnly Property Dtproc() As String
        Get
            Return strDtproc
        End Get
    End Property

    Public ReadOnly Property Numdoc() As Integer
        Get
            Return intNumdoc
        End Get
    End Property

    Public ReadOnly Property Primitem() As Integer
        Get
            Return intPrimitem
        End Get
    End Property

    Public ReadOnly Property Ultitem() As Integer
        Get
            Return intUltitem
        End Get
    End Property

    Public ReadOnly Property Qtditens() As Integer
        Get
            Return intQtditens
        End Get
    End Property

    Public ReadOnly Property Tamdescr() As Integer
        Get
            Return intTamdescr
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            Return strStatus
        End Get
    End Property

    Public ReadOnly Property Dtinc() As String
        Get
            Return strDtinc
        End Get
    End Property

    Public ReadOnly Property Hrinc() As String
        Get
            Return strHrinc
        End Get
    End Property

    Public ReadOnly Property Dtatu() As String
        Get
            Return strDtatu
        End Get
    End Property

    Public ReadOnly Property Hratu() As String
        Get
            Return strHratu
        End Get
    End Property

End Class
