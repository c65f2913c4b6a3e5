''' <summary>
''' Rejects MySql as the item backend: constructing this class always throws
''' NotImplementedException.
''' </summary>
Friend Class repordemServicoItm_MySql

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class
