Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_cad_CFOP

''' <summary>
''' The CFOPs a return may use, on the SQL Server stand-in with a database created from database/ and 015's update.
''' </summary>
Public Class negCFOPTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_CFOP.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "CFOP"
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        For Each strCodigo As String In {"1102", "1202", "2202", "1411", "5102", "5202", "6202", "5411"}
            ' Eight codes are seeded for company 1, and the assertions below expect particular
            ' subsets of them, in order.
            objDados.sbExecutaComando("Insert Into TBNOP (EMPRESA, CODIGO, DESCRICAO) Values (1, '" & strCodigo & "', 'CFOP " & strCodigo & "')")
        Next
        objDados.sbFazCommit()
        ' The seed is committed and the connection closed before the tests open their own Dados.
        objDados.sbFechaBanco()
    End Sub

    <Fact>
    Public Sub Devolucao_oferece_so_os_CFOPs_de_devolucao_do_tipo_e_do_estado()
        Dim objNegocio As New negCFOP(1, "TESTE")
        Assert.Equal({"1202", "1411"}, objNegocio.fnConsultaDevolucao(1, negCFOP.enm_TipoCFOP.Saida, True).Select(Function(c) c.Codigo).ToArray)
        Assert.Equal({"6202"}, objNegocio.fnConsultaDevolucao(1, negCFOP.enm_TipoCFOP.Entrada, False).Select(Function(c) c.Codigo).ToArray)
        Assert.Equal("CFOP 5202", objNegocio.fnConsulta01(1, "5202").Single.Descricao)
    End Sub

End Class
