' Starts from a database where ITBPEV5 already exists on TBPEV with only EMPRESA and STATUS. The
' update must rebuild that index with five key columns and still go on to add TBPEV's
' SEQRelacionado column, ending at the last version.
Imports BancoDados

Partial Public Class negPririLioTests

    <Fact>
    Public Sub Indice_com_outras_colunas_e_refeito_e_as_colunas_seguintes_sao_criadas()
        sbNovoBanco("CREATE INDEX ITBPEV5 ON TBPEV (EMPRESA, STATUS)")

        Assert.Equal("06044500", New allaZo.negPririLio().fnExecutaUpdate(False, True))

        Assert.Equal(5, CInt(New Dados().fnExecutaComando("SELECT COUNT(*) FROM SYSINDEXKEYS X, SYSINDEXES Y WHERE X.ID = Y.ID AND X.INDID = Y.INDID AND Y.NAME = 'ITBPEV5'").Tables(0).Rows(0)(0)))
        Assert.True(New Dados().fnExecutaComando("SELECT X.NAME FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME = 'TBPEV' AND X.NAME = 'SEQRelacionado' AND X.ID = Y.ID").Tables(0).Rows.Count = 1)
    End Sub

End Class
