' Builds the ITipoPreco repository for the engine that a new Dados instance reports in TipoBanco.
' The engine is never a parameter. The three overloads differ only in which connection values the
' repository constructor receives: none, all five from the caller, or server, bank and id from the
' caller with user and password from Dados. Each call creates its own Dados and sets the shared
' field back to Nothing before returning.
Imports BancoDados

Class facTipoPreco

#Region "Atributos"

 ''' <summary>
 ''' Lives only for the span of one fnConstruir call, being cleared on each successful return.
 ''' </summary>
 Private Shared objDados As Dados

#End Region

#Region "Construtores"

 ''' <summary>
 ''' Prevents instantiation; the class exists only for its shared fnConstruir.
 ''' </summary>
 Private Sub New()
 End Sub

#End Region

#Region "Métodos Públicos Shared"

#Region "Funcoes"

#Region "fnConstruir"

 Public Shared Function fnConstruir() As ITipoPreco
   Try
     Dim objTipoPreco As ITipoPreco = Nothing
     ' Created anew on every call, so a change in what Dados reports takes effect on the next
     ' call.
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       objTipoPreco = New repTipoPreco_SqlServer
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objTipoPreco = New repTipoPreco_MySql
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objTipoPreco = New repTipoPreco_Oracle
     End If
     ' Reset only when no exception occurred; a thrown error leaves the last Dados in place.
     objDados = Nothing

     Return objTipoPreco
   Catch ex As ExcecaoBancoDados
     ' Both catches rethrow, so ExcecaoBancoDados and other exceptions both propagate to the
     ' caller.
     Throw ex
   Catch ex As Exception
     Throw ex
   End Try
 End Function

 ''' <summary>
 ''' Engine from Dados, connection values from the caller; with an unrecognised TipoBanco the result
 ''' is Nothing.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As ITipoPreco
   Try
     Dim objTipoPreco As ITipoPreco = Nothing
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       objTipoPreco = New repTipoPreco_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objTipoPreco = New repTipoPreco_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objTipoPreco = New repTipoPreco_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
     End If
     objDados = Nothing

     Return objTipoPreco
   Catch ex As ExcecaoBancoDados
     Throw ex
   Catch ex As Exception
     Throw ex
   End Try
 End Function

 ''' <summary>
 ''' Credentials are read from the same Dados instance that chose the engine, before it is cleared.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As ITipoPreco
   Try
     Dim objTipoPreco As ITipoPreco = Nothing
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       objTipoPreco = New repTipoPreco_SqlServer(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objTipoPreco = New repTipoPreco_MySql(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objTipoPreco = New repTipoPreco_Oracle(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
     End If
     objDados = Nothing

     Return objTipoPreco
   Catch ex As ExcecaoBancoDados
     Throw ex
   Catch ex As Exception
     Throw ex
   End Try
 End Function

#End Region

#End Region

#End Region

End Class
