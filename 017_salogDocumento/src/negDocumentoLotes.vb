' Wraps a document-lot repository and handles the shared configuration lock around it. The short
' constructor builds the repository from the shared configuration; it first clears that
' configuration for the company and user and takes the lock, but only when no lock is active. The
' longer constructor builds the repository against an explicit SQL Server connection instead.
' Queries and writes are forwarded to the repository. Dispose must be called when the work is
' done, since it releases the repository and then any lock this instance took.
Imports Configuracao
Imports BancoDados
Public Class negDocumentoLotes
    ''' <summary>
    ''' Set by a constructor from facDocumentoLotes and set to Nothing in Dispose; every query and
    ''' write goes through it, so none of them can be used after Dispose.
    ''' </summary>
    Dim objRepositorio As IDocumentoLotes
    ''' <summary>
    ''' Token from Config.fnAtivarLock; it is non-empty only when this instance took the lock, and
    ''' Dispose uses it to decide whether to release the lock.
    ''' </summary>
    Dim strLockConfig As String
    Dim intIdConexao As Integer
    ''' <summary>
    ''' The configuration is cleared and the lock taken before the repository is built. If a lock is
    ''' already active, both steps are skipped, strLockConfig stays "", and Dispose later leaves
    ''' that other lock alone.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
            objRepositorio = facDocumentoLotes.fnConstruir()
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
            ' strLockConfig is never assigned here, and VB treats a Nothing string as equal to ""
            ' in comparisons, so Dispose skips the lock release for instances built this way.
            objRepositorio = facDocumentoLotes.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao, Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Releases the repository before the lock. Any exception is swallowed, so a failed release is
    ''' not reported to the caller.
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
    ''' Each fnConsulta01 overload passes its keys unchanged to the repository overload with the
    ''' same parameter list and returns that list as is. The overloads differ only by how many
    ''' trailing keys they pass (seven, four or three).
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTIPOPED As Integer, ByVal p_intNUMPED As Integer, ByVal p_intITEM As Integer, ByVal p_strLOTE As String, ByVal p_strSERIE As String, ByVal p_intIDLOCALIDADE As Integer) As List(Of basDocumentoLotes)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTIPOPED, p_intNUMPED, p_intITEM, p_strLOTE, p_strSERIE, p_intIDLOCALIDADE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTIPOPED As Integer, ByVal p_intNUMPED As Integer, ByVal p_intITEM As Integer) As List(Of basDocumentoLotes)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTIPOPED, p_intNUMPED, p_intITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTIPOPED As Integer, ByVal p_intNUMPED As Integer) As List(Of basDocumentoLotes)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTIPOPED, p_intNUMPED)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Works as an upsert: it tries an update first. If the update throws with a message at least
    ''' c_Position_Tres long, and the substring from c_Position_Zero of length c_Position_Dois is
    ''' "23", the same entity is inserted instead. Any other update failure, including a message
    ''' that is too short, is rethrown, and a failing insert surfaces as the insert's own exception.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basDocumentoLotes)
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
    ''' Plain pass-through to the repository, without the update-then-insert fallback of
    ''' sbPersistir.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basDocumentoLotes)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub sbAlterar(ByVal p_objEntrada As basDocumentoLotes)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
