' Factory for ITBDOCCF repositories. Every overload fills in the connection settings the caller
' left out from a new Dados instance (server, database, user, password and database type) and then
' funnels into the six-argument fnConstruir, the only overload that creates objects. That central
' overload picks the repTBDOCCF class from the database type. It uses a constructor with a
' connection id only when the id is non-zero. Overloads that read configuration assign the
' thread-static objDados before their nested call and clear it afterwards; the overloads they call
' never touch that field, so its value stays valid for the whole call.
Imports BancoDados

Friend Class facTBDOCCF

#Region "Atributos"

	''' <summary>
	''' Shared by all overloads on the same thread: each call assigns a new Dados, reads the
	''' configured values it needs and sets the field back to Nothing.
	''' </summary>
	<System.ThreadStatic()>
	Private Shared objDados As Dados

#End Region

#Region "Construtores"

	''' <summary>
	''' Private, so the class is used only through its shared fnConstruir overloads.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Construtor completo
	''' </summary>
	''' <param name="p_strServidor">Servidor de banco de dados.</param>
	''' <param name="p_strBanco">Instância (banco de dados) do SQL Server.</param>
	''' <param name="p_strUsuario">Usuário do banco de dados.</param>
	''' <param name="p_strSenha">Senha do banco de dados.</param>
	''' <param name="p_intIdConexao">ID a ser atribuído à conexão.</param>
	''' <param name="p_enmTipoBanco">Indica o tipo de banco de dados (SQL Server, MySql ou Oracle).</param>
	Public Shared Function fnConstruir(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String,
		ByVal p_strUsuario As String,
		ByVal p_strSenha As String,
		ByVal p_intIdConexao As Integer,
		ByVal p_enmTipoBanco As Dados.enmTipoBanco
		) As ITBDOCCF

		' All other overloads end here. A connection id of 0 means no id and selects the
		' four-argument repository constructors: id 7 with MySql gives a repTBDOCCF_MySql built
		' with id 7, while id 0 gives one built without an id.
		Dim objRetorno As ITBDOCCF

		Try

			' Stays Nothing when the database type matches none of the three branches, and Nothing
			' is then returned to the caller.
			objRetorno = Nothing

			If p_intIdConexao <> 0 Then
				If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
					objRetorno = New repTBDOCCF_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
				ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
					objRetorno = New repTBDOCCF_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
				ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
					objRetorno = New repTBDOCCF_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
				End If
			Else
				If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
					objRetorno = New repTBDOCCF_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
				ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
					objRetorno = New repTBDOCCF_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
				ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
					objRetorno = New repTBDOCCF_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
				End If
			End If

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function


	Public Shared Function fnConstruir(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String,
		ByVal p_strUsuario As String,
		ByVal p_strSenha As String,
		ByVal p_enmTipoBanco As Dados.enmTipoBanco
		) As ITBDOCCF

		Try

			' Passes id 0, so the repository is built without a connection id.
			Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, 0, p_enmTipoBanco)

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

	End Function


	''' <summary>
	''' Construtor basico
	''' </summary>
	''' <param name="p_strServidor">Servidor de banco de dados</param>
	''' <param name="p_strBanco">Instância (banco de dados) do SQL Server</param>
	''' <param name="p_strUsuario">Usuário do banco de dados</param>
	''' <param name="p_strSenha">Senha do banco de dados</param>
	Public Shared Function fnConstruir(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String,
		ByVal p_strUsuario As String,
		ByVal p_strSenha As String
		) As ITBDOCCF

		Dim objRetorno As ITBDOCCF

		Try

			' Only TipoBanco is read from configuration; the four values given by the caller are
			' used as they are.
			objDados = New Dados()

			objRetorno = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, objDados.TipoBanco)

			objDados = Nothing

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function

	''' <summary>
	''' The Int32 fifth argument tells this overload apart from the one taking a database type; the
	''' id is passed on unchanged, and 0 still means no id.
	''' </summary>
	Public Shared Function fnConstruir(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String,
		ByVal p_strUsuario As String,
		ByVal p_strSenha As String,
		ByVal p_intIdConexao As Int32
		) As ITBDOCCF

		Dim objRetorno As ITBDOCCF

		Try

			objDados = New Dados()

			objRetorno = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao, objDados.TipoBanco)

			objDados = Nothing

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function

	Public Shared Function fnConstruir(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String,
		ByVal p_intIdConexao As Int32
		) As ITBDOCCF

		Dim objRetorno As ITBDOCCF

		Try

			objRetorno = Nothing
			objDados = New Dados()

			' User and password come from configuration, while server and database come from the
			' caller.
			objRetorno = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)

			objDados = Nothing

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function

	Public Shared Function fnConstruir(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String
		) As ITBDOCCF

		Dim objRetorno As ITBDOCCF

		Try

			objRetorno = Nothing
			objDados = New Dados()

			' Takes the database type from configuration and passes no id, so the four-argument
			' repository constructor is used.
			objRetorno = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)

			objDados = Nothing

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function

	Public Shared Function fnConstruir(
		ByVal p_intIdConexao As Integer
		) As ITBDOCCF

		Dim objRetorno As ITBDOCCF

		Try

			objRetorno = Nothing
			objDados = New Dados()

			' Everything except the id comes from configuration.
			objRetorno = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)

			objDados = Nothing

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function


	Public Shared Function fnConstruir(
		ByVal p_enmTipoBanco As Dados.enmTipoBanco
		) As ITBDOCCF

		Dim objRetorno As ITBDOCCF

		Try

			objRetorno = Nothing
			objDados = New Dados()

			' The caller's database type overrides the configured one, and the id is fixed at 0.
			objRetorno = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, 0, p_enmTipoBanco)

			objDados = Nothing

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function

	Public Shared Function fnConstruir(
		) As ITBDOCCF

		Dim objRetorno As ITBDOCCF

		Try

			objRetorno = Nothing
			objDados = New Dados()

			' Built entirely from configuration, without a connection id.
			objRetorno = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)

			objDados = Nothing

		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function

#End Region

End Class
