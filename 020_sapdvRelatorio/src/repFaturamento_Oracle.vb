''' <summary>
''' The only constructor throws NotImplementedException, so this Oracle class cannot be
''' instantiated.
''' </summary>
Friend Class repFaturamento_Oracle
	Public Sub New()
		Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
	End Sub
End Class
