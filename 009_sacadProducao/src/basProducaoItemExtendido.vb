' Extends a production item with a list of peripherals held only in this class. Every constructor
' first lets absProducaoItem load the item fields, either with defaults or from XML, and then
' starts an empty peripheral list. Because of this, converting another item type or reading a
' document never brings peripherals along. Clone carries them over by adding a clone of each one
' to the copy's list.
Imports System.Xml.Linq

Public Class basProducaoItemExtendido
    Inherits absProducaoItem

#Region "Construtores"
    Public Sub New()
        MyBase.New()

        Try
            objPerifericos = New List(Of basProducaoPeriferico)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The list is created only after the base constructor returns, so if reading the XML throws,
    ''' the exception leaves before any list exists and no object is produced.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)

        Try
            objPerifericos = New List(Of basProducaoPeriferico)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_objProducaoItemResumo As basProducaoItemResumo)
        MyBase.New(p_objProducaoItemResumo.fnToXml)

        Try
            objPerifericos = New List(Of basProducaoPeriferico)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_objProducaoItem As basProducaoItem)
        MyBase.New(p_objProducaoItem.fnToXml)

        Try
            objPerifericos = New List(Of basProducaoPeriferico)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The copy's item fields come from this item's XML and its list starts empty. It then receives
    ''' each peripheral's Clone in the original order, e.g. an item with three peripherals yields a
    ''' copy holding three new clones.
    ''' </summary>
    Public Function Clone() As basProducaoItemExtendido
        Try
            'cria instancia do retorno
            Dim objRetorno As New basProducaoItemExtendido(Me.fnToXml)

            'copia os perifericos
            For Each objPeriferico As basProducaoPeriferico In objPerifericos
                objRetorno.Perifericos.Add(objPeriferico.Clone)
            Next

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
    ''' <summary>
    ''' The setter stores the given list itself, so the caller and this item then share one list and
    ''' changes through either are visible to both.
    ''' </summary>
    Public Property Perifericos() As List(Of basProducaoPeriferico)
        Get
            Return objPerifericos
        End Get
        Set(ByVal value As List(Of basProducaoPeriferico))
            objPerifericos = value
        End Set
    End Property
#End Region

#Region "Coleções da entidade"
    Private objPerifericos As List(Of basProducaoPeriferico)
#End Region
End Class
