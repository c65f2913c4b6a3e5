' Business layer for the client agenda: the constructor picks a repository for the configured
' database, and the methods pass their work to it. The constructor may take the shared
' configuration lock. Dispose disposes the repository and then releases that lock, so each
' instance should be disposed once its work is done. Persisting tries an update and falls back to
' an insert.
Imports Configuracao

''' <summary>
''' Business class of the client agenda (TBCLIAG). The constructor takes the configuration lock as
''' negCliente does.
''' </summary>
Public Class negAgenda
    Private objRepositorio As IAgenda
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' Stays empty unless this instance took the lock, so Dispose releases only a lock it
            ' acquired.
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            ' Any database type other than MySql or Oracle falls to the SQL Server repository.
            Select Case New BancoDados.Dados().TipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    objRepositorio = New repAgenda_MySql()
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    objRepositorio = New repAgenda_Oracle()
                Case Else
                    objRepositorio = New repAgenda_SqlServer()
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
            ' Exceptions from disposing the repository or from releasing the lock are caught and
            ' dropped.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    Public Function fnConsultaTodos() As List(Of basAgenda)
        Try
            Return objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Updates the record; when no row has its key (code 23) it is inserted.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basAgenda)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch err As Exception
            ' The error code is the message's first two characters. A message of "23" followed by
            ' at least one more character leads to sbInserir, but a message of exactly "23" is
            ' rethrown.
            If err.Message.Length >= 3 AndAlso err.Message.Substring(0, 2) = "23" Then
                objRepositorio.sbInserir(p_objEntrada)
            Else
                Throw err
            End If
        End Try
    End Sub

    Public Sub sbExcluir(ByVal p_objEntrada As basAgenda)
        Try
            objRepositorio.sbExcluir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
