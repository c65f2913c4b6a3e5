''' <summary>
''' Read-only view of a record whose fields live in the base class absTBDOCCF, exposing each one
''' through a getter with no setter. Instances are built empty, from an XML document, or from an
''' editable basTBDOCCF by passing that object's fnToXml result to the XML constructor. Clone
''' repeats the same path on itself. Nothing in this class changes a field after construction.
''' </summary>
Public Class basTBDOCCFResumo
    Inherits absTBDOCCF

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Takes the editable form through its XML rather than copying fields one by one. A Nothing
    ''' argument raises NullReferenceException when fnToXml is called.
    ''' </summary>
    Public Sub New(p_objTBDOCCF As basTBDOCCF)
        MyBase.New(p_objTBDOCCF.fnToXml)
    End Sub
#Region "Funções"

    ''' <summary>
    ''' The copy is rebuilt from this instance's own XML, so it is a separate object, read through
    ''' the same constructor as any incoming document.
    ''' </summary>
    Public Function Clone() As basTBDOCCFResumo
        Try
            Return New basTBDOCCFResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Each property returns an inherited field directly. The return types follow those fields, so
    ''' text-valued codes and dates come back as stored strings without parsing.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get

    End Property

    Public ReadOnly Property Numpdv() As Integer
        Get
            Return intNumpdv
        End Get

    End Property

    Public ReadOnly Property Dataabert() As String
        Get
            Return strDataabert
        End Get

    End Property


    Public ReadOnly Property Numcupom() As Integer
        Get
            Return intNumcupom
        End Get

    End Property

    Public ReadOnly Property Numparcela() As Integer
        Get
            Return intNumparcela
        End Get

    End Property


    Public ReadOnly Property Sitparcela() As Integer
        Get
            Return intSitparcela
        End Get

    End Property

    Public ReadOnly Property Codtrans() As Integer
        Get
            Return intCodtrans
        End Get

    End Property


    Public ReadOnly Property Tppagrec() As String
        Get
            Return strTppagrec
        End Get

    End Property

    Public ReadOnly Property Ncupomimp() As Integer
        Get
            Return intNcupomimp
        End Get

    End Property


    Public ReadOnly Property Tpdup() As Integer
        Get
            Return intTpdup
        End Get

    End Property

    Public ReadOnly Property Tpcodigo() As String
        Get
            Return strTpcodigo
        End Get

    End Property


    Public ReadOnly Property Codigo() As Integer
        Get
            Return intCodigo
        End Get

    End Property


    Public ReadOnly Property Numdup() As String
        Get
            Return strNumdup
        End Get

    End Property

    Public ReadOnly Property Dtemiss() As String
        Get
            Return strDtemiss
        End Get

    End Property

    ''' <summary>
    ''' Valor is the only Double among these properties; every other numeric value is Integer.
    ''' </summary>
    Public ReadOnly Property Valor() As Double
        Get
            Return dblValor
        End Get

    End Property

    Public ReadOnly Property Seq() As Integer
        Get
            Return intSeq
        End Get

    End Property

    ''' <summary>
    ''' Status is an Integer here, unlike the one-character text Status in the XmlNFE classes.
    ''' </summary>
    Public ReadOnly Property Status() As Integer
        Get
            Return intStatus
        End Get

    End Property

    Public ReadOnly Property Statuscnv() As Integer
        Get
            Return intStatuscnv
        End Get

    End Property


    Public ReadOnly Property Statusdoc() As Integer
        Get
            Return intStatusdoc
        End Get

    End Property

    ''' <summary>
    ''' Dtinc, Hrinc, Dtatu and Hratu are separate strings, returned exactly as held with no
    ''' combining or parsing.
    ''' </summary>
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

    Public ReadOnly Property Statussel() As Integer
        Get
            Return intStatussel
        End Get

    End Property


    Public ReadOnly Property Idtitulosub() As Integer
        Get
            Return intIdtitulosub
        End Get

    End Property

    Public ReadOnly Property Seqtrans() As Integer
        Get
            Return intSeqtrans
        End Get

    End Property

    Public ReadOnly Property Idtitulo() As Integer
        Get
            Return intIdtitulo
        End Get

    End Property


#End Region

End Class
