' Drops MORA and MULTA from TBBAN before updating. The test then checks that the update adds both
' columns back with four decimal places, read as XSCALE from SYSCOLUMNS, and still reaches the
' last version.
Imports BancoDados

Partial Public Class negPririLioTests

    <Fact>
    Public Sub Mora_e_multa_do_banco_sao_criadas_com_casas_decimais()
        sbNovoBanco("ALTER TABLE TBBAN DROP COLUMN MORA", "ALTER TABLE TBBAN DROP COLUMN MULTA")

        Assert.Equal("06044500", New allaZo.negPririLio().fnExecutaUpdate(False, True))

        Dim dtsColunas As DataSet = New Dados().fnExecutaComando("SELECT X.XSCALE FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME = 'TBBAN' AND X.NAME IN ('Mora', 'Multa') AND X.ID = Y.ID")
        Assert.Equal({4, 4}, dtsColunas.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray)
    End Sub

End Class
