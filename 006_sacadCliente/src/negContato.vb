' Business layer that lists client contacts: the constructor picks a repository for the configured
' database, and fnConsultaTodos passes its call to it. The constructor may take the shared
' configuration lock. Dispose disposes the repository and then releases that lock, so each
' instance should be disposed after use.
Imports Configuracao

''' <summary>
''' Business class of the client contacts (TBCON). The constructor takes the configuration lock as
''' negCliente does.
''' </summary>
Public Class negContato
    Private objRepositorio As IContato
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            ' Database types other than MySql and Oracle fall to the SQL Server repository.
            Select Case New BancoDados.Dados().TipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    objRepositorio = New repContato_MySql()
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    objRepositorio = New repContato_Oracle()
                Case Else
                    objRepositorio = New repContato_SqlServer()
            End Select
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
            ' An empty strLockConfig means the lock was already active when this instance was
            ' built, so nothing is released here.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    Public Function fnConsultaTodos() As List(Of basContato)
        Try
            Return objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
