' Business layer for cancellation reasons that hands every query and write to a repository
' obtained from a factory. The constructor must run first: it may reset and lock the shared
' configuration, and it creates the repository that every other method uses. The summary query
' converts each repository entity into a summary object. Persisting tries an update first and
' falls back to an insert when the update error message starts with "23".
Imports NFE.Configuracao

Public Class negMotivoCancelamento
#Region " PROPRIEDADES PRIVADAS "
    Private objRepositorio As IMotivoCancelamento

    Private strLockConfig As String
#End Region


#Region " CONSTRUTOR "

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' Stays empty unless this instance is the one that activated the lock, in which case
            ' it holds the value returned by fnAtivarLock. If a lock is already active, the
            ' configuration is neither cleared nor reloaded for this company and user.
            Me.strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                Me.strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            ' Runs whether or not this instance took the lock, so the repository is always
            ' available after construction.
            Me.objRepositorio = facMotivoCancelamento.fnConstruir()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Resumo"

    ''' <summary>
    ''' Consulta, na base, os motivos de cancelamento da empresa informada.
    ''' </summary>
    ''' <param name="p_intEMPRESA">Empresa da qual serão retornados os motivos de cancelamento.</param>
    ''' <returns>Lista de basMotivoCancelamentoResumo.</returns>
    Public Function fnConsultaResumo(ByVal p_intEMPRESA As Integer) As List(Of basMotivoCancelamentoResumo)
        Try
            ' Variaveis
            Dim collBase As List(Of basMotivoCancelamento)

            collBase = Me.objRepositorio.fnConsulta01(p_intEMPRESA)

            Dim collRetorno As New List(Of basMotivoCancelamentoResumo)

            ' Produces one summary per entity in the same order, so an empty query result gives an
            ' empty list.
            For intIndice As Integer = 0 To collBase.Count - 1
                collRetorno.Add(New basMotivoCancelamentoResumo(collBase.Item(intIndice)))
            Next
            Return collRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region


    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer) As List(Of basMotivoCancelamento)
        Try
            Return Me.objRepositorio.fnConsulta01(p_intEMPRESA)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intCODIGO As Integer) As List(Of basMotivoCancelamento)
        Try
            Return Me.objRepositorio.fnConsulta01(p_intEMPRESA, p_intCODIGO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strDESCRICAO As String) As List(Of basMotivoCancelamento)
        Try
            Return Me.objRepositorio.fnConsulta01(p_intEMPRESA, p_strDESCRICAO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub sbPersistir(ByVal p_objEntrada As basMotivoCancelamento)
        Try
            Me.objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' Shorter messages are rethrown unchanged, even though only the first two characters
            ' are compared. For example, a message starting with "23" leads to an insert, while
            ' one starting with "42" is rethrown.
            If ex.Message.Length >= 3 Then

                If ex.Message.Substring(0, 2) = "23" Then
                    '   Não encontrado, insere
                    Try
                        Me.objRepositorio.sbInserir(p_objEntrada)
                    Catch ex_I As Exception
                        ' An insert failure replaces the original update error, so the caller only
                        ' sees the insert exception.
                        Throw ex_I

                    End Try

                Else
                    Throw ex
                End If
            Else
                Throw ex

            End If
        End Try
    End Sub
    ''' <summary>
    ''' Inserts directly, without first trying an update.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basMotivoCancelamento)
        Try
            Me.objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Updates only, with no insert fallback, so an update error reaches the caller unchanged.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basMotivoCancelamento)
        Try
            Me.objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
