Imports Configuracao
Imports sa_log_Documento

Partial Public Class DocumentoTests

    ''' <summary>The lot and NF header services built while no config lock is active take the lock for their company and
    ''' user; once disposed they give it back, so the next object built for another company resets the config.</summary>
    <Fact>
    Public Sub Lotes_e_header_descartados_devolvem_o_lock_da_configuracao()
        Config.sbForcarDesativarLock()
        Try
            Call New negDocumentoLotes(1, "TESTE").Dispose()
            Assert.False(Config.LockAtivo)
            Call New negHeaderNotaFiscal(1, "TESTE").Dispose()
            Assert.False(Config.LockAtivo)
        Finally
            Config.sbForcarDesativarLock()
        End Try
    End Sub

End Class
