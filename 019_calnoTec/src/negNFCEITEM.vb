' Loads and saves the rows of one NFC-e's items by passing each call to a repository built by
' facNFCEITEM.fnConstruir, with either the default connection or the server, database and
' connection id given. Each constructor first checks Config.LockAtivo, and only when it is off
' resets the configuration for the company and user and takes the lock itself. Dispose then closes
' the repository and gives back only a lock this instance took. sbPersistir tries an update first
' and falls back to an insert.
Imports Configuracao

''' <summary>
''' The items of the NFC-e (SATBPDV_NFCE_ITEM), through the repository facNFCEITEM picks for the database.
''' </summary>
Public Class negNFCEITEM

#Region "Atributos"
    Private objRepositorio As INFCEITEM
    ''' <summary>
    ''' Token returned by Config.fnAtivarLock. An empty value means this instance did not take the
    ''' lock, so Dispose must not release it.
    ''' </summary>
    Private strLockConfig As String
#End Region

#Region "Construtores"
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            ' When a lock is already active, the configuration is left untouched and strLockConfig
            ' stays empty.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facNFCEITEM.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facNFCEITEM.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facNFCEITEM.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Dispose()
        Try
            ' Both members are cleared after release, so a second Dispose does nothing. Any error
            ' here is swallowed.
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then
                Config.fnDesativarLock(strLockConfig)
                strLockConfig = ""
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Consultas"
    ''' <summary>All items of the note, in their sequence.</summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intIdNfce As Integer, p_intNumeroPdv As Integer) As List(Of basNFCEITEM)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intIdNfce, p_intNumeroPdv)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Persistência"
    ''' <summary>Updates the item; when it isn't there yet (an error starting with "23") it is inserted.</summary>
    Public Sub sbPersistir(p_objItem As basNFCEITEM)
        Try
            objRepositorio.sbAlterar(p_objItem)
        Catch ex As Exception
            ' The insert runs only for a message of at least three characters whose first two are
            ' "23". For example, "23000 ..." leads to an insert, while any other failure is
            ' rethrown.
            If ex.Message.Length >= 3 AndAlso ex.Message.Substring(0, 2) = "23" Then
                objRepositorio.sbInserir(p_objItem)
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Sub sbInserir(p_objItem As basNFCEITEM)
        Try
            objRepositorio.sbInserir(p_objItem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbAlterar(p_objItem As basNFCEITEM)
        Try
            objRepositorio.sbAlterar(p_objItem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
