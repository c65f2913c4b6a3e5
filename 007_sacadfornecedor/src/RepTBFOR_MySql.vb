''' <summary>
''' Its constructor always throws NotImplementedException, so no instance can ever be created.
''' </summary>
Friend Class RepTBFOR_MySql
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
