' Models a price-type record with three classes built on one shared set of protected fields.
' absTipoPreco owns the fields and the XML layout under a TipoPreco root, and converts both ways
' between the two. basTipoPreco exposes the fields for editing and cuts strings to fixed lengths
' when they are set. basTipoPrecoResumo exposes the same values read only. Each subclass can be
' built from the other, and each Clone passes through fnToXml and the XML constructor. Every copy
' and conversion therefore depends on fnToXml and sbMontaPorXml using the same element names.
Imports System.Xml
Imports sa_glo_FuncoesGlobais.Globais
Imports BancoDados.TrataEventoClasse

''' <summary>
''' Cannot be created directly. The subclasses add only constructors, Clone and properties, so all
''' XML handling lives in this class.
''' </summary>
Public MustInherit Class absTipoPreco
#Region "Atributos"
    ''' <summary>
    ''' The int and dbl fields are written to XML as numbers and read back through fnToDbl; the str
    ''' fields pass through as plain text.
    ''' </summary>
    Protected intTipo As Integer
    Protected intEmpresa As Integer
    Protected dblPercdesc As Double
    Protected dblQtdunid As Double
    Protected strUnd As String
    Protected strTipozerado As String
    Protected strCampolivre1 As String
    Protected intCampolivre2 As Integer
    Protected intSttr As Integer
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String
    Protected strTipopadrao As String
    Protected strStatuscalces As String
    Protected strStatusvertis As String
#End Region
    ''' <summary>
    ''' Zeroes the numbers and empties the strings; both subclasses' parameterless constructors
    ''' start from this state.
    ''' </summary>
    Sub New()
        Try
            intTipo = 0
            intEmpresa = 0
            dblPercdesc = 0
            dblQtdunid = 0
            strUnd = ""
            strTipozerado = ""
            strCampolivre1 = ""
            intCampolivre2 = 0
            intSttr = 0
            strDtinc = ""
            strHrinc = ""
            strDtatu = ""
            strHratu = ""
            strTipopadrao = ""
            strStatuscalces = ""
            strStatusvertis = ""
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Fills every field from a TipoPreco document. The subclass conversion constructors rely on
    ''' this by passing in the other type's fnToXml output.
    ''' </summary>
    Sub New(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch err As Exception
            Throw err
        End Try
    End Sub
    Function fnToXml() As XDocument
        Try
            ' Writes all sixteen fields under one TipoPreco root. A str field holding Nothing
            ' becomes an empty element and reads back as "" on the next load.
            Dim x As New XDocument(<TipoPreco></TipoPreco>)
            x.<TipoPreco>.First.Add(<Tipo><%= intTipo %></Tipo>)
            x.<TipoPreco>.First.Add(<Empresa><%= intEmpresa %></Empresa>)
            x.<TipoPreco>.First.Add(<Percdesc><%= dblPercdesc %></Percdesc>)
            x.<TipoPreco>.First.Add(<Qtdunid><%= dblQtdunid %></Qtdunid>)
            x.<TipoPreco>.First.Add(<Und><%= strUnd %></Und>)
            x.<TipoPreco>.First.Add(<Tipozerado><%= strTipozerado %></Tipozerado>)
            x.<TipoPreco>.First.Add(<Campolivre1><%= strCampolivre1 %></Campolivre1>)
            x.<TipoPreco>.First.Add(<Campolivre2><%= intCampolivre2 %></Campolivre2>)
            x.<TipoPreco>.First.Add(<Sttr><%= intSttr %></Sttr>)
            x.<TipoPreco>.First.Add(<Dtinc><%= strDtinc %></Dtinc>)
            x.<TipoPreco>.First.Add(<Hrinc><%= strHrinc %></Hrinc>)
            x.<TipoPreco>.First.Add(<Dtatu><%= strDtatu %></Dtatu>)
            x.<TipoPreco>.First.Add(<Hratu><%= strHratu %></Hratu>)
            x.<TipoPreco>.First.Add(<Tipopadrao><%= strTipopadrao %></Tipopadrao>)
            x.<TipoPreco>.First.Add(<Statuscalces><%= strStatuscalces %></Statuscalces>)
            x.<TipoPreco>.First.Add(<Statusvertis><%= strStatusvertis %></Statusvertis>)
            Return x
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            ' The Tipo, Empresa, Campolivre2 and Sttr elements go through fnToDbl, and the results
            ' are stored in Integer fields. A missing string element leaves its field Nothing,
            ' because Value on an empty sequence returns Nothing.
            intTipo = fnToDbl(p_xmlEntrada.<TipoPreco>.<Tipo>.Value)
            intEmpresa = fnToDbl(p_xmlEntrada.<TipoPreco>.<Empresa>.Value)
            dblPercdesc = fnToDbl(p_xmlEntrada.<TipoPreco>.<Percdesc>.Value)
            dblQtdunid = fnToDbl(p_xmlEntrada.<TipoPreco>.<Qtdunid>.Value)
            ' Strings are assigned directly here, so the length limits of basTipoPreco's setters
            ' are not applied on load. For example, a three-character Und read from XML stays
            ' three characters long until it is set through the property.
            strUnd = p_xmlEntrada.<TipoPreco>.<Und>.Value
            strTipozerado = p_xmlEntrada.<TipoPreco>.<Tipozerado>.Value
            strCampolivre1 = p_xmlEntrada.<TipoPreco>.<Campolivre1>.Value
            intCampolivre2 = fnToDbl(p_xmlEntrada.<TipoPreco>.<Campolivre2>.Value)
            intSttr = fnToDbl(p_xmlEntrada.<TipoPreco>.<Sttr>.Value)
            strDtinc = p_xmlEntrada.<TipoPreco>.<Dtinc>.Value
            strHrinc = p_xmlEntrada.<TipoPreco>.<Hrinc>.Value
            strDtatu = p_xmlEntrada.<TipoPreco>.<Dtatu>.Value
            strHratu = p_xmlEntrada.<TipoPreco>.<Hratu>.Value
            strTipopadrao = p_xmlEntrada.<TipoPreco>.<Tipopadrao>.Value
            strStatuscalces = p_xmlEntrada.<TipoPreco>.<Statuscalces>.Value
            strStatusvertis = p_xmlEntrada.<TipoPreco>.<Statusvertis>.Value
        Catch err As Exception
            Throw err
        End Try
    End Sub
End Class
''' <summary>
''' Editable view of the record. Numeric properties store exactly what they are given, while string
''' setters keep only a fixed number of leading characters.
''' </summary>
Public Class basTipoPreco
    Inherits absTipoPreco
    Sub New()
        MyBase.New
    End Sub
    Sub New(p_xmlEntrada As Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Turns a read-only summary into an editable record by serializing the summary and loading the
    ''' result, so all sixteen fields carry over.
    ''' </summary>
    Sub New(p_objTipoPrecoResumo As basTipoPrecoResumo)
        MyBase.New(p_objTipoPrecoResumo.fnToXml())
    End Sub
    ''' <summary>
    ''' Round-trips through XML, so the clone shares no state with this instance; string fields that
    ''' were Nothing come back as "".
    ''' </summary>
    Public Function Clone() As basTipoPreco
        Try
            Return New basTipoPreco(fnToXml())
        Catch err As Exception
            Throw err
        End Try
    End Function
    Public Property Tipo() As Integer
        Get
            Tipo = intTipo
        End Get
        Set(ByVal Value As Integer)
            intTipo = Value
        End Set
    End Property
    Public Property Empresa() As Integer
        Get
            Empresa = intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property
    Public Property Percdesc() As Double
        Get
            Percdesc = dblPercdesc
        End Get
        Set(ByVal Value As Double)
            dblPercdesc = Value
        End Set
    End Property
    Public Property Qtdunid() As Double
        Get
            Qtdunid = dblQtdunid
        End Get
        Set(ByVal Value As Double)
            dblQtdunid = Value
        End Set
    End Property
    Public Property Und() As String
        Get
            Und = strUnd
        End Get
        Set(ByVal Value As String)
            ' Keeps at most two characters: "KGS" is stored as "KG", while "K" and "" are kept
            ' unchanged. Value must not be Nothing, because its Length is read first.
            If Value.Length > 2 Then
                strUnd = Value.Substring(0, 2)
            Else
                strUnd = Value
            End If
        End Set
    End Property
    Public Property Tipozerado() As String
        Get
            Tipozerado = strTipozerado
        End Get
        Set(ByVal Value As String)
            ' One-character limit: "AB" is stored as "A".
            If Value.Length > 1 Then
                strTipozerado = Value.Substring(0, 1)
            Else
                strTipozerado = Value
            End If
        End Set
    End Property
    Public Property Campolivre1() As String
        Get
            Campolivre1 = strCampolivre1
        End Get
        Set(ByVal Value As String)
            ' Limit of 20 characters; a 25-character text keeps only its first 20.
            If Value.Length > 20 Then
                strCampolivre1 = Value.Substring(0, 20)
            Else
                strCampolivre1 = Value
            End If
        End Set
    End Property
    Public Property Campolivre2() As Integer
        Get
            Campolivre2 = intCampolivre2
        End Get
        Set(ByVal Value As Integer)
            intCampolivre2 = Value
        End Set
    End Property
    Public Property Sttr() As Integer
        Get
            Sttr = intSttr
        End Get
        Set(ByVal Value As Integer)
            intSttr = Value
        End Set
    End Property
    Public Property Dtinc() As String
        Get
            Dtinc = strDtinc
        End Get
        Set(ByVal Value As String)
            ' Limit of 8 characters, the same as Dtatu; text of 8 characters or fewer is stored as
            ' given.
            If Value.Length > 8 Then
                strDtinc = Value.Substring(0, 8)
            Else
                strDtinc = Value
            End If
        End Set
    End Property
    Public Property Hrinc() As String
        Get
            Hrinc = strHrinc
        End Get
        Set(ByVal Value As String)
            ' Limit of 6 characters, the same as Hratu.
            If Value.Length > 6 Then
                strHrinc = Value.Substring(0, 6)
            Else
                strHrinc = Value
            End If
        End Set
    End Property
    Public Property Dtatu() As String
        Get
            Dtatu = strDtatu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDtatu = Value.Substring(0, 8)
            Else
                strDtatu = Value
            End If
        End Set
    End Property
    Public Property Hratu() As String
        Get
            Hratu = strHratu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                strHratu = Value.Substring(0, 6)
            Else
                strHratu = Value
            End If
        End Set
    End Property
    Public Property Tipopadrao() As String
        Get
            Tipopadrao = strTipopadrao
        End Get
        Set(ByVal Value As String)
            ' Limit of 20 characters, the same as Campolivre1.
            If Value.Length > 20 Then
                strTipopadrao = Value.Substring(0, 20)
            Else
                strTipopadrao = Value
            End If
        End Set
    End Property
    Public Property Statuscalces() As String
        Get
            Statuscalces = strStatuscalces
        End Get
        Set(ByVal Value As String)
            ' Limit of 10 characters, shared with Statusvertis.
            If Value.Length > 10 Then
                strStatuscalces = Value.Substring(0, 10)
            Else
                strStatuscalces = Value
            End If
        End Set
    End Property
    Public Property Statusvertis() As String
        Get
            Statusvertis = strStatusvertis
        End Get
        Set(ByVal Value As String)
            If Value.Length > 10 Then
                strStatusvertis = Value.Substring(0, 10)
            Else
                strStatusvertis = Value
            End If
        End Set
    End Property
End Class

''' <summary>
''' Read-only view of the same fields. To change a value, build a basTipoPreco from this instance,
''' edit it, and construct a new summary from the result.
''' </summary>
Public Class basTipoPrecoResumo
    Inherits absTipoPreco
    Sub New()
        MyBase.New
    End Sub
    Sub New(p_xmlEntrada As Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Takes a snapshot of an editable record through its XML, so later edits to p_objTipoPreco do
    ''' not reach this instance.
    ''' </summary>
    Sub New(p_objTipoPreco As basTipoPreco)
        MyBase.New(p_objTipoPreco.fnToXml)
    End Sub
    ''' <summary>
    ''' Copies through XML in the same way as basTipoPreco.Clone.
    ''' </summary>
    Public Function Clone() As basTipoPrecoResumo
        Try
            Return New basTipoPrecoResumo(fnToXml())
        Catch err As Exception
            Throw err
        End Try
    End Function
    ''' <summary>
    ''' Getters return the stored base fields as they are. Nothing is truncated here, so long text
    ''' loaded from XML appears in full.
    ''' </summary>
    Public ReadOnly Property Tipo() As Integer
        Get
            Tipo = intTipo
        End Get
    End Property
    Public ReadOnly Property Empresa() As Integer
        Get
            Empresa = intEmpresa
        End Get
    End Property
    Public ReadOnly Property Percdesc() As Double
        Get
            Percdesc = dblPercdesc
        End Get
    End Property
    Public ReadOnly Property Qtdunid() As Double
        Get
            Qtdunid = dblQtdunid
        End Get
    End Property
    Public ReadOnly Property Und() As String
        Get
            Und = strUnd
        End Get
    End Property
    Public ReadOnly Property Tipozerado() As String
        Get
            Tipozerado = strTipozerado
        End Get
    End Property
    Public ReadOnly Property Campolivre1() As String
        Get
            Campolivre1 = strCampolivre1
        End Get
    End Property
    Public ReadOnly Property Campolivre2() As Integer
        Get
            Campolivre2 = intCampolivre2
        End Get
    End Property
    Public ReadOnly Property Sttr() As Integer
        Get
            Sttr = intSttr
        End Get
    End Property
    Public ReadOnly Property Dtinc() As String
        Get
            Dtinc = strDtinc
        End Get
    End Property
    Public ReadOnly Property Hrinc() As String
        Get
            Hrinc = strHrinc
        End Get
    End Property
    Public ReadOnly Property Dtatu() As String
        Get
            Dtatu = strDtatu
        End Get
    End Property
    Public ReadOnly Property Hratu() As String
        Get
            Hratu = strHratu
        End Get
    End Property
    Public ReadOnly Property Tipopadrao() As String
        Get
            Tipopadrao = strTipopadrao
        End Get
    End Property
    Public ReadOnly Property Statuscalces() As String
        Get
            Statuscalces = strStatuscalces
        End Get
    End Property
    Public ReadOnly Property Statusvertis() As String
        Get
            Statusvertis = strStatusvertis
        End Get
    End Property
End Class
