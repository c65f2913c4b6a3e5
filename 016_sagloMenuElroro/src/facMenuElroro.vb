''' <summary>
''' Picks the IMenuElroro repository that matches the database type reported by a new
''' BancoDados.Dados: SQL Server, MySql or Oracle, or Nothing for any other type. The Dados instance
''' stays in the shared field until the next call replaces it.
''' </summary>
Friend Class facMenuElroro
	
	Private Shared objDados As BancoDados.Dados

	Private Sub New()

	End Sub

	Public Shared Function fnConstruir() As IMenuElroro

		Dim Fabrica As IMenuElroro = Nothing
		Try
			objDados = New BancoDados.Dados	
			If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SQLServer Then
				Fabrica = New repMenuElroro_SqlServer
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
				Fabrica = New repMenuElroro_MySql
			ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
				Fabrica = New repMenuElroro_Oracle
			End If
		Catch ex As BancoDados.ExcecaoBancoDados
			Throw ex
		Catch ex As Exception
			Throw ex
		End Try
			
		Return Fabrica	
			
	End Function
End Class
