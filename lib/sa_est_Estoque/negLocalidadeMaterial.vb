Imports Configuracao

''' <summary>
''' Business layer of the quantities held at the stock localities (SATBEST_LOCALIDADE_MATERIAL). Created with a
''' connection id, its changes wait for sbCommit (or sbRollBack) after sbBegin; created with the company and user,
''' each change is committed at once.
''' </summary>
Public Class negLocalidadeMaterial

    Private objRepositorio As repLocalidade_SqlServer
    Private strLockConfig As String
    Private blnTransacaoAberta As Boolean

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = New repLocalidade_SqlServer
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objRepositorio = New repLocalidade_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub sbBegin()
        Try
            objRepositorio.sbBegin()
            blnTransacaoAberta = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbCommit()
        Try
            objRepositorio.sbCommit()
            blnTransacaoAberta = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbRollBack()
        Try
            objRepositorio.sbRollBack()
            blnTransacaoAberta = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Moves p_dblQuantidade of the company's material lot of the item with the series (and lot number, when given)
    ''' into the locality (p_blnEntrada True) or out of it (False).
    ''' </summary>
    Public Sub sbAtualizarPorLote(p_intIdLocalidade As Integer, p_strCodItem As String, p_strNumLote As String, p_strSerie As String,
                                  p_dblQuantidade As Double, p_blnEntrada As Boolean)
        Try
            Dim strIdLote As String = objRepositorio.fnConsultarIdLote(Config.Empresa, p_strCodItem.Trim, p_strNumLote.Trim, p_strSerie.Trim)
            objRepositorio.sbAtualizarQuantidade(p_intIdLocalidade, strIdLote, "LOTE", If(p_blnEntrada, p_dblQuantidade, -p_dblQuantidade))
            If Not blnTransacaoAberta Then objRepositorio.sbCommit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
