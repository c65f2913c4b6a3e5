' Offers the editable form of a production item, with read-write properties over fields kept in
' absProducaoItem. Its extra constructors turn basProducaoItemResumo or basProducaoItemExtendido
' into this form by passing their fnToXml output to the base XML constructor, and Clone uses the
' same round trip on itself. Text setters cut values to fixed maximum lengths.
Imports System.Xml.Linq

Public Class basProducaoItem
    Inherits absProducaoItem

#Region "Construtores"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(ByVal p_objProducaoItemResumo As basProducaoItemResumo)
        MyBase.New(p_objProducaoItemResumo.fnToXml)
    End Sub

    Public Sub New(ByVal p_objProducaoItemExtendido As basProducaoItemExtendido)
        MyBase.New(p_objProducaoItemExtendido.fnToXml)
    End Sub

    ''' <summary>
    ''' The copy is a new object rebuilt from this item's XML, so later property changes on either
    ''' object do not affect the other.
    ''' </summary>
    Public Function Clone() As basProducaoItem
        Try
            'instancia o retorno
            Dim objRetorno As New basProducaoItem(Me.fnToXml)

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Propriedades da classe"
        Public Property Empresa() As Integer
            Get
                Return intEmpresa
            End Get
            Set(ByVal value As Integer)
                intEmpresa = value
            End Set
        End Property
        Public Property Idlote() As Integer
            Get
                Return intIdlote
            End Get
            Set(ByVal value As Integer)
                intIdlote = value
            End Set
        End Property
        Public Property Iditem() As Integer
            Get
                Return intIditem
            End Get
            Set(ByVal value As Integer)
                intIditem = value
            End Set
        End Property
        ''' <summary>
        ''' Values longer than 50 characters keep only their first 50, e.g. a 64-character label is
        ''' stored as characters 1 to 50. The value must not be Nothing, because its Length is read
        ''' first.
        ''' </summary>
        Public Property Etiqueta() As String
            Get
                Return strEtiqueta
            End Get
            Set(ByVal value As String)
                If (value.Length > 50) Then
                    strEtiqueta = value.Substring(0, 50)
                Else
                    strEtiqueta = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Item status is limited to 9 characters, so a 12-character status is stored as its first
        ''' 9.
        ''' </summary>
        Public Property Status() As String
            Get
                Return strStatus
            End Get
            Set(ByVal value As String)
                If (value.Length > 9) Then
                    strStatus = value.Substring(0, 9)
                Else
                    strStatus = value
                End If
            End Set
        End Property
        Public Property Motcancelamento() As String
            Get
                Return strMotcancelamento
            End Get
            Set(ByVal value As String)
                If (value.Length > 150) Then
                    strMotcancelamento = value.Substring(0, 150)
                Else
                    strMotcancelamento = value
                End If
            End Set
        End Property
#End Region

End Class
