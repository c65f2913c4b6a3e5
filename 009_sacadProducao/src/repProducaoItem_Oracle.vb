''' <summary>
''' Placeholder for Oracle production-item access; construction always throws
''' NotImplementedException.
''' </summary>
Friend Class repProducaoItem_Oracle

    Sub New()

        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

End Class
