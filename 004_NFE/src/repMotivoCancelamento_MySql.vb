''' <summary>
''' The constructor always throws NotImplementedException, so this class cannot be instantiated.
''' </summary>
Friend Class repMotivoCancelamento_MySql
    Inherits repMotivoCancelamento_SqlServer

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class
