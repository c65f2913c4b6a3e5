Imports Configuracao
Imports sa_cad_Grupo

Partial Public Class NegGrupoTests

    ''' <summary>A group register built while no config lock is active takes the lock for its company and user; once
    ''' disposed it gives the lock back, so the next object built for another company resets the config.</summary>
    <Fact>
    Public Sub Grupo_descartado_devolve_o_lock_da_configuracao()
        Config.sbForcarDesativarLock()
        Try
            Call New NegGrupo(1, "TESTE").Dispose()
            Assert.False(Config.LockAtivo)
        Finally
            Config.sbForcarDesativarLock()
        End Try
    End Sub

End Class
