Imports Configuracao
Imports BancoDados
''' <summary>
''' Business wrapper over the NF-e rows of the documents (TBDOCNE). Every call goes to objRepositorio, and failures
''' are rethrown to the caller.
''' </summary>
Public Class negNotaFiscalEletronicaDocumento
    Dim objRepositorio As INotaFiscalEletronicaDocumento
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
            objRepositorio = facNotaFiscalEletronicaDocumento.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String,
            ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objRepositorio = facNotaFiscalEletronicaDocumento.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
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
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basNotaFiscalEletronicaDocumento)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intSeq)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer, ByVal p_intTpmov As Integer, ByVal p_strSerienf As String, ByVal p_strNumnf As String) As List(Of basNotaFiscalEletronicaDocumento)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intSeq, p_intTpmov, p_strSerienf, p_strNumnf)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The NF-e row of the document, or Nothing when it has none.
    ''' </summary>
    Public Function fnConsultaUnico(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As basNotaFiscalEletronicaDocumento
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intSeq).FirstOrDefault
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return Nothing
            Throw exBanco
        End Try
    End Function
    Public Sub sbExcluir(ByVal p_intEmpresa As Integer, ByVal p_lngSeq As Long)
        Try
            objRepositorio.sbExcluir(p_intEmpresa, p_lngSeq)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Tries an update first and falls back to an insert when the update finds no row (an error starting with "23").
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basNotaFiscalEletronicaDocumento)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch exUpdate As Exception
            If exUpdate.Message.StartsWith("23") Then
                objRepositorio.sbInserir(p_objEntrada)
            Else
                Throw exUpdate
            End If
        End Try
    End Sub
    Public Sub sbInserir(ByVal p_objEntrada As basNotaFiscalEletronicaDocumento)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub sbAlterar(ByVal p_objEntrada As basNotaFiscalEletronicaDocumento)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The records of the company that hold the paper number (NUMNFSCAN); an empty list when none does.
    ''' </summary>
    Public Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_strNumNFSCAN As String) As List(Of basNotaFiscalEletronicaDocumento)
        Try
            Return objRepositorio.fnConsulta02(p_intEmpresa, p_strNumNFSCAN)
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return New List(Of basNotaFiscalEletronicaDocumento)
            Throw exBanco
        End Try
    End Function
End Class
