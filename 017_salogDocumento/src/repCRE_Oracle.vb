''' <summary>
''' Classe de serviços ao banco de dados Oracle
''' </summary>
''' <remarks>
''' Camada:             Repositório
''' Tabela acessada:  TBCRE
''' Banco de Dados:         Oracle
''' Criação:                23/01/2024 10:29:37
''' Observação:             Não há.
''' </remarks>
Friend Class repCRE_Oracle
	''' <summary>
	''' Creating this class always throws, so TBCRE access exists only for SQL Server.
	''' </summary>
	Sub New()
		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
	End Sub
End Class
