''' <summary>
''' The constructor always throws NotImplementedException, so this class cannot be instantiated.
''' </summary>
Friend Class repMotivoCancelamento_Oracle
    Inherits repMotivoCancelamento_SqlServer

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
