Imports Configuracao

Partial Public Class CaixaNFCETests

    ''' <summary>The NFC-e service built while no config lock is active takes the lock for its company and user; once
    ''' disposed it gives it back, so the next object built for another company resets the config.</summary>
    <Fact>
    Public Sub NFCE_descartada_devolve_o_lock_da_configuracao()
        Config.sbForcarDesativarLock()
        Try
            Call New calnoTec.negNFCE(1, "TESTE").Dispose()
            Assert.False(Config.LockAtivo)
        Finally
            Config.sbForcarDesativarLock()
        End Try
    End Sub

End Class
