' Holds one record as a fixed set of integer, double and string values that live in fields of
' absNotaFiscalDocumento, and exposes each one as a read/write property. A record can be built
' empty, from an XDocument, or from a basNotaFiscalDocumentoResumo. The last two routes pass the
' XML to the base constructor, so all loading goes through the base class. Clone and the
' conversion to and from the summary both round-trip through fnToXml, so any value that fnToXml
' does not write is lost on a copy. String setters cut their input to fixed lengths, while numeric
' setters store values unchanged.
Imports System.Xml.Linq

''' <summary>
''' Declares no fields of its own: every property reads and writes a field inherited from
''' absNotaFiscalDocumento, the same fields basNotaFiscalDocumentoResumo reads, which is why the two
''' classes can convert into each other through XML.
''' </summary>
Public Class basNotaFiscalDocumento
    Inherits absNotaFiscalDocumento

#Region "Construtores"

    ''' <summary>
    ''' Calls the base parameterless constructor implicitly, so each field starts with whatever
    ''' absNotaFiscalDocumento gives it and is then filled through the setters.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loading from the XDocument is done entirely by the base constructor; the setters below are
    ''' not used on this path, so their length limits are not applied here.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)

        MyBase.New(p_xmlEntrada)

    End Sub

    ''' <summary>
    ''' Converts a read-only summary into an editable record by serializing the summary with fnToXml
    ''' and loading that XML here. Both classes share the same base fields, so values carry across
    ''' unchanged as far as the XML holds them.
    ''' </summary>
    Public Sub New(p_objNotaFiscalDocumentoResumo As basNotaFiscalDocumentoResumo)

        MyBase.New(p_objNotaFiscalDocumentoResumo.fnToXml)

    End Sub

#End Region

#Region "Outros métodos públicos"

    ''' <summary>
    ''' Produces an independent copy by writing this record to XML and loading that XML into a new
    ''' instance, so the copy holds no references to this object's state.
    ''' </summary>
    Public Function Clone() As basNotaFiscalDocumento

        Try

            ' Exceptions raised while producing or loading the XML reach the caller; no partial
            ' copy is returned.
            Return New basNotaFiscalDocumento(Me.fnToXml)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

#Region "Propriedades públicas"

    ''' <summary>
    ''' Integer properties such as Empresa, Seq and Tpmov do no range or sign checks; zero and
    ''' negative values are stored as given.
    ''' </summary>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
        Set(p_intValor As Integer)
            intEmpresa = p_intValor
        End Set
    End Property

    Public Property Seq As Integer
        Get
            Return intSeq
        End Get
        Set(p_intValor As Integer)
            intSeq = p_intValor
        End Set
    End Property

    Public Property Tpmov As Integer
        Get
            Return intTpmov
        End Get
        Set(p_intValor As Integer)
            intTpmov = p_intValor
        End Set
    End Property

    ''' <summary>
    ''' String setters keep at most a fixed number of leading characters, using Left; for Serienf
    ''' the limit is 3, so "ABCD" is stored as "ABC" while "AB" and "" are stored unchanged.
    ''' </summary>
    Public Property Serienf As String
        Get
            Return strSerienf
        End Get
        Set(p_strValor As String)
            ' Length is read before anything else, so assigning Nothing to any of these string
            ' properties raises a NullReferenceException and leaves the stored value as it was.
            If p_strValor.Length > 3 Then
                strSerienf = Left(p_strValor, 3)
            Else
                strSerienf = p_strValor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Numnf keeps 12 characters: a 15-character value such as "000000123456789" is stored as
    ''' "000000123456".
    ''' </summary>
    Public Property Numnf As String
        Get
            Return strNumnf
        End Get
        Set(p_strValor As String)
            If p_strValor.Length > 12 Then
                strNumnf = Left(p_strValor, 12)
            Else
                strNumnf = p_strValor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dtemissao keeps only the first 8 characters; the setter does not parse or check the text as
    ''' a date, so any 8 characters are accepted.
    ''' </summary>
    Public Property Dtemissao As String
        Get
            Return strDtemissao
        End Get
        Set(p_strValor As String)
            If p_strValor.Length > 8 Then
                strDtemissao = Left(p_strValor, 8)
            Else
                strDtemissao = p_strValor
            End If
        End Set
    End Property

    Public Property Codfc As Integer
        Get
            Return intCodfc
        End Get
        Set(p_intValor As Integer)
            intCodfc = p_intValor
        End Set
    End Property

    Public Property Natoper As Integer
        Get
            Return intNatoper
        End Get
        Set(p_intValor As Integer)
            intNatoper = p_intValor
        End Set
    End Property

    ''' <summary>
    ''' Nomenop is limited to 30 characters; text past position 30 is dropped silently, with no
    ''' error.
    ''' </summary>
    Public Property Nomenop As String
        Get
            Return strNomenop
        End Get
        Set(p_strValor As String)
            If p_strValor.Length > 30 Then
                strNomenop = Left(p_strValor, 30)
            Else
                strNomenop = p_strValor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Localicms holds one character: "XY" becomes "X" and an empty string stays empty.
    ''' </summary>
    Public Property Localicms As String
        Get
            Return strLocalicms
        End Get
        Set(p_strValor As String)
            If p_strValor.Length > 1 Then
                strLocalicms = Left(p_strValor, 1)
            Else
                strLocalicms = p_strValor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Double properties from here on, covering tax values, bases, rates and totals, store their
    ''' input exactly, with no rounding and no sign check.
    ''' </summary>
    Public Property Valicms As Double
        Get
            Return dblValicms
        End Get
        Set(p_dblValor As Double)
            dblValicms = p_dblValor
        End Set
    End Property

    Public Property Baseicms As Double
        Get
            Return dblBaseicms
        End Get
        Set(p_dblValor As Double)
            dblBaseicms = p_dblValor
        End Set
    End Property

    Public Property Aliqicms As Double
        Get
            Return dblAliqicms
        End Get
        Set(p_dblValor As Double)
            dblAliqicms = p_dblValor
        End Set
    End Property

    Public Property Valicmssub As Double
        Get
            Return dblValicmssub
        End Get
        Set(p_dblValor As Double)
            dblValicmssub = p_dblValor
        End Set
    End Property

    Public Property Baseicmssub As Double
        Get
            Return dblBaseicmssub
        End Get
        Set(p_dblValor As Double)
            dblBaseicmssub = p_dblValor
        End Set
    End Property

    Public Property Aliqicmssub As Double
        Get
            Return dblAliqicmssub
        End Get
        Set(p_dblValor As Double)
            dblAliqicmssub = p_dblValor
        End Set
    End Property

    Public Property Baseisento As Double
        Get
            Return dblBaseisento
        End Get
        Set(p_dblValor As Double)
            dblBaseisento = p_dblValor
        End Set
    End Property

    Public Property Valipi As Double
        Get
            Return dblValipi
        End Get
        Set(p_dblValor As Double)
            dblValipi = p_dblValor
        End Set
    End Property

    Public Property Baseipi As Double
        Get
            Return dblBaseipi
        End Get
        Set(p_dblValor As Double)
            dblBaseipi = p_dblValor
        End Set
    End Property

    Public Property Aliqipi As Double
        Get
            Return dblAliqipi
        End Get
        Set(p_dblValor As Double)
            dblAliqipi = p_dblValor
        End Set
    End Property

    Public Property Valiss As Double
        Get
            Return dblValiss
        End Get
        Set(p_dblValor As Double)
            dblValiss = p_dblValor
        End Set
    End Property

    Public Property Baseiss As Double
        Get
            Return dblBaseiss
        End Get
        Set(p_dblValor As Double)
            dblBaseiss = p_dblValor
        End Set
    End Property

    Public Property Aliqiss As Double
        Get
            Return dblAliqiss
        End Get
        Set(p_dblValor As Double)
            dblAliqiss = p_dblValor
        End Set
    End Property

    Public Property Valdesc As Double
        Get
            Return dblValdesc
        End Get
        Set(p_dblValor As Double)
            dblValdesc = p_dblValor
        End Set
    End Property

    Public Property Valacresc As Double
        Get
            Return dblValacresc
        End Get
        Set(p_dblValor As Double)
            dblValacresc = p_dblValor
        End Set
    End Property

    Public Property Valprod As Double
        Get
            Return dblValprod
        End Get
        Set(p_dblValor As Double)
            dblValprod = p_dblValor
        End Set
    End Property

    Public Property Valseguro As Double
        Get
            Return dblValseguro
        End Get
        Set(p_dblValor As Double)
            dblValseguro = p_dblValor
        End Set
    End Property

    Public Property Valfrete As Double
        Get
            Return dblValfrete
        End Get
        Set(p_dblValor As Double)
            dblValfrete = p_dblValor
        End Set
    End Property

    ''' <summary>
    ''' Valnota is stored independently of Valprod, Valfrete, Valseguro, Valdesc and the other
    ''' amounts; the class never sums or checks them against each other.
    ''' </summary>
    Public Property Valnota As Double
        Get
            Return dblValnota
        End Get
        Set(p_dblValor As Double)
            dblValnota = p_dblValor
        End Set
    End Property

    ''' <summary>
    ''' Status and Statu are backed by two different fields, intStatus and intStatu, so assigning
    ''' one never changes the other.
    ''' </summary>
    Public Property Status As Integer
        Get
            Return intStatus
        End Get
        Set(p_intValor As Integer)
            intStatus = p_intValor
        End Set
    End Property

    ''' <summary>
    ''' Dtcanc follows the same 8-character cut as Dtemissao, and its content is not validated
    ''' either.
    ''' </summary>
    Public Property Dtcanc As String
        Get
            Return strDtcanc
        End Get
        Set(p_strValor As String)
            If p_strValor.Length > 8 Then
                strDtcanc = Left(p_strValor, 8)
            Else
                strDtcanc = p_strValor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sttr is a plain integer with no checks, stored in its own field intSttr.
    ''' </summary>
    Public Property Sttr As Integer
        Get
            Return intSttr
        End Get
        Set(p_intValor As Integer)
            intSttr = p_intValor
        End Set
    End Property

    Public Property Statu As Integer
        Get
            Return intStatu
        End Get
        Set(p_intValor As Integer)
            intStatu = p_intValor
        End Set
    End Property

    ''' <summary>
    ''' Cont1, Cont2, Valor1 and Valor2 are stored as given with no limits; only their Texto1 and
    ''' Texto2 counterparts are truncated.
    ''' </summary>
    Public Property Cont1 As Integer
        Get
            Return intCont1
        End Get
        Set(p_intValor As Integer)
            intCont1 = p_intValor
        End Set
    End Property

    Public Property Cont2 As Integer
        Get
            Return intCont2
        End Get
        Set(p_intValor As Integer)
            intCont2 = p_intValor
        End Set
    End Property

    Public Property Valor1 As Double
        Get
            Return dblValor1
        End Get
        Set(p_dblValor As Double)
            dblValor1 = p_dblValor
        End Set
    End Property

    Public Property Valor2 As Double
        Get
            Return dblValor2
        End Get
        Set(p_dblValor As Double)
            dblValor2 = p_dblValor
        End Set
    End Property

    ''' <summary>
    ''' Texto1 keeps at most 50 characters: a 60-character value loses its last 10.
    ''' </summary>
    Public Property Texto1 As String
        Get
            Return strTexto1
        End Get
        Set(p_strValor As String)
            If p_strValor.Length > 50 Then
                strTexto1 = Left(p_strValor, 50)
            Else
                strTexto1 = p_strValor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Texto2 is cut at 50 characters independently of Texto1; the two fields never share or spill
    ''' over content.
    ''' </summary>
    Public Property Texto2 As String
        Get
            Return strTexto2
        End Get
        Set(p_strValor As String)
            If p_strValor.Length > 50 Then
                strTexto2 = Left(p_strValor, 50)
            Else
                strTexto2 = p_strValor
            End If
        End Set
    End Property

    Public Property Valdespacess As Double
        Get
            Return dblValdespacess
        End Get
        Set(p_dblValor As Double)
            dblValdespacess = p_dblValor
        End Set
    End Property

    Public Property Impimposto As Double
        Get
            Return dblImpimposto
        End Get
        Set(p_dblValor As Double)
            dblImpimposto = p_dblValor
        End Set
    End Property

    Public Property Imppis As Double
        Get
            Return dblImppis
        End Get
        Set(p_dblValor As Double)
            dblImppis = p_dblValor
        End Set
    End Property

    Public Property Impcofins As Double
        Get
            Return dblImpcofins
        End Get
        Set(p_dblValor As Double)
            dblImpcofins = p_dblValor
        End Set
    End Property

    Public Property Valdesczona As Double
        Get
            Return dblValdesczona
        End Get
        Set(p_dblValor As Double)
            dblValdesczona = p_dblValor
        End Set
    End Property

    ''' <summary>
    ''' Each retention amount (Valret...) and its percentage (Perret...) are separate fields;
    ''' setting the percentage does not recompute the amount, and the two are never checked against
    ''' each other.
    ''' </summary>
    Public Property Valretpis As Double
        Get
            Return dblValretpis
        End Get
        Set(p_dblValor As Double)
            dblValretpis = p_dblValor
        End Set
    End Property

    Public Property Perretpis As Double
        Get
            Return dblPerretpis
        End Get
        Set(p_dblValor As Double)
            dblPerretpis = p_dblValor
        End Set
    End Property

    Public Property Valretcsll As Double
        Get
            Return dblValretcsll
        End Get
        Set(p_dblValor As Double)
            dblValretcsll = p_dblValor
        End Set
    End Property

    Public Property Perretcsll As Double
        Get
            Return dblPerretcsll
        End Get
        Set(p_dblValor As Double)
            dblPerretcsll = p_dblValor
        End Set
    End Property

    Public Property Valretcofins As Double
        Get
            Return dblValretcofins
        End Get
        Set(p_dblValor As Double)
            dblValretcofins = p_dblValor
        End Set
    End Property

    Public Property Perretcofins As Double
        Get
            Return dblPerretcofins
        End Get
        Set(p_dblValor As Double)
            dblPerretcofins = p_dblValor
        End Set
    End Property

    Public Property Valretir As Double
        Get
            Return dblValretir
        End Get
        Set(p_dblValor As Double)
            dblValretir = p_dblValor
        End Set
    End Property

    Public Property Perretir As Double
        Get
            Return dblPerretir
        End Get
        Set(p_dblValor As Double)
            dblPerretir = p_dblValor
        End Set
    End Property

    Public Property Valretinss As Double
        Get
            Return dblValretinss
        End Get
        Set(p_dblValor As Double)
            dblValretinss = p_dblValor
        End Set
    End Property

    Public Property Perretinss As Double
        Get
            Return dblPerretinss
        End Get
        Set(p_dblValor As Double)
            dblPerretinss = p_dblValor
        End Set
    End Property

    ''' <summary>
    ''' Valretiss and Perretiss close the set of values that fnToXml carries through Clone and the
    ''' conversion to the summary.
    ''' </summary>
    Public Property Valretiss As Double
        Get
            Return dblValretiss
        End Get
        Set(p_dblValor As Double)
            dblValretiss = p_dblValor
        End Set
    End Property

    Public Property Perretiss As Double
        Get
            Return dblPerretiss
        End Get
        Set(p_dblValor As Double)
            dblPerretiss = p_dblValor
        End Set
    End Property

#End Region

End Class
