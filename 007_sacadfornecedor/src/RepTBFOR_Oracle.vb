''' <summary>
''' Construction always throws NotImplementedException naming Oracle, so no instance can ever exist.
''' </summary>
Friend Class RepTBFOR_Oracle
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
