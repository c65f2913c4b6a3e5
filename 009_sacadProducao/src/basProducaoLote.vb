' Provides the editable form of a production lot over the fields and XML handling of
' absProducaoLote. Its constructors accept nothing, an XML document, or a summary or extended lot;
' the last two are converted by passing their fnToXml output through sbMontaPorXml, so only the
' thirteen lot fields carry over. Text setters cut the value to a maximum length, while integer
' properties store the value unchanged.
Imports System.Xml.Linq

Public Class basProducaoLote
    Inherits absProducaoLote

#Region "Construtores"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(ByVal p_objProducaoLoteResumo As basProducaoLoteResumo)
        MyBase.New(p_objProducaoLoteResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Items, peripherals and NaoDistribuidos entries of the extended lot are not written by
    ''' fnToXml, so they are dropped here.
    ''' </summary>
    Public Sub New(ByVal p_objProducaoLoteExtendido As basProducaoLoteExtendido)
        MyBase.New(p_objProducaoLoteExtendido.fnToXml)
    End Sub


    ''' <summary>
    ''' The copy is a new object built from this lot's XML, so setting a property on one leaves the
    ''' other unchanged.
    ''' </summary>
    Public Function Clone() As basProducaoLote
        Try
            'instancia o retorno
            Dim objRetorno As New basProducaoLote(Me.fnToXml)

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
        Public Property Codcliente() As Integer
            Get
                Return intCodcliente
            End Get
            Set(ByVal value As Integer)
                intCodcliente = value
            End Set
        End Property
        ''' <summary>
        ''' Limits the value to 30 characters, e.g. a 35-character value keeps its first 30. A value
        ''' of Nothing raises an exception, because Length is read before the check.
        ''' </summary>
        Public Property Codmat() As String
            Get
                Return strCodmat
            End Get
            Set(ByVal value As String)
                If (value.Length > 30) Then
                    strCodmat = value.Substring(0, 30)
                Else
                    strCodmat = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Descriptions may hold up to 700 characters before the excess is cut.
        ''' </summary>
        Public Property Descricao() As String
            Get
                Return strDescricao
            End Get
            Set(ByVal value As String)
                If (value.Length > 700) Then
                    strDescricao = value.Substring(0, 700)
                Else
                    strDescricao = value
                End If
            End Set
        End Property
        Public Property Qtdmat() As Integer
            Get
                Return intQtdmat
            End Get
            Set(ByVal value As Integer)
                intQtdmat = value
            End Set
        End Property
        ''' <summary>
        ''' Lot status allows 10 characters, one more than the item status property.
        ''' </summary>
        Public Property Status() As String
            Get
                Return strStatus
            End Get
            Set(ByVal value As String)
                If (value.Length > 10) Then
                    strStatus = value.Substring(0, 10)
                Else
                    strStatus = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Motcancelamento is capped at 150 characters, the same limit the item classes use.
        ''' </summary>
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
        ''' Values longer than 8 characters keep only their first 8, and Horainclusao below applies
        ''' the same limit. No format is checked, so any text up to that length is accepted.
        ''' </summary>
        Public Property Datainclusao() As String
            Get
                Return strDatainclusao
            End Get
            Set(ByVal value As String)
                If (value.Length > 8) Then
                    strDatainclusao = value.Substring(0, 8)
                Else
                    strDatainclusao = value
                End If
            End Set
        End Property
        Public Property Horainclusao() As String
            Get
                Return strHorainclusao
            End Get
            Set(ByVal value As String)
                If (value.Length > 8) Then
                    strHorainclusao = value.Substring(0, 8)
                Else
                    strHorainclusao = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Truncated to 30 characters, like Codmat.
        ''' </summary>
        Public Property Usuario() As String
            Get
                Return strUsuario
            End Get
            Set(ByVal value As String)
                If (value.Length > 30) Then
                    strUsuario = value.Substring(0, 30)
                Else
                    strUsuario = value
                End If
            End Set
        End Property
        Public Property SeqSaida() As Integer
            Get
                Return intSeqSaida
            End Get
            Set(ByVal value As Integer)
                intSeqSaida = value
            End Set
        End Property
        Public Property SeqEntrada() As Integer
            Get
                Return intSeqEntrada
            End Get
            Set(ByVal value As Integer)
                intSeqEntrada = value
            End Set
        End Property
#End Region

End Class
