''' <summary>
''' Constructing this class always throws NotImplementedException, so no instance can exist.
''' </summary>
Friend Class repCliente_Oracle
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
