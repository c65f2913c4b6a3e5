' Wraps a repository of duplicata records and manages the shared configuration lock the same way
' as the other business classes. One constructor clears the configuration for the company and user
' and takes the lock when none is active, then builds the repository from that configuration. The
' other constructor targets an explicit SQL Server connection and takes no lock. The fnConsulta01
' overloads differ by key set and are forwarded unchanged to the repository. sbPersistir updates
' and falls back to an insert on a specific error prefix. Dispose must be the last call, because
' it releases the repository and then any lock this instance holds.
Imports Configuracao
Imports BancoDados
Public Class negDuplicata
    ''' <summary>
    ''' Built by facDuplicata in a constructor and set to Nothing by Dispose; all public methods
    ''' depend on it being set.
    ''' </summary>
    Dim objRepositorio As IDuplicata
    ''' <summary>
    ''' Holds the lock token only if this instance activated the lock; an empty value means Dispose
    ''' has no lock to release.
    ''' </summary>
    Dim strLockConfig As String
    Dim intIdConexao As Integer
    ''' <summary>
    ''' Clearing the configuration happens only when no lock is active, so a second instance created
    ''' while the lock is held neither clears the configuration nor gets a token.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
            objRepositorio = facDuplicata.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Connects to the given SQL Server and database with explicit credentials and does not touch the shared
    ''' configuration lock.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer,
                ByVal p_strUsuario As String,
                ByVal p_strServidor As String,
                ByVal p_strBanco As String,
                ByVal p_strUsuarioBanco As String,
                ByVal p_strSenha As String,
                ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            ' No lock token is set here; the string stays Nothing, which VB compares as equal to
            ' "", so Dispose does not call fnDesativarLock.
            objRepositorio = facDuplicata.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao, Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The repository is released first, then the lock. Exceptions from either step are discarded.
    ''' </summary>
    Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Two integer keys. Like every overload below, it forwards its arguments in the same order and
    ''' returns the repository's list without filtering.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intSEQ As Integer) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQ)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Dates in these overloads are passed as strings, so their format is whatever the repository
    ''' expects; this class neither checks nor converts them.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTPDUP As Integer, ByVal p_intTPCODIGO As Integer, ByVal p_strNUMDUP As String, ByVal p_strDTEMISS As String) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPDUP, p_intTPCODIGO, p_strNUMDUP, p_strDTEMISS)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Has the same parameter count as the overload taking p_strNUMNF. VB picks between them by the
    ''' type of the second argument: an Integer selects this one, and a String selects the
    ''' NUMNF/SERIENF one.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intCODIGO As Integer, ByVal p_strNUMDUP As String) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intCODIGO, p_strNUMDUP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The only overload with a Double argument, which is passed to the repository exactly as
    ''' received.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTPDUP As Integer, ByVal p_intTPCODIGO As Integer, ByVal p_intCODIGO As Integer, ByVal p_strDTVENCTO As String, ByVal p_dblVALDUP As Double, ByVal p_strSITDUP As String) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPDUP, p_intTPCODIGO, p_intCODIGO, p_strDTVENCTO, p_dblVALDUP, p_strSITDUP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Differs from the five-argument overload above by the extra p_intCODIGO placed before the
    ''' NUMDUP and DTEMISS strings.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTPDUP As Integer, ByVal p_intTPCODIGO As Integer, ByVal p_intCODIGO As Integer, ByVal p_strNUMDUP As String, ByVal p_strDTEMISS As String) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPDUP, p_intTPCODIGO, p_intCODIGO, p_strNUMDUP, p_strDTEMISS)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The widest key set, with nine arguments; all five string values are forwarded unchanged,
    ''' including any that are empty.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTPDUP As Integer, ByVal p_intTPCODIGO As Integer, ByVal p_intCODIGO As Integer, ByVal p_strDTEMISS As String, ByVal p_strDTVENCTO As String, ByVal p_strDTPGTO As String, ByVal p_strSITDUP As String, ByVal p_strDTCOMP As String) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPDUP, p_intTPCODIGO, p_intCODIGO, p_strDTEMISS, p_strDTVENCTO, p_strDTPGTO, p_strSITDUP, p_strDTCOMP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Four integers; the first three are in the same positions as in the wider overloads.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTPDUP As Integer, ByVal p_intTPCODIGO As Integer, ByVal p_intACCDOC As Integer) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPDUP, p_intTPCODIGO, p_intACCDOC)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Selected when the second argument is a String; see the overload taking p_intCODIGO.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strNUMNF As String, ByVal p_strSERIENF As String) As List(Of basDuplicata)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strNUMNF, p_strSERIENF)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Update first. On failure, the insert runs only when the message is long enough
    ''' (c_Position_Tres) and its leading slice (c_Position_Zero, length c_Position_Dois) reads
    ''' "23"; otherwise the update exception propagates. An insert failure propagates as its own
    ''' exception.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basDuplicata)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch exUpdate As Exception
            If exUpdate.Message.Length >= Dados.Const_Sql_Position.c_Position_Tres Then
                If exUpdate.Message.Substring(Dados.Const_Sql_Position.c_Position_Zero, Dados.Const_Sql_Position.c_Position_Dois) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exInsert As Exception
                        Throw exInsert
                    End Try
                Else
                    Throw exUpdate
                End If
            Else
                Throw exUpdate
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Direct insert with no update attempt.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basDuplicata)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Direct update; unlike sbPersistir, a failure here is never turned into an insert.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basDuplicata)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
