' Business layer for the client badge query: the constructor picks a repository for the configured
' database and gives it the server, database, user and password. fnConsulta00 passes its call to
' that repository. The constructor may take the shared configuration lock. Dispose disposes the
' repository and then releases that lock if this instance took it.
Imports Configuracao

''' <summary>
''' Business class of the client badge (view savwcad_Cliente_Badge: trend and days since the last
''' purchase). The constructor takes the configuration lock as negCliente does.
''' </summary>
Public Class negCliente_Badge
    Private objRepositorio As ICliente_Badge
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            ' One Dados instance supplies both the database type and the connection values passed
            ' to the repository.
            Dim objDados As New BancoDados.Dados
            Select Case objDados.TipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    objRepositorio = New repCliente_Badge_MySql(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha)
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    objRepositorio = New repCliente_Badge_Oracle(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha)
                Case Else
                    ' Any database type other than MySql or Oracle falls to the SQL Server
                    ' repository.
                    objRepositorio = New repCliente_Badge_SqlServer(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha)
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
            ' The lock is released only when this instance acquired it, and exceptions from either
            ' step are caught and dropped.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    Public Function fnConsulta00(ByVal p_intEmpresa As Integer, ByVal p_intCodcliente As Integer) As List(Of basCliente_Badge)
        Try
            Return objRepositorio.fnConsulta00(p_intEmpresa, p_intCodcliente)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
