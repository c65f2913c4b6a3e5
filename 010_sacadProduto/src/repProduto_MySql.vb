' Constructing this class always throws NotImplementedException naming the MySql database type.
Option Strict Off
Option Explicit On

Friend Class repProduto_MySql
    Sub New()
        MyBase.New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
