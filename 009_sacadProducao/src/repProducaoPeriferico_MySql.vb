' Rejects MySql as a database type: constructing this class always throws NotImplementedException.
Option Strict Off
Imports BancoDados

Class repProducaoPeriferico_MySql
    Public Sub New()
        MyBase.New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
