' Inserts one operation nature for company 1 and looks up its description through fnVerificaCFOP,
' whose answer depends on the session's company.
Imports BancoDados
Imports Configuracao
Imports sa_glo_FuncoesGlobais

''' <summary>fnVerificaCFOP lê o nome da natureza de operação da empresa da sessão no banco (o substituto do SQL Server).</summary>
Public Class CFOPTests

    <Fact>
    Public Sub VerificaCFOP_NomeDaEmpresaDaSessao_VazioSeNaoExiste()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", IO.Path.Combine(IO.Path.GetTempPath, "FuncoesGlobais.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        Config.sbLimparConfig(1, "ADMIN")
        Dim objBanco As New Dados
        objBanco.sbExecutaComando("INSERT INTO TBNOP (EMPRESA, CODIGO, DESCRICAO) VALUES (@EMPRESA, @CODIGO, @DESCRICAO)",
                                  New Dictionary(Of String, Object) From {{"@EMPRESA", 1}, {"@CODIGO", "5102"}, {"@DESCRICAO", "Venda merc.adq.terceiros"}})
        objBanco.sbFazCommit()
        objBanco.sbFechaBanco()

        Assert.Equal("Venda merc.adq.terceiros", Globais.fnVerificaCFOP(5102))
        ' An unknown code gives an empty string rather than an error, and the code is accepted
        ' either as a number or as text.
        Assert.Equal("", Globais.fnVerificaCFOP("9999"))
        ' Switching the session to company 2 makes the same 5102 come back empty.
        Config.sbLimparConfig(2, "ADMIN")
        Assert.Equal("", Globais.fnVerificaCFOP("5102"))
    End Sub

End Class
