''' <summary>
''' Classe de serviços ao banco de dados MySql
''' </summary>
''' <remarks>
''' Camada:             Repositório
''' Tabela acessada:  TBCRE
''' Banco de Dados:         MySql
''' Criação:                23/01/2024 10:29:37
''' Observação:             Não há.
''' </remarks>
Friend Class repCRE_MySql
	''' <summary>
	''' Creating this class always throws, so TBCRE access exists only for SQL Server.
	''' </summary>
	Sub New()
		Throw New NotImplementedException("Tipo de banco não implementado: MySql")
	End Sub
End Class
