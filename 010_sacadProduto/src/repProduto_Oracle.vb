' Constructing this class always throws NotImplementedException naming the Oracle database type.
Option Strict Off
Option Explicit On

Friend Class repProduto_Oracle
    Sub New()
        MyBase.New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
