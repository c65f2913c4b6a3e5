Imports Configuracao
''' <summary>
''' Business wrapper over the card and cheque documents of the points of sale (TBDOCCF).
''' </summary>
Public Class negTBDOCCF
    Dim objRepositorio As ITBDOCCF
    Dim strLockConfig As String

    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
            objRepositorio = facTBDOCCF.fnConstruir()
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
    ''' Updates the document; when it isn't there yet (an error starting with "23") it is inserted.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basTBDOCCF)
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
