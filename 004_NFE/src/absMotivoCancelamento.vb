' Holds a cancellation reason record, made of a company, a code, a description and date/time
' strings for inclusion and update, and converts it to and from an XDocument rooted at
' MotivoCancelamento. The abstract base owns the fields and the XML mapping. basMotivoCancelamento
' exposes every field for editing and limits the length of the strings.
' basMotivoCancelamentoResumo exposes only code and description, plus a checked flag and its image
' for selection lists. Both subclasses convert into each other and clone themselves through
' fnToXml and the XML constructor, so a new field must be added to both fnToXml and sbMontaPorXml
' to survive those copies.
Imports System.Xml
Imports sa_glo_FuncoesGlobais

Public MustInherit Class absMotivoCancelamento

    ''' <summary>
    ''' Shared by both subclasses; fnToXml and sbMontaPorXml map them to the elements Empresa,
    ''' Codigo, Descricao, Dtinc, Hrinc, Dtatu and Hratu.
    ''' </summary>
    Protected intEmpresa As Int32
    Protected intCodigo As Int32
    Protected strDescricao As String
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String

#Region "Construtores..."

    ''' <summary>
    ''' Starts with zero numbers and empty strings, so the string properties return "" rather than
    ''' Nothing until they are set.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intCodigo = 0
            strDescricao = ""
            strDtinc = ""
            strHrinc = ""
            strDtatu = ""
            strHratu = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fields from a document shaped like the output of fnToXml; the subclasses' copy and
    ''' Clone constructors depend on this pairing.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Exportação..."

    Public Function fnToXml() As XDocument
        Try
            ' Builds the single MotivoCancelamento root; each Add below appends one child in field
            ' order, while sbMontaPorXml looks children up by name, so reading back does not
            ' depend on that order.
            Dim objDocOut As XDocument = New XDocument(New Object() {New XElement(XName.Get("MotivoCancelamento"), New Object() {""})})

            objDocOut.Elements(XName.Get("MotivoCancelamento")).First.Add(New XElement(XName.Get("Empresa"), New Object() {intEmpresa}))
            objDocOut.Elements(XName.Get("MotivoCancelamento")).First.Add(New XElement(XName.Get("Codigo"), New Object() {intCodigo}))
            objDocOut.Elements(XName.Get("MotivoCancelamento")).First.Add(New XElement(XName.Get("Descricao"), New Object() {strDescricao}))
            objDocOut.Elements(XName.Get("MotivoCancelamento")).First.Add(New XElement(XName.Get("Dtinc"), New Object() {strDtinc}))
            objDocOut.Elements(XName.Get("MotivoCancelamento")).First.Add(New XElement(XName.Get("Hrinc"), New Object() {strHrinc}))
            objDocOut.Elements(XName.Get("MotivoCancelamento")).First.Add(New XElement(XName.Get("Dtatu"), New Object() {strDtatu}))
            objDocOut.Elements(XName.Get("MotivoCancelamento")).First.Add(New XElement(XName.Get("Hratu"), New Object() {strHratu}))

            Return objDocOut
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Montar por Xml..."

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' The VB Value extension on the element sequence returns the text of the first match,
            ' or Nothing when the element is absent. Numbers go through Globais.fnToDbl and are
            ' narrowed to Int32 on assignment, so a fractional result is rounded and a value
            ' outside the Int32 range raises an error that is rethrown.
            Me.intEmpresa = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("MotivoCancelamento")).Elements(XName.Get("Empresa")).Value)
            Me.intCodigo = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("MotivoCancelamento")).Elements(XName.Get("Codigo")).Value)
            ' Strings are stored as read, without the length limits the basMotivoCancelamento
            ' setters apply, so an over-long Descricao in the XML is kept whole.
            Me.strDescricao = p_xmlEntrada.Elements(XName.Get("MotivoCancelamento")).Elements(XName.Get("Descricao")).Value
            Me.strDtinc = p_xmlEntrada.Elements(XName.Get("MotivoCancelamento")).Elements(XName.Get("Dtinc")).Value
            Me.strHrinc = p_xmlEntrada.Elements(XName.Get("MotivoCancelamento")).Elements(XName.Get("Hrinc")).Value
            Me.strDtatu = p_xmlEntrada.Elements(XName.Get("MotivoCancelamento")).Elements(XName.Get("Dtatu")).Value
            Me.strHratu = p_xmlEntrada.Elements(XName.Get("MotivoCancelamento")).Elements(XName.Get("Hratu")).Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class

#Region "Motivo de Cancelamento Completo"

Public Class basMotivoCancelamento
    Inherits absMotivoCancelamento

#Region "Construtores..."

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Copies a summary into a full record through XML; the summary's Marcado flag is not written
    ''' by fnToXml, so it is dropped.
    ''' </summary>
    Public Sub New(ByVal p_objMotivoCancelamentoResumo As basMotivoCancelamentoResumo)
        MyBase.New(p_objMotivoCancelamentoResumo.fnToXml())
    End Sub

    ''' <summary>
    ''' Copy by round trip through fnToXml, so the clone holds its own field values rather than
    ''' sharing this instance's.
    ''' </summary>
    Public Function Clone() As basMotivoCancelamento
        Try
            Return New basMotivoCancelamento(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
#Region "Propriedades..."

    Public Property Empresa() As Int32
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Int32)
            Me.intEmpresa = Value
        End Set
    End Property
    Public Property Codigo() As Int32
        Get
            Return Me.intCodigo
        End Get
        Set(ByVal Value As Int32)
            Me.intCodigo = Value
        End Set
    End Property
    ''' <summary>
    ''' Keeps at most 25 characters: a 30-character text is stored as its first 25, and shorter text
    ''' is stored unchanged.
    ''' </summary>
    Public Property Descricao() As String
        Get
            Return Me.strDescricao
        End Get
        Set(ByVal Value As String)
            If Value.Length > 25 Then
                Me.strDescricao = Value.Substring(0, 25)
            Else
                Me.strDescricao = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dates Dtinc and Dtatu are cut to 8 characters and times Hrinc and Hratu to 6; for example, a
    ''' 10-character date keeps its first 8.
    ''' </summary>
    Public Property Dtinc() As String
        Get
            Return Me.strDtinc
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                Me.strDtinc = Value.Substring(0, 8)
            Else
                Me.strDtinc = Value
            End If
        End Set
    End Property
    Public Property Hrinc() As String
        Get
            Return Me.strHrinc
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                Me.strHrinc = Value.Substring(0, 6)
            Else
                Me.strHrinc = Value
            End If
        End Set
    End Property
    Public Property Dtatu() As String
        Get
            Return Me.strDtatu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                Me.strDtatu = Value.Substring(0, 8)
            Else
                Me.strDtatu = Value
            End If
        End Set
    End Property
    Public Property Hratu() As String
        Get
            Return Me.strHratu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                Me.strHratu = Value.Substring(0, 6)
            Else
                Me.strHratu = Value
            End If
        End Set
    End Property

#End Region

End Class

#End Region

#Region "Motivo de Cancelamento Resumo"

Public Class basMotivoCancelamentoResumo
    Inherits absMotivoCancelamento

    ''' <summary>
    ''' Selection state kept only in memory; every constructor sets it to False, including the one
    ''' Clone uses, because fnToXml does not carry it.
    ''' </summary>
    Private blnMarcado As Boolean

#Region "Construtores..."

    Public Sub New()
        MyBase.New()
        Try
            blnMarcado = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        Try
            blnMarcado = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_objMotivoCancelamento As basMotivoCancelamento)
        MyBase.New(p_objMotivoCancelamento.fnToXml())
        Try
            blnMarcado = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As basMotivoCancelamentoResumo
        Try
            Return New basMotivoCancelamentoResumo(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
#Region "Propriedades Gerais..."

    ''' <summary>
    ''' Picture for a check column: the Ok resource when Marcado is True, otherwise the Vazio
    ''' resource.
    ''' </summary>
    Public ReadOnly Property Cap() As Image
        Get
            If blnMarcado Then
                Return My.Resources.Ok
            Else
                Return My.Resources.Vazio
            End If
        End Get
    End Property
    ''' <summary>
    ''' Read-only here; through a summary only the Marcado flag can be changed.
    ''' </summary>
    Public ReadOnly Property Codigo() As Int32
        Get
            Return Me.intCodigo
        End Get
    End Property
    Public ReadOnly Property Descricao() As String
        Get
            Return Me.strDescricao
        End Get
    End Property
    Public Property Marcado() As Boolean
        Get
            Return blnMarcado
        End Get
        Set(ByVal Value As Boolean)
            blnMarcado = Value
        End Set
    End Property

#End Region

End Class

#End Region
