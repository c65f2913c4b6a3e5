''' <summary>
''' Constructing this class always throws NotImplementedException, so no MySql duplicata repository
''' instance can exist.
''' </summary>
Friend Class repDuplicata_MySql
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
