' Builds a price-type repository through facTipoPreco and passes company queries straight to it.
' The constructors that take a company and user reset the shared Config and take its lock only
' when no lock is already active, and they keep the returned key. That way Dispose releases only a
' lock this instance took. Queries after Dispose throw, because the repository field is cleared.
Imports Configuracao

''' <summary>
''' Business class of the price types (TBMATTP) over an ITipoPreco repository, as negUnidade is for the units;
''' call Dispose to release that repository.
''' </summary>
Public Class negTipoPreco

#Region "Atributos"

    Private objRepositorio As ITipoPreco
    ''' <summary>
    ''' Key returned by Config.fnAtivarLock; an empty key means this instance holds no lock.
    ''' </summary>
    Private strLockConfig As String

#End Region

#Region "Métodos"

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            ' When a lock is already active, the shared configuration is left as its holder set
            ' it.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facTipoPreco.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Never touches Config or its lock, so Dispose here only releases the repository.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            strLockConfig = ""
            objRepositorio = facTipoPreco.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String,
                   p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facTipoPreco.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Dispose()
        Try
            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            ' A nested instance created while another held the lock leaves that lock in place.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The price types of the company.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basTipoPreco)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
