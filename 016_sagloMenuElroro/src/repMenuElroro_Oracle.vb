''' <summary>
''' Placeholder whose constructor always throws NotImplementedException, so no Oracle menu
''' repository exists.
''' </summary>
Friend Class repMenuElroro_Oracle
	
	Public Sub New()
		Throw New System.NotImplementedException("Tipo de banco não implementado: Oracle")
		
	End Sub
	
End Class
