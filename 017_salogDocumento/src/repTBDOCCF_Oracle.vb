''' <summary>
''' Both public constructors of this Oracle repository throw NotImplementedException, so only the
''' protected constructor completes without error, and it sets nothing.
''' </summary>
Friend Class repTBDOCCF_Oracle

#Region "Construtores"

	Protected Sub New()
	End Sub

	Public Sub New(p_strServidor As String, p_strBanco As String,
		   p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)

		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

	End Sub

	Public Sub New(p_strServidor As String, p_strBanco As String,
		   p_strUsuario As String, p_strSenha As String)

		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

	End Sub

#End Region

End Class
