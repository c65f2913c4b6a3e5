' Rejects Oracle as a database type: constructing this class always throws
' NotImplementedException.
Option Strict Off 

Class repProducaoPeriferico_Oracle
    Public Sub New()
        MyBase.New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
