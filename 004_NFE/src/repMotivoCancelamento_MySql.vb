''' <summary>
''' Constructing this class always throws NotImplementedException, so MySql is unsupported.
''' </summary>
Friend Class repMotivoCancelamento_MySql

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class
