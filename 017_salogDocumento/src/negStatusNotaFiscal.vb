Imports Configuracao
Imports BancoDados
''' <summary>
''' Business wrapper over the invoice status rows (TBSNF). Every call goes to objRepositorio, and failures
''' are rethrown to the caller.
''' </summary>
Public Class negStatusNotaFiscal
    Dim objRepositorio As IStatusNotaFiscal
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
            objRepositorio = facStatusNotaFiscal.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String,
            ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objRepositorio = facStatusNotaFiscal.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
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
    ''' The status row of the document (NUMDOC), or Nothing when it has none.
    ''' </summary>
    Public Function fnConsultaUnico(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As basStatusNotaFiscal
        Try
            Return objRepositorio.fnConsulta02(p_intEmpresa, p_intSeq).FirstOrDefault
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return Nothing
            Throw exBanco
        End Try
    End Function
End Class
