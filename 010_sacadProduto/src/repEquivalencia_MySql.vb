' Any attempt to construct it throws NotImplementedException, so MySql has no usable instance
' here.
Imports BancoDados.Dados

Friend Class repEquivalencia_MySql
 Public Sub New()

  Throw New System.NotImplementedException("Tipo de banco não implementado: MySql")

 End Sub
End Class
