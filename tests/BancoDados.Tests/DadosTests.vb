Imports System.IO
Imports Configuracao

''' <summary>Dados on the SQL Server stand-in (stubs/SqlServer), in a database of its own created from database/.</summary>
Public Class DadosTests

    Shared Sub New()
        ' A new GUID per run gives each run its own folder, so rows inserted by an earlier run
        ' can't turn the first insert of TESTE_INS into a duplicate.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "BancoDados.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
    End Sub

    Private Shared Function fnCodigo(ByVal p_acao As Action) As ExcecaoBancoDados.enmCodigoExecao
        Dim ex As ExcecaoBancoDados = Assert.Throws(Of ExcecaoBancoDados)(p_acao)
        ' For example, code 23 must come with a message starting "23 - ".
        Assert.StartsWith(CInt(ex.Codigo) & " - ", ex.Message)
        Return ex.Codigo
    End Function

    <Fact>
    Public Sub Consulta_com_e_sem_registros()
        Dim objDados As New Dados
        Dim ds As DataSet = objDados.fnExecutaComando("Select Top 1 VERSAO From TBADA With(NoLock) Where SISTEMA = 'banco_c'")
        Assert.Single(ds.Tables(0).Rows)
        Assert.Equal(23, CInt(fnCodigo(Sub() objDados.fnExecutaComando("Select VERSAO From TBADA Where SISTEMA = 'NENHUM'"))))
        objDados.sbFechaBanco()
    End Sub

    <Fact>
    Public Sub Inserir_alterar_e_chave_repetida()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBADA (SISTEMA, VERSAO) Values ('TESTE_INS', '1')")
        ' The lower-case key still matches 'TESTE_INS'; the read-back of "2" after the commit
        ' depends on that.
        objDados.sbExecutaComando("Update TBADA Set VERSAO = '2' Where SISTEMA = 'teste_ins'")
        Assert.Equal(23, CInt(fnCodigo(Sub() objDados.sbExecutaComando("Update TBADA Set VERSAO = '2' Where SISTEMA = 'NENHUM'"))))
        Assert.Equal(23, CInt(fnCodigo(Sub() objDados.sbExecutaComando("Delete TBADA Where SISTEMA = 'NENHUM'"))))
        Assert.Equal(23, CInt(fnCodigo(Sub() objDados.sbExecutaComando("Update TBADA Set VERSAO = @VERSAO Where SISTEMA = 'NENHUM'", New Dictionary(Of String, Object) From {{"@VERSAO", "2"}}))))
        Assert.Equal(ExcecaoBancoDados.enmCodigoExecao.ComandoInserirRegistroExistente, fnCodigo(Sub() objDados.sbExecutaComando("Insert Into TBADA (SISTEMA, VERSAO) Values ('TESTE_INS', '3')")))
        objDados.sbFazCommit()
        ' A separate Dados reads the row here only because objDados committed just before.
        Assert.Equal("2", New Dados().fnExecutaComando("Select VERSAO From TBADA Where SISTEMA = 'TESTE_INS'").Tables(0).Rows(0)(0))
        objDados.sbFechaBanco()
    End Sub

    <Fact>
    Public Sub Commit_e_rollback()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBADA (SISTEMA, VERSAO) Values ('TESTE_RB', '1')")
        Assert.Equal("1", objDados.fnExecutaComando("Select VERSAO From TBADA Where SISTEMA = 'TESTE_RB'").Tables(0).Rows(0)(0))
        objDados.sbFazRollback()
        Assert.Equal(23, CInt(fnCodigo(Sub() objDados.fnExecutaComando("Select VERSAO From TBADA Where SISTEMA = 'TESTE_RB'"))))
        objDados.sbExecutaComando("Insert Into TBADA (SISTEMA, VERSAO) Values ('TESTE_CM', '1')")
        objDados.sbFazCommit()
        ' A rollback after the commit leaves TESTE_CM in place, as the read through a new Dados
        ' confirms.
        objDados.sbFazRollback()
        objDados.sbFechaBanco()
        Assert.Equal("1", New Dados().fnExecutaComando("Select VERSAO From TBADA Where SISTEMA = 'TESTE_CM'").Tables(0).Rows(0)(0))
    End Sub

End Class
