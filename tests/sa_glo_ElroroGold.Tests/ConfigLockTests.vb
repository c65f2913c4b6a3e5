Imports Configuracao
Imports sa_glo_MenuElroro

Partial Public Class negElroroGoldTests

    ''' <summary>The NFC-e menus built while no config lock is active take the lock for their company and user; once
    ''' disposed they give it back, so the next object built for another company resets the config.</summary>
    <Fact>
    Public Sub Menus_NFCE_descartados_devolvem_o_lock_da_configuracao()
        Config.sbForcarDesativarLock()
        Try
            Call New negMenusNFCE(1, "ADMIN").Dispose()
            Assert.False(Config.LockAtivo)
        Finally
            Config.sbForcarDesativarLock()
        End Try
    End Sub

End Class
