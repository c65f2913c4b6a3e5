''' <summary>
''' Its constructor always throws NotImplementedException, so no Oracle lot instance can exist.
''' </summary>
Friend Class repMaterialLote_Oracle
 Public Sub New()

  Throw New System.NotImplementedException("Tipo de banco não implementado: Oracle")

 End Sub
End Class
