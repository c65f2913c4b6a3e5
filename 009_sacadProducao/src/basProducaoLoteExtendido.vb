' Extends a production lot with three collections: its items, the peripherals of those items, and
' a NaoDistribuidos list. Every constructor loads the lot fields through absProducaoLote and then
' starts all three lists empty, so converting a summary or plain lot, or reading XML, never fills
' them. Clone copies the items and the NaoDistribuidos entries one by one through their own Clone
' methods. The peripheral list is not copied, because the Perifericos property rebuilds it from
' the items on every read.
Imports System.Xml.Linq

Public Class basProducaoLoteExtendido
    Inherits absProducaoLote

#Region "Construtores"
    Public Sub New()
        MyBase.New()

        Try
            objItens = New List(Of basProducaoItemExtendido)
            objPerifericos = New List(Of basProducaoPeriferico)
            objNaoDistribuidos = New List(Of basProducaoNaoDistribuidos)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The lot fields are read first, and the lists are created only after sbMontaPorXml succeeds.
    ''' This constructor does not read any item, peripheral or NaoDistribuidos data from the
    ''' document.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        Try
            objItens = New List(Of basProducaoItemExtendido)
            objPerifericos = New List(Of basProducaoPeriferico)
            objNaoDistribuidos = New List(Of basProducaoNaoDistribuidos)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_objProducaoLoteResumo As basProducaoLoteResumo)
        MyBase.New(p_objProducaoLoteResumo.fnToXml)
        Try
            objItens = New List(Of basProducaoItemExtendido)
            objPerifericos = New List(Of basProducaoPeriferico)
            objNaoDistribuidos = New List(Of basProducaoNaoDistribuidos)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_objProducaoLote As basProducaoLote)
        MyBase.New(p_objProducaoLote.fnToXml)
        Try
            objItens = New List(Of basProducaoItemExtendido)
            objPerifericos = New List(Of basProducaoPeriferico)
            objNaoDistribuidos = New List(Of basProducaoNaoDistribuidos)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Builds the copy from this lot's XML, which carries only the thirteen lot fields, then
    ''' appends a clone of each item and each NaoDistribuidos entry in order. For example, a lot
    ''' with 2 items and 1 such entry yields a copy with 2 cloned items and 1 cloned entry. Because
    ''' each item's Clone also clones its peripherals, the copy's Perifericos is rebuilt from new
    ''' objects rather than from the originals.
    ''' </summary>
    Public Function Clone() As basProducaoLoteExtendido
        Try
            'instancia o retorno
            Dim objRetorno As New basProducaoLoteExtendido(Me.fnToXml)

            'copia os itens
            For Each objItem As basProducaoItemExtendido In objItens
                objRetorno.Itens.Add(objItem.Clone)
            Next

            'copia os não distribuidos
            For Each objNaoDistribuido As basProducaoNaoDistribuidos In objNaoDistribuidos
                objRetorno.NaoDistribuidos.Add(objNaoDistribuido.Clone)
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
    Public Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
        Set(ByVal value As Integer)
            intCodcliente = value
        End Set
    End Property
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
    ''' <summary>
    ''' The setter keeps the caller's list itself, and Perifericos is rebuilt from whatever list is
    ''' stored here. Replacing the items therefore replaces the peripherals seen on the next read.
    ''' </summary>
    Public Property Itens() As List(Of basProducaoItemExtendido)
        Get
            Return objItens
        End Get
        Set(ByVal value As List(Of basProducaoItemExtendido))
            objItens = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Flattens the peripherals of all items into a new list, item by item and in each item's own
    ''' order. For example, items holding 2 and 3 peripherals give a 5-entry list whose first two
    ''' entries come from the first item. Entries are added as taken from the items, without calling
    ''' Clone.
    ''' </summary>
    Private Sub sbRecarrgearPerifericos()
        Try
            objPerifericos = New List(Of basProducaoPeriferico)

            For Each objItem As basProducaoItemExtendido In objItens
                For Each objPeriferico As basProducaoPeriferico In objItem.Perifericos
                    objPerifericos.Add(objPeriferico)
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each read rebuilds the list from Itens before returning it, so it always reflects the
    ''' current items. Anything added to or removed from the returned list is lost at the next read;
    ''' to change peripherals, change them on the items.
    ''' </summary>
    Public Property Perifericos() As List(Of basProducaoPeriferico)
        Get
            Call sbRecarrgearPerifericos()
            Return objPerifericos
        End Get
        Set(ByVal value As List(Of basProducaoPeriferico))
            Call sbRecarrgearPerifericos()
            objPerifericos = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike Perifericos, this list is stored as given and is not derived from the items; Clone
    ''' copies it entry by entry.
    ''' </summary>
    Public Property NaoDistribuidos() As List(Of basProducaoNaoDistribuidos)
        Get
            Return objNaoDistribuidos
        End Get
        Set(ByVal value As List(Of basProducaoNaoDistribuidos))
            objNaoDistribuidos = value
        End Set
    End Property

#Region "Coleções da entidade"
    ''' <summary>
    ''' objPerifericos is replaced by sbRecarrgearPerifericos on each Perifericos access, while
    ''' objItens and objNaoDistribuidos keep whatever was added or assigned.
    ''' </summary>
    Private objItens As List(Of basProducaoItemExtendido)
    Private objPerifericos As List(Of basProducaoPeriferico)
    Private objNaoDistribuidos As List(Of basProducaoNaoDistribuidos)
#End Region
End Class
