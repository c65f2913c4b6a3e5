' Factory for IXmlNFE repositories. Each overload creates its own local Dados, reads the
' configured database type from it and returns the matching repXmlNFE class for SQL Server, MySql
' or Oracle. It returns Nothing when the type matches none of these. Callers can supply connection
' details but never the database type, which always comes from configuration.
Imports BancoDados

Friend Class facXmlNFE

#Region "Atributos"

#End Region

#Region "Construtores"

	''' <summary>
	''' Private, so only the shared overloads are used.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Construtor completo
	''' </summary>
	Public Shared Function fnConstruir(
		) As IXmlNFE

		Dim objRetorno As IXmlNFE
		Dim objDados As Dados

		Try

			objRetorno = Nothing
			objDados = New Dados()

			' The parameterless repository constructors are called, so no connection settings are
			' passed to the repository.
			If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
				objRetorno = New repXmlNFE_SqlServer()
			ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
				objRetorno = New repXmlNFE_MySql()
			ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
				objRetorno = New repXmlNFE_Oracle()
			End If

			objDados = Nothing
		Catch exBanco As ExcecaoBancoDados
			Throw exBanco
		Catch ex As Exception
			Throw ex
		End Try

		Return objRetorno

	End Function

	''' <summary>
	''' Construtor completo
	''' </summary>
	''' <param name="p_strServidor">Servidor de banco de dados.</param>
	''' <param name="p_strBanco">Instância (banco de dados) do SQL Server.</param>
	''' <param name="p_strUsuario">Usuário do banco de dados.</param>
	''' <param name="p_strSenha">Senha do banco de dados.</param>
	''' <param name="p_intIdConexao">ID a ser atribuído à conexão.</param>
	Public Shared Function fnConstruir(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String,
		ByVal p_strUsuario As String,
		ByVal p_strSenha As String,
		ByVal p_intIdConexao As Integer
		) As IXmlNFE

		Dim objRetorno As IXmlNFE
		Dim objDados As Dados

		Try

			objRetorno = Nothing
			objDados = New Dados()

			' The caller's server, database, credentials and id are passed through unchanged; only
			' the type is taken from configuration, and the id is passed even when it is 0.
			If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
				objRetorno = New repXmlNFE_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
			ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
				objRetorno = New repXmlNFE_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
			ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
				objRetorno = New repXmlNFE_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
			End If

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
		) As IXmlNFE

		Dim objRetorno As IXmlNFE
		Dim objDados As Dados

		Try
			objRetorno = Nothing
			objDados = New Dados()

			If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
				' User and password come from the same configuration object that chose the
				' database type.
				objRetorno = New repXmlNFE_SqlServer(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
			ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
				objRetorno = New repXmlNFE_MySql(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
			ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
				objRetorno = New repXmlNFE_Oracle(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
			End If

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
