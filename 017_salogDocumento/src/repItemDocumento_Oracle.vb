''' <summary>
''' Every attempt to construct this class throws NotImplementedException, with a message naming
''' Oracle as the database type.
''' </summary>
Friend Class repItemDocumento_Oracle

    Public Sub New()
        Throw New System.NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
