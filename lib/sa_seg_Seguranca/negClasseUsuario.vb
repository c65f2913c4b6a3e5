' Reads the user classes of a company through repSeguranca_SqlServer. The constructor opens the
' repository and, when Config reports no active lock, resets Config for the company and user and
' takes a lock. Dispose closes the repository and releases that lock, so it should follow every
' use.
Imports Configuracao

''' <summary>
''' Business layer of the user classes (TBCLS).
''' </summary>
Public Class negClasseUsuario

    Private objRepositorio As repSeguranca_SqlServer
    ''' <summary>
    ''' Handle returned by Config.fnAtivarLock, or "" when a lock was already active, so Dispose
    ''' releases only a lock this instance took.
    ''' </summary>
    Private strLockConfig As String

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = New repSeguranca_SqlServer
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

    ''' <summary>
    ''' Every class of the company, in code order.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer) As List(Of basClasseUsuario)
        Try
            Return objRepositorio.fnConsultaClasses(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
