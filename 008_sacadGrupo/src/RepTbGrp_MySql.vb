' Constructing this class always throws NotImplementedException, so the MySql branch of FacTbGrp
' fails.
Option Strict On
Option Explicit On

Friend Class RepTbGrp_MySql

    Public Sub New()

        Throw New NotImplementedException("Tipo de banco não implementado: MySql")

    End Sub

End Class
