''' <summary>
''' Constructing this class always throws NotImplementedException, so no Oracle duplicata repository
''' instance can exist.
''' </summary>
Friend Class repDuplicata_Oracle
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
