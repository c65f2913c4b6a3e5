' Builds the INCM repository for the database engine reported by Dados. There are three overloads.
' The first uses default repository constructors. The second forwards caller-supplied server,
' bank, user, password and connection id. The third takes server, bank and id from the caller but
' user and password from Dados. Every overload creates a new Dados, uses it only within the call
' and resets the shared field to Nothing before returning.
Imports BancoDados

Class facNCM

#Region "Atributos"

 ''' <summary>
 ''' Only non-Nothing while an fnConstruir call is running; each overload clears it before
 ''' returning.
 ''' </summary>
 Private Shared objDados As Dados

#End Region

#Region "Construtores"

 ''' <summary>
 ''' Private so no instance exists; all access is through the shared overloads.
 ''' </summary>
 Private Sub New()
 End Sub

#End Region

#Region "Métodos Públicos Shared"

#Region "Serviços"

 Public Shared Function fnConstruir() As INCM
   Try
     Dim objNCM As INCM = Nothing
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       objNCM = New repNCM_SqlServer
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objNCM = New repNCM_MySql
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objNCM = New repNCM_Oracle
     End If
     ' Cleared on the success path only; if an exception is thrown first, the field keeps that
     ' Dados.
     objDados = Nothing

     Return objNCM
   Catch ex As ExcecaoBancoDados
     Throw ex
   Catch ex As Exception
     Throw ex
   End Try
 End Function

 ''' <summary>
 ''' The engine still comes from Dados, not from the caller, so only the connection details vary. An
 ''' unknown TipoBanco yields Nothing.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As INCM
   Try
     Dim objNCM As INCM = Nothing
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       objNCM = New repNCM_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objNCM = New repNCM_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objNCM = New repNCM_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
     End If
     objDados = Nothing

     Return objNCM
   Catch ex As ExcecaoBancoDados
     Throw ex
   Catch ex As Exception
     Throw ex
   End Try
 End Function

 ''' <summary>
 ''' User and password come from Dados, so callers only choose server, bank and connection id.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As INCM
   Try
     Dim objNCM As INCM = Nothing
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       ' Dados is read for credentials before being cleared below, so this order must stay.
       objNCM = New repNCM_SqlServer(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objNCM = New repNCM_MySql(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objNCM = New repNCM_Oracle(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
     End If
     objDados = Nothing

     Return objNCM
   Catch ex As ExcecaoBancoDados
     Throw ex
   Catch ex As Exception
     Throw ex
   End Try
 End Function

#End Region

#End Region

End Class
