' Declares MySql and Oracle placeholders whose constructors throw NotImplementedException, so
' creating either one fails at once with a message.
#Region " MySql "
Friend Class repProducaoLote_MySql

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class

#End Region

#Region " Oracle "
Friend Class repProducaoLote_Oracle

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class

#End Region
