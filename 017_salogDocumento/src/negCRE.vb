Imports Configuracao
''' <summary>
''' Business wrapper over the receivable instalments of the documents (TBCRE). Every call goes to objRepositorio, and
''' failures are rethrown to the caller.
''' </summary>
Public Class negCRE
    Dim objRepositorio As ICRE
    Dim strLockConfig As String
    ''' <summary>
    ''' The shared configuration is cleared and locked for this company and user only when no lock is active yet.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
            objRepositorio = facCRE.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String,
            ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objRepositorio = facCRE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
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
    ''' The instalments of the document (an empty list when it has none).
    ''' </summary>
    Public Function fnConsultaSEQ(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basCRE)
        Try
            Return objRepositorio.fnConsultaSeq(p_intEmpresa, p_intSeq)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub sbInserir(ByVal p_objEntrada As basCRE)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
