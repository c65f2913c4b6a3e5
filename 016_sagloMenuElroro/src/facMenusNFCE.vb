''' <summary>
''' Chooses an IMenusNFCE repository by the database type that a new BancoDados.Dados reports, and
''' returns Nothing when the type is not SQL Server, MySql or Oracle. The private constructor leaves
''' the three shared fnConstruir overloads as the only way in. The first overload uses each
''' repository's parameterless constructor. The second passes the caller's server, database, user,
''' password and connection id. The third takes server, database and id from the caller, but user
''' and password from the same Dados instance that chose the type.
''' </summary>
Friend Class facMenusNFCE

	Private Shared objDados As BancoDados.Dados
	
	Private Sub New()
	    
	End Sub
	
	Public Shared Function fnConstruir() As IMenusNFCE
		Dim Fabrica As IMenusNFCE

		Try
			Fabrica = Nothing
			objDados = New BancoDados.Dados
			If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SQLServer Then
				Fabrica = New repMenusNFCE_SqlServer
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
				Fabrica = New repMenusNFCE_MySql
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
				Fabrica = New repMenusNFCE_Oracle					
			End If
			' The field is cleared only when selection finishes; if a repository constructor
			' throws, the instance stays here until the next call.
			objDados = Nothing
		Catch ex As BancoDados.ExcecaoBancoDados
			Throw ex
		Catch ex As Exception
			Throw ex
		End Try

		Return Fabrica						
		
	End Function		
	
	Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, _
									ByVal p_strUsuario as String, ByVal p_strSenha as String, _
									ByVal p_intIdConexao As Integer) As IMenusNFCE
		Dim Fabrica As IMenusNFCE
		
		Try
			Fabrica = Nothing

			objDados = New BancoDados.Dados
			If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SQLServer Then
				Fabrica = New repMenusNFCE_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
				Fabrica = New repMenusNFCE_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
				Fabrica = New repMenusNFCE_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
			End If
			objDados = Nothing
		Catch ex As BancoDados.ExcecaoBancoDados
			Throw ex
		Catch ex As Exception
			Throw ex
		End Try

		Return Fabrica
				
	End Function
	
	Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, _
									ByVal p_intIdConexao As Integer) As IMenusNFCE
		Dim Fabrica As IMenusNFCE
		
		Try
			Fabrica = Nothing

			objDados = New BancoDados.Dados
			If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SQLServer Then
				' Usuario and Senha must be read here, before objDados is set to Nothing at the
				' end of the Try block.
				Fabrica = New repMenusNFCE_SqlServer(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
				Fabrica = New repMenusNFCE_MySql(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
				Fabrica = New repMenusNFCE_Oracle(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
			End If
			objDados = Nothing
		Catch ex As BancoDados.ExcecaoBancoDados
			Throw ex
		Catch ex As Exception
			Throw ex
		End Try
		
		Return Fabrica
	End Function
End Class
