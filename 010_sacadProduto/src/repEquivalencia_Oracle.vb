' Any attempt to construct it throws NotImplementedException, so Oracle has no usable instance
' here.
Imports BancoDados.Dados

Friend Class repEquivalencia_Oracle
 Public Sub New()

  Throw New System.NotImplementedException("Tipo de banco não implementado: Oracle")

 End Sub
End Class
