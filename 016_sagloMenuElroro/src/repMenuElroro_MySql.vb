''' <summary>
''' Placeholder whose constructor always throws NotImplementedException, so no MySql menu repository
''' exists.
''' </summary>
Friend Class repMenuElroro_MySql
	
	Public Sub New()
		Throw New System.NotImplementedException("Tipo de banco não implementado: MySql")

	End Sub
End Class
