' Coordinates saving and reading of production items and their peripheral lists, using a
' repository that the constructor obtains from facProducaoItem. Saving an extended item first
' stores the item row, trying an update and falling back to an insert. It then replaces the item's
' peripherals by deleting them all and inserting the new list with fresh numbers. Reading extended
' items loads the items of a lot, then runs one peripheral query per item. The constructor must
' run first, because every other method goes through the repository it creates.
Option Strict Off 
Imports System.Data.SqlClient 


public Class negProducaoItem

    ''' <summary>
    ''' Built once by the constructor; every read and write in this class delegates to it.
    ''' </summary>
    Dim objRepositorio As IProducaoItem
    ''' <summary>
    ''' Receives the result of fnAtivarLock when the constructor had to activate the lock; otherwise
    ''' it stays an empty string.
    ''' </summary>
    Dim strLockConfig As String

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        MyBase.New()
        Try
            'Configurando lock individual
            strLockConfig = ""
            ' Primeiramente verifica se AMBIENTE já está configurado para ter ACESSO AUTOMÁTICO
            If Configuracao.Config.LockAtivo = False Then
                ' Se não está, chama o processo para configuração AMBIENTE
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                ' Em seguida, ATIVA O LOCK para ter apenas leitura ao ACESSO AUTOMÁTICO
                strLockConfig = Configuracao.Config.fnAtivarLock
            End If

            objRepositorio = facProducaoItem.fnConstruir
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbPersistirExtendido(p_Item As basProducaoItemExtendido)
        Dim negProducaoPeriferico As negProducaoPeriferico
        Dim i As Integer
        Try
            ' The item row is saved before its peripherals are touched. The delete then runs
            ' before any insert, so the renumbered peripherals cannot collide with rows left from
            ' a previous save.
            sbPersistir(New basProducaoItem(p_Item))

            ' Built from the global configuration's company and user, not from the item's own
            ' company.
            negProducaoPeriferico = New negProducaoPeriferico(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            negProducaoPeriferico.sbDeletar(p_Item.Empresa, p_Item.Idlote, p_Item.Iditem)
            ' Idperiferico is overwritten with the peripheral's position in the list, starting at
            ' 1, so any ids set by the caller are discarded. For example, three peripherals become
            ' 1, 2 and 3. An empty list leaves the item with no peripherals.
            i = 0
            For Each Periferico As basProducaoPeriferico In p_Item.Perifericos
                i += 1
                Periferico.Idperiferico = i
                negProducaoPeriferico.sbInserir(Periferico)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function fnConsultaExtendidos(p_intEmpresa As Integer, p_intIdLote As Integer) As List(Of basProducaoItemExtendido)
        Dim Retorno As List(Of basProducaoItemExtendido)
        Dim Items As List(Of basProducaoItem)
        Dim negProducaoPeriferico As negProducaoPeriferico
        Try
            Retorno = New List(Of basProducaoItemExtendido)
            Items = fnConsulta01(p_intEmpresa, p_intIdLote)
            ' A lot with no items returns an empty list without building the peripheral object.
            If Items.Count > 0 Then
                negProducaoPeriferico = New negProducaoPeriferico(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                For Each Item As basProducaoItem In Items
                    Retorno.Add(New basProducaoItemExtendido(Item))
                    ' Retorno.Last is the entry just added, so each peripheral list is attached to
                    ' the item it was queried for.
                    Retorno.Last.Perifericos = negProducaoPeriferico.fnConsulta01(Retorno.Last.Empresa, Retorno.Last.Idlote, Retorno.Last.Iditem)
                Next
            End If
            fnConsultaExtendidos = Retorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The three-key overload narrows the query to one item of the lot; the two-key overload below
    ''' returns every item of the lot.
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA As Integer, p_intIDLOTE As Integer, p_intIDITEM As Integer) As List(Of basProducaoItem)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE, p_intIDITEM)
        Catch ex As Exception
            Throw ex
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function
    Public Function fnConsulta01(p_intEMPRESA As Integer, p_intIDLOTE As Integer) As List(Of basProducaoItem)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE)
        Catch ex As Exception
            Throw ex
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function

    ''' <summary>
    ''' Upsert: the update is tried first. An exception whose message has at least three characters
    ''' and starts with "23" triggers an insert instead. Any other message, or a shorter one such as
    ''' just "23", is rethrown. An error from the insert also propagates.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basProducaoItem)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch ex2 As Exception
                        Throw ex2
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
    End Sub
    Public Sub sbInserir(p_objEntrada As basProducaoItem)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub sbAlterar(p_objEntrada As basProducaoItem)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
