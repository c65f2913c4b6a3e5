' Gives a read-only view of the same record held in absNotaFiscalDocumento fields, exposing every
' value through getters only. Its values can be set only when an instance is built, either from an
' XDocument or by serializing a full basNotaFiscalDocumento with fnToXml. Because there are no
' setters, the length limits of the full class's setters are never applied here; values arrive as
' the base constructor loads them. Clone and conversion both copy through XML, so an instance can
' be duplicated or turned back into an editable basNotaFiscalDocumento.
Imports System.Xml.Linq

''' <summary>
''' Shares all backing fields with basNotaFiscalDocumento through the common base class, so the
''' getters here return the same fields the full class edits.
''' </summary>
Public Class basNotaFiscalDocumentoResumo
    Inherits absNotaFiscalDocumento

#Region "Construtores"

    ''' <summary>
    ''' With no setters, an instance made here keeps the base class's starting field values for its
    ''' whole life.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The base constructor fills every field from the XDocument; this is the only way, besides
    ''' conversion, to give the summary data.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)

        MyBase.New(p_xmlEntrada)

    End Sub

    ''' <summary>
    ''' Takes a snapshot of an editable record: later changes to that basNotaFiscalDocumento do not
    ''' reach this summary, because only its XML is read here.
    ''' </summary>
    Public Sub New(p_objNotaFiscalDocumento As basNotaFiscalDocumento)

        MyBase.New(p_objNotaFiscalDocumento.fnToXml)

    End Sub

#End Region

#Region "Outros métodos públicos"

    ''' <summary>
    ''' Returns a separate summary built from this instance's own XML, so the original and the copy
    ''' share no state.
    ''' </summary>
    Public Function Clone() As basNotaFiscalDocumentoResumo

        Try

            ' Any exception thrown while writing or reading the XML passes to the caller.
            Return New basNotaFiscalDocumentoResumo(Me.fnToXml)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

#Region "Propriedades públicas"

    ''' <summary>
    ''' Each getter returns its inherited field directly, with no formatting or conversion.
    ''' </summary>
    Public ReadOnly Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Seq As Integer
        Get
            Return intSeq
        End Get
    End Property

    Public ReadOnly Property Tpmov As Integer
        Get
            Return intTpmov
        End Get
    End Property

    ''' <summary>
    ''' String values such as Serienf may be longer than the full class allows, because nothing here
    ''' cuts them to 3 characters.
    ''' </summary>
    Public ReadOnly Property Serienf As String
        Get
            Return strSerienf
        End Get
    End Property

    Public ReadOnly Property Numnf As String
        Get
            Return strNumnf
        End Get
    End Property

    ''' <summary>
    ''' Dtemissao and Dtcanc are returned as raw strings, exactly as loaded, and are not parsed as
    ''' dates.
    ''' </summary>
    Public ReadOnly Property Dtemissao As String
        Get
            Return strDtemissao
        End Get
    End Property

    Public ReadOnly Property Codfc As Integer
        Get
            Return intCodfc
        End Get
    End Property

    Public ReadOnly Property Natoper As Integer
        Get
            Return intNatoper
        End Get
    End Property

    Public ReadOnly Property Nomenop As String
        Get
            Return strNomenop
        End Get
    End Property

    Public ReadOnly Property Localicms As String
        Get
            Return strLocalicms
        End Get
    End Property

    Public ReadOnly Property Valicms As Double
        Get
            Return dblValicms
        End Get
    End Property

    Public ReadOnly Property Baseicms As Double
        Get
            Return dblBaseicms
        End Get
    End Property

    Public ReadOnly Property Aliqicms As Double
        Get
            Return dblAliqicms
        End Get
    End Property

    Public ReadOnly Property Valicmssub As Double
        Get
            Return dblValicmssub
        End Get
    End Property

    Public ReadOnly Property Baseicmssub As Double
        Get
            Return dblBaseicmssub
        End Get
    End Property

    Public ReadOnly Property Aliqicmssub As Double
        Get
            Return dblAliqicmssub
        End Get
    End Property

    Public ReadOnly Property Baseisento As Double
        Get
            Return dblBaseisento
        End Get
    End Property

    Public ReadOnly Property Valipi As Double
        Get
            Return dblValipi
        End Get
    End Property

    Public ReadOnly Property Baseipi As Double
        Get
            Return dblBaseipi
        End Get
    End Property

    Public ReadOnly Property Aliqipi As Double
        Get
            Return dblAliqipi
        End Get
    End Property

    Public ReadOnly Property Valiss As Double
        Get
            Return dblValiss
        End Get
    End Property

    Public ReadOnly Property Baseiss As Double
        Get
            Return dblBaseiss
        End Get
    End Property

    Public ReadOnly Property Aliqiss As Double
        Get
            Return dblAliqiss
        End Get
    End Property

    Public ReadOnly Property Valdesc As Double
        Get
            Return dblValdesc
        End Get
    End Property

    Public ReadOnly Property Valacresc As Double
        Get
            Return dblValacresc
        End Get
    End Property

    Public ReadOnly Property Valprod As Double
        Get
            Return dblValprod
        End Get
    End Property

    Public ReadOnly Property Valseguro As Double
        Get
            Return dblValseguro
        End Get
    End Property

    Public ReadOnly Property Valfrete As Double
        Get
            Return dblValfrete
        End Get
    End Property

    Public ReadOnly Property Valnota As Double
        Get
            Return dblValnota
        End Get
    End Property

    ''' <summary>
    ''' Status reads intStatus, while Statu, further down, reads a different field, intStatu.
    ''' </summary>
    Public ReadOnly Property Status As Integer
        Get
            Return intStatus
        End Get
    End Property

    Public ReadOnly Property Dtcanc As String
        Get
            Return strDtcanc
        End Get
    End Property

    Public ReadOnly Property Sttr As Integer
        Get
            Return intSttr
        End Get
    End Property

    Public ReadOnly Property Statu As Integer
        Get
            Return intStatu
        End Get
    End Property

    Public ReadOnly Property Cont1 As Integer
        Get
            Return intCont1
        End Get
    End Property

    Public ReadOnly Property Cont2 As Integer
        Get
            Return intCont2
        End Get
    End Property

    Public ReadOnly Property Valor1 As Double
        Get
            Return dblValor1
        End Get
    End Property

    Public ReadOnly Property Valor2 As Double
        Get
            Return dblValor2
        End Get
    End Property

    ''' <summary>
    ''' Texto1 and Texto2 are returned as loaded, with no 50-character cut on this path.
    ''' </summary>
    Public ReadOnly Property Texto1 As String
        Get
            Return strTexto1
        End Get
    End Property

    Public ReadOnly Property Texto2 As String
        Get
            Return strTexto2
        End Get
    End Property

    Public ReadOnly Property Valdespacess As Double
        Get
            Return dblValdespacess
        End Get
    End Property

    Public ReadOnly Property Impimposto As Double
        Get
            Return dblImpimposto
        End Get
    End Property

    Public ReadOnly Property Imppis As Double
        Get
            Return dblImppis
        End Get
    End Property

    Public ReadOnly Property Impcofins As Double
        Get
            Return dblImpcofins
        End Get
    End Property

    Public ReadOnly Property Valdesczona As Double
        Get
            Return dblValdesczona
        End Get
    End Property

    Public ReadOnly Property Valretpis As Double
        Get
            Return dblValretpis
        End Get
    End Property

    ''' <summary>
    ''' Percentages and amounts are only read here; nothing is derived or recalculated when they are
    ''' returned.
    ''' </summary>
    Public ReadOnly Property Perretpis As Double
        Get
            Return dblPerretpis
        End Get
    End Property

    Public ReadOnly Property Valretcsll As Double
        Get
            Return dblValretcsll
        End Get
    End Property

    Public ReadOnly Property Perretcsll As Double
        Get
            Return dblPerretcsll
        End Get
    End Property

    Public ReadOnly Property Valretcofins As Double
        Get
            Return dblValretcofins
        End Get
    End Property

    Public ReadOnly Property Perretcofins As Double
        Get
            Return dblPerretcofins
        End Get
    End Property

    Public ReadOnly Property Valretir As Double
        Get
            Return dblValretir
        End Get
    End Property

    Public ReadOnly Property Perretir As Double
        Get
            Return dblPerretir
        End Get
    End Property

    Public ReadOnly Property Valretinss As Double
        Get
            Return dblValretinss
        End Get
    End Property

    Public ReadOnly Property Perretinss As Double
        Get
            Return dblPerretinss
        End Get
    End Property

    Public ReadOnly Property Valretiss As Double
        Get
            Return dblValretiss
        End Get
    End Property

    ''' <summary>
    ''' Perretiss is the last field exposed, matching the full class one for one.
    ''' </summary>
    Public ReadOnly Property Perretiss As Double
        Get
            Return dblPerretiss
        End Get
    End Property

#End Region

End Class
