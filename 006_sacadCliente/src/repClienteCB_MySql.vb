''' <summary>
''' Constructing this class always throws NotImplementedException, so no instance can exist.
''' </summary>
Friend Class repClienteCB_MySql
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
