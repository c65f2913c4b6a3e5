Imports Configuracao
Imports BancoDados
''' <summary>
''' Business wrapper over the invoice rows of the documents (TBDOCNF). Every call goes to objRepositorio, and failures
''' are rethrown to the caller.
''' </summary>
Public Class negNotaFiscalDocumento
    Dim objRepositorio As INotaFiscalDocumento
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
            objRepositorio = facNotaFiscalDocumento.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String,
            ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objRepositorio = facNotaFiscalDocumento.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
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
    ''' The invoice row of the document, or Nothing when it has none.
    ''' </summary>
    Public Function fnConsultaUnico(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As basNotaFiscalDocumento
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intSeq).FirstOrDefault
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return Nothing
            Throw exBanco
        End Try
    End Function
    ''' <summary>
    ''' Updates the invoice row; when it isn't there yet (an error starting with "23") it is inserted.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basNotaFiscalDocumento)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 AndAlso ex.Message.Substring(0, 2) = "23" Then
                objRepositorio.sbInserir(p_objEntrada)
            Else
                Throw ex
            End If
        End Try
    End Sub
End Class
