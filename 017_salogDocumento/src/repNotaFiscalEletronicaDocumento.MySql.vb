''' <summary>
''' Placeholder MySql repository whose constructor always throws NotImplementedException.
''' </summary>
Class repNotaFiscalEletronicaDocumento_MySql

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class
