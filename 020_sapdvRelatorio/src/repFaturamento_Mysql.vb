''' <summary>
''' The only constructor throws NotImplementedException, so this MySql class cannot be instantiated.
''' </summary>
Friend Class repFaturamento_MySql

	Public Sub New()
		Throw New NotImplementedException("Tipo de banco não implementado: MySql")
	End Sub

End Class
