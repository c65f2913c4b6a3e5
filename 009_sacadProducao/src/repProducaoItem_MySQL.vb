''' <summary>
''' Placeholder for MySQL production-item access; construction always throws
''' NotImplementedException.
''' </summary>
Friend Class repProducaoItem_MySql

    Sub New()

        Throw New NotImplementedException("Tipo de banco não implementado: MySql")

    End Sub

End Class
