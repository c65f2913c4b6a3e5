' Constructing this class always throws NotImplementedException, so the Oracle branch of FacTbGrp
' fails.
Option Strict On
Option Explicit On

Friend Class RepTbGrp_Oracle

    Public Sub New()

        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

End Class
