''' <summary>
''' Occupies the Oracle slot on the SQL Server repository base, but both constructors throw
''' NotImplementedException, so no instance is ever returned.
''' </summary>
Class repXmlAssinado_Oracle
	Inherits repXmlAssinado_SqlServer

	Public Sub New()

		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

	End Sub
	Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)

		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

	End Sub

End Class
