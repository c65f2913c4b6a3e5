' Holds the header fields of a fiscal note in two forms over the shared base absHeaderNotaFiscal:
' an editable one and a read-only one. Both read and write the same backing fields (intEmpresa,
' strNumnf and so on). Cloning and converting between the two forms always go through the base's
' fnToXml output and the XDocument constructor. So a copy keeps only what that XML round-trip
' carries. The editable setters cut strings to fixed maximum lengths before storing them.
Imports System.Xml.Linq

Public Class basHeaderNotaFiscal
    Inherits absHeaderNotaFiscal

#Region " Construtores da classe"
    Public Sub New()
    End Sub
    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Builds the editable form from a summary by serializing it to XML and reloading it. Passing
    ''' Nothing fails with a NullReferenceException on the fnToXml call.
    ''' </summary>
    Sub New(p_objHeaderNotaFiscalResumo As basHeaderNotaFiscalResumo)
        MyBase.New(p_objHeaderNotaFiscalResumo.fnToXml)
    End Sub
#End Region
    ''' <summary>
    ''' The copy is rebuilt from this object's own XML, not field by field. Any field that fnToXml
    ''' does not write comes back with the base constructor's default.
    ''' </summary>
    Public Function Clone() As basHeaderNotaFiscal
        Try
            Return New basHeaderNotaFiscal(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The integer properties Empresa and Tpmov store any value unchanged, with no range check.
    ''' </summary>
    Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property
    Property Tpmov() As Integer
        Get
            Return intTpmov
        End Get
        Set(ByVal Value As Integer)
            intTpmov = Value
        End Set
    End Property
    ''' <summary>
    ''' Keeps at most 3 characters, so "12345" is stored as "123". Value must not be Nothing, or the
    ''' Length check throws.
    ''' </summary>
    Property Serienf() As String
        Get
            Return strSerienf
        End Get
        Set(ByVal Value As String)
            If Value.Length > 3 Then
                strSerienf = Value.Substring(0, 3)
            Else
                strSerienf = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Keeps at most 12 characters, so a 14-character number loses its last 2 characters.
    ''' </summary>
    Property Numnf() As String
        Get
            Return strNumnf
        End Get
        Set(ByVal Value As String)
            If Value.Length > 12 Then
                strNumnf = Value.Substring(0, 12)
            Else
                strNumnf = Value
            End If
        End Set
    End Property
    Property Numnfant() As String
        Get
            Return strNumnfant
        End Get
        Set(ByVal Value As String)
            If Value.Length > 12 Then
                strNumnfant = Value.Substring(0, 12)
            Else
                strNumnfant = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Keeps the first 8 characters, so a 10-character value is cut to 8.
    ''' </summary>
    Property Datanf() As String
        Get
            Return strDatanf
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDatanf = Value.Substring(0, 8)
            Else
                strDatanf = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Status is reduced to its first character, so "AB" is stored as "A". An empty string is
    ''' stored as it is.
    ''' </summary>
    Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                strStatus = Value.Substring(0, 1)
            Else
                strStatus = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same 12-character limit as Numnf.
    ''' </summary>
    Property Numnfscan() As String
        Get
            Return strNumnfscan
        End Get
        Set(ByVal Value As String)
            If Value.Length > 12 Then
                strNumnfscan = Value.Substring(0, 12)
            Else
                strNumnfscan = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same 3-character limit as Serienf.
    ''' </summary>
    Property Serienfscan() As String
        Get
            Return strSerienfscan
        End Get
        Set(ByVal Value As String)
            If Value.Length > 3 Then
                strSerienfscan = Value.Substring(0, 3)
            Else
                strSerienfscan = Value
            End If
        End Set
    End Property

End Class

''' <summary>
''' Read-only view of the same header fields. Its values can only come from the XML constructor or
''' from an editable header through the conversion constructor.
''' </summary>
Public Class basHeaderNotaFiscalResumo
    Inherits absHeaderNotaFiscal

#Region " Construtores da classe"
    Public Sub New()
    End Sub
    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Converts an editable header into the read-only form through its XML. Later changes to the
    ''' source object do not affect this instance.
    ''' </summary>
    Sub New(p_objHeaderNotaFiscal As basHeaderNotaFiscal)
        MyBase.New(p_objHeaderNotaFiscal.fnToXml)
    End Sub
#End Region
    ''' <summary>
    ''' Rebuilt from this object's XML, in the same way as the editable form's Clone.
    ''' </summary>
    Public Function Clone() As basHeaderNotaFiscalResumo
        Try
            Return New basHeaderNotaFiscalResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Somente leitura
    ReadOnly Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
    End Property
    ReadOnly Property Tpmov As Integer
        Get
            Return intTpmov
        End Get
    End Property
    ReadOnly Property Serienf() As String
        Get
            Return strSerienf
        End Get
    End Property
    ReadOnly Property Numnf As String
        Get
            Return strNumnf
        End Get
    End Property
    ReadOnly Property Numnfant() As String
        Get
            Return strNumnfant
        End Get
    End Property
    ReadOnly Property Datanf As String
        Get
            Return strDatanf
        End Get
    End Property
    ReadOnly Property Status As String
        Get
            Return strStatus
        End Get
    End Property

    ReadOnly Property Numnfscan As String
        Get
            Return strNumnfscan
        End Get
    End Property

    ReadOnly Property Serienfscan As String
        Get
            Return strSerienfscan
        End Get
    End Property

End Class
