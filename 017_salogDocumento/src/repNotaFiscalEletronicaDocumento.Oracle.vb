''' <summary>
''' Placeholder Oracle repository whose constructor always throws NotImplementedException.
''' </summary>
Class repNotaFiscalEletronicaDocumento_Oracle

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
