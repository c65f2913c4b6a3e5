''' <summary>
''' Its constructor always throws NotImplementedException, so no MySql lot instance can exist.
''' </summary>
Friend Class repMaterialLote_MySql
 Public Sub New()

  Throw New System.NotImplementedException("Tipo de banco não implementado: MySql")

 End Sub
End Class
