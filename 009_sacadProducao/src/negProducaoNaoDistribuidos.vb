' Business layer for basProducaoNaoDistribuidos records that passes each query, insert, update and
' delete to a repository built by facProducaoNaoDistribuidos. The constructor must run first,
' because it prepares the shared configuration lock when none is active and only then builds the
' repository. On top of the plain pass-through calls, sbPersistir adds an update-then-insert path.
' Every method rethrows failures to its caller.
Imports Configuracao
Public Class negProducaoNaoDistribuidos
    Private objRepositorio As IProducaoNaoDistribuidos
    Private strLockConfig As String


    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            ' Lock setup runs only when Config.LockAtivo is false. In that case the config for
            ' this company and user is cleared before fnAtivarLock, and its return value is kept
            ' in strLockConfig, which otherwise stays empty.
            If Not Configuracao.Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If

            ' The repository is built after the lock step, so a failure in that step leaves
            ' objRepositorio unset and the exception reaches the caller.
            objRepositorio = facProducaoNaoDistribuidos.fnConstruir

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intIDLOTE As Integer, ByVal p_intIDPERIFERICO As Integer) As List(Of basProducaoNaoDistribuidos)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE, p_intIDPERIFERICO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intIDLOTE As Integer) As List(Of basProducaoNaoDistribuidos)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strCODMAT As String) As List(Of basProducaoNaoDistribuidos)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODMAT)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Tries an update first. If it fails with a message of at least three characters whose first
    ''' two are "23", the same record is inserted instead. Any other failure, including one from
    ''' that insert, is rethrown.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basProducaoNaoDistribuidos)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exc As Exception
                        Throw exc
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Sub sbInserir(p_objEntrada As basProducaoNaoDistribuidos)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub sbAlterar(p_objEntrada As basProducaoNaoDistribuidos)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbDeletar(p_intEmpresa As Integer, p_intIdlote As Integer)
        Try
            objRepositorio.sbDeletar(p_intEmpresa, p_intIdlote)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub sbDeletar(p_intEmpresa As Integer, p_intIdlote As Integer, p_intIdperiferico As Integer)
        Try
            objRepositorio.sbDeletar(p_intEmpresa, p_intIdlote, p_intIdperiferico)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    
End Class
