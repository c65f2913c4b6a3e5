Imports Configuracao
Imports sa_cad_Produto

Partial Public Class negProdutoTests

    ''' <summary>The material lot and unit registers built while no config lock is active take the lock; disposed, they
    ''' give it back, and a unit register whose repository can't be built (no database provider) gives it back too.</summary>
    <Fact>
    Public Sub Lote_e_unidade_descartados_devolvem_o_lock_da_configuracao()
        Dim strProvedor As String = Config.IN_ProvedorBanco
        Config.sbForcarDesativarLock()
        Try
            Call New negMaterialLote(1, "TESTE").Dispose()
            Assert.False(Config.LockAtivo)
            Call New negUnidade(1, "TESTE").Dispose()
            Assert.False(Config.LockAtivo)
            Config.IN_ProvedorBanco = "Nenhum"
            Assert.ThrowsAny(Of Exception)(Function() New negUnidade(1, "TESTE"))
            Assert.False(Config.LockAtivo)
        Finally
            Config.IN_ProvedorBanco = strProvedor
            Config.sbForcarDesativarLock()
        End Try
    End Sub

End Class
