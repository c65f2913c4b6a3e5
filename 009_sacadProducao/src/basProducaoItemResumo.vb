' Gives a read-only view of a production item: its properties only return fields held in
' absProducaoItem. Those fields are filled by the base constructors, either from XML or from
' another item type's fnToXml output, and Clone copies itself the same way.
Imports System.Xml.Linq

Public Class basProducaoItemResumo
    Inherits absProducaoItem

#Region "Construtores"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(ByVal p_objProducaoItem As basProducaoItem)
        MyBase.New(p_objProducaoItem.fnToXml)
    End Sub

    Public Function Clone() As basProducaoItemResumo
        Try
            'instancia o retorno
            Dim objRetorno As New basProducaoItemResumo(Me.fnToXml)

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Converting from basProducaoItemExtendido keeps only the item fields, since this class has no
    ''' peripheral list to receive them.
    ''' </summary>
    Public Sub New(ByVal p_objProducaoItemExtendido As basProducaoItemExtendido)
        MyBase.New(p_objProducaoItemExtendido.fnToXml)
    End Sub
#End Region

#Region "Propriedades da classe"
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property
    Public ReadOnly Property Idlote() As Integer
        Get
            Return intIdlote
        End Get
    End Property
    Public ReadOnly Property Iditem() As Integer
        Get
            Return intIditem
        End Get
    End Property
    Public ReadOnly Property Etiqueta() As String
        Get
            Return strEtiqueta
        End Get
    End Property
    Public ReadOnly Property Status() As String
        Get
            Return strStatus
        End Get
    End Property
    Public ReadOnly Property Motcancelamento() As String
        Get
            Return strMotcancelamento
        End Get
    End Property
#End Region

End Class
