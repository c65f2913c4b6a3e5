Imports Configuracao
''' <summary>
''' Business wrapper over the items of the documents (TBDOCIT). Every call goes to objRepositorio, and failures are
''' rethrown to the caller.
''' </summary>
Public Class negItemDocumento
    Dim objRepositorio As IItemDocumento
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
            objRepositorio = facItemDocumento.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String,
            ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objRepositorio = facItemDocumento.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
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
    ''' The items of the document.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basItemDocumento)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intSeq)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' One item of the document.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer, ByVal p_intItem As Integer) As List(Of basItemDocumento)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intSeq, p_intItem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The items of other documents that point at this document (ITEMRELACIONADO), such as the items already returned.
    ''' </summary>
    Public Function fnConsultaItensRelacionados(ByVal p_intEmpresa As Integer, ByVal p_intItemRelacionado As Integer) As List(Of basItemDocumento)
        Try
            Return objRepositorio.fnConsultaItensRelacionados(p_intEmpresa, p_intItemRelacionado)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub sbAlterar(ByVal p_objEntrada As basItemDocumento)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Updates the item; when it isn't there yet (an error starting with "23") it is inserted.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basItemDocumento)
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
