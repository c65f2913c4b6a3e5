''' <summary>
''' Both public constructors, with or without a connection id, call MyBase.New and then throw
''' NotImplementedException for Oracle, so only the empty protected constructor ever completes.
''' </summary>
Friend Class repCaixaDetalhadoNFCE_Oracle

	Protected Sub New()

	End Sub
	Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
		MyBase.New()
		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
	End Sub

	Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)
		MyBase.New()
		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
	End Sub

End Class
