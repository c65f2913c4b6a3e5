' Points the database layer at the SqlServer provider, creates the system log table, records one
' change with before and after field lists, then reads the row back and checks its columns and the
' XML kept in DADOS.
Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_glo_Componentes

''' <summary>negLogSistema no substituto do SQL Server, com a tabela do log como a atualização 06044303 a cria.</summary>
Public Class negLogSistemaTests

    <Fact>
    Public Sub AlteracaoGravaAntesEDepoisNoLogDoSistema()
        ' Each run gets its own GUID-named directory under the temp folder, so runs don't share
        ' that storage.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_glo_Componentes.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        Dim objDados As New Dados
        objDados.sbExecutaComando("CREATE TABLE SATB_GLO_LOG_SISTEMA (EMPRESA INT NOT NULL, CODIGO INT NOT NULL, ROTINA VARCHAR(20), CHAVE VARCHAR(30)," &
                                  " DADOS XML, DATA VARCHAR(8), HORA VARCHAR(6), USUARIOLIBERACAO VARCHAR(20), USUARIO VARCHAR(20))", False)

        negLogSistema.sbGravarLogAlteracao(1, "ADMIN", 6, 1, "TBMAT",
                                           New List(Of clsDadosAlteracao) From {New clsDadosAlteracao With {.Campo = "Flaggrp", .Valor = 0}},
                                           New List(Of clsDadosAlteracao) From {New clsDadosAlteracao With {.Campo = "Flaggrp", .Valor = 1}},
                                           "SUPERVISOR")

        ' The row is found by EMPRESA 1 and CODIGO 6; CHAVE comes back as the text "1" because the
        ' column is VARCHAR.
        Dim objLinha As DataRow = objDados.fnExecutaComando("SELECT * FROM SATB_GLO_LOG_SISTEMA WHERE EMPRESA = 1 AND CODIGO = 6").Tables(0).Rows(0)
        Assert.Equal("1", objLinha("CHAVE"))
        Assert.Equal("TBMAT", objLinha("ROTINA"))
        Assert.Equal("ADMIN", objLinha("USUARIO"))
        Assert.Equal("SUPERVISOR", objLinha("USUARIOLIBERACAO"))
        Dim xmlDados As XElement = XElement.Parse(objLinha("DADOS").ToString)
        ' DADOS holds ANTES and DEPOIS groups of CAMPO elements named by their NOME attribute;
        ' Single fails if Flaggrp is missing or repeated in either group.
        Assert.Equal("0", xmlDados.<ANTES>.<CAMPO>.Single(Function(c) c.@NOME = "Flaggrp").Value)
        Assert.Equal("1", xmlDados.<DEPOIS>.<CAMPO>.Single(Function(c) c.@NOME = "Flaggrp").Value)
        objDados.sbFechaBanco()
    End Sub

End Class
