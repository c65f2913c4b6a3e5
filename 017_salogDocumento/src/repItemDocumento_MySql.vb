''' <summary>
''' Every attempt to construct this class throws NotImplementedException, with a message naming
''' MySql as the database type.
''' </summary>
Friend Class repItemDocumento_MySql

    Public Sub New()
        Throw New System.NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
