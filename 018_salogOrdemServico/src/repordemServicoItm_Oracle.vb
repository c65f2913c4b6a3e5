''' <summary>
''' Rejects Oracle as the item backend: constructing this class always throws
''' NotImplementedException.
''' </summary>
Friend Class repordemServicoItm_Oracle

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
