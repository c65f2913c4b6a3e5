' Gives a read-only view of a production lot: every property only returns a field of
' absProducaoLote. The fields are set through the base constructors, either from XML or from the
' fnToXml output of basProducaoLote or basProducaoLoteExtendido. This class has no collections, so
' converting an extended lot keeps the thirteen lot fields and nothing else.
Imports System.Xml.Linq

Public Class basProducaoLoteResumo
    Inherits absProducaoLote

#Region "Construtores"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(ByVal p_objProducaoLote As basProducaoLote)
        MyBase.New(p_objProducaoLote.fnToXml)
    End Sub

    ''' <summary>
    ''' The extended lot's items, peripherals and NaoDistribuidos entries are dropped, since fnToXml
    ''' writes only the lot fields.
    ''' </summary>
    Public Sub New(ByVal p_objProducaoLoteExtendido As basProducaoLoteExtendido)
        MyBase.New(p_objProducaoLoteExtendido.fnToXml)
    End Sub

    ''' <summary>
    ''' The copy is rebuilt from this lot's XML, giving an object of the same type with equal field
    ''' values. Text fields that were Nothing come back as empty strings.
    ''' </summary>
    Public Function Clone() As basProducaoLoteResumo
        Try
            'instancia o retorno
            Dim objRetorno As New basProducaoLoteResumo(Me.fnToXml)

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Propriedades da classe"
    ''' <summary>
    ''' With no setters, the only way to get a summary with chosen values is to build it from an XML
    ''' document or from another lot object.
    ''' </summary>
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
    Public ReadOnly Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
    End Property
    Public ReadOnly Property Codmat() As String
        Get
            Return strCodmat
        End Get
    End Property
    Public ReadOnly Property Descricao() As String
        Get
            Return strDescricao
        End Get
    End Property
    Public ReadOnly Property Qtdmat() As Integer
        Get
            Return intQtdmat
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
    Public ReadOnly Property Datainclusao() As String
        Get
            Return strDatainclusao
        End Get
    End Property
    Public ReadOnly Property Horainclusao() As String
        Get
            Return strHorainclusao
        End Get
    End Property
    Public ReadOnly Property Usuario() As String
        Get
            Return strUsuario
        End Get
    End Property
    Public ReadOnly Property SeqSaida() As Integer
        Get
            Return intSeqSaida
        End Get
    End Property
    Public ReadOnly Property SeqEntrada() As Integer
        Get
            Return intSeqEntrada
        End Get
    End Property
#End Region
End Class
