' Checks the versioned database update script by script. Each test calls sbNovoBanco with its own
' setup commands, which points Config.IN_Banco at a newly named database so every later Dados and
' negPririLio works on it. After the setup, a log table and a trigger are added, and fnVersoes
' reads the versions the update stored, in order. fnExiste checks whether a table was created.
Imports System.IO
Imports BancoDados
Imports Configuracao

''' <summary>
''' The database update (negPririLio.fnExecutaUpdate) on the SQL Server stand-in, each test in a new database
''' created from database/ at the version before the first script. A trigger on TBADA writes each version the
''' update stores into TESTE_VERSOES.
''' </summary>
Public Class negPririLioTests

    ''' <summary>
    ''' The versions the update stores, in order, going from 06044000 up to 06044500.
    ''' </summary>
    Private Shared ReadOnly strVersoes As String() = {"06044001", "06044200", "06044201", "06044202", "06044301", "06044302", "06044303", "06044400", "06044500"}

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "allaZo.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
    End Sub

    ''' <summary>
    ''' The setup commands run before the log table and trigger exist, so versions they write to
    ''' TBADA are not logged. The connection is closed so the update opens its own.
    ''' </summary>
    Private Shared Sub sbNovoBanco(ByVal ParamArray p_strComandos() As String)
        Config.IN_Banco = "Atualizacao" & Guid.NewGuid.ToString("N")
        Dim objDados As New Dados
        For Each strComando As String In p_strComandos
            objDados.sbExecutaComando(strComando)
        Next
        objDados.sbExecutaComando("CREATE TABLE TESTE_VERSOES (ID int IDENTITY(1, 1) PRIMARY KEY, VERSAO varchar(10) NOT NULL)")
        ' Every UPDATE of TBADA appends the new VERSAO to TESTE_VERSOES, and the identity ID keeps
        ' the order in which they were written.
        objDados.sbExecutaComando("CREATE TRIGGER TR_TESTE_VERSOES ON TBADA FOR UPDATE AS DECLARE @VERSAO varchar(10) SELECT @VERSAO = VERSAO FROM inserted INSERT INTO TESTE_VERSOES (VERSAO) VALUES (@VERSAO)")
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    Private Shared Function fnVersoes() As String()
        Try
            ' An empty result comes back as the RegistroNaoEncontrado error, which is turned here
            ' into an empty list.
            Return New Dados().fnExecutaComando("SELECT VERSAO FROM TESTE_VERSOES ORDER BY ID").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray
        Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            Return {}
        End Try
    End Function

    Private Shared Function fnExiste(ByVal p_strObjeto As String) As Boolean
        Try
            ' As in fnVersoes, no match surfaces as RegistroNaoEncontrado and reads as False.
            Return New Dados().fnExecutaComando("SELECT name FROM sysobjects WHERE name = '" & p_strObjeto & "'").Tables(0).Rows.Count = 1
        Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            Return False
        End Try
    End Function

    <Fact>
    Public Sub Atualiza_com_cada_script_em_ordem_ate_a_ultima_versao()
        sbNovoBanco()
        Dim objAtualiza As New allaZo.negPririLio
        ' A new database starts at 06044000, before the first script.
        Assert.Equal("06044000", objAtualiza.fnRetornaVersao())

        Assert.Equal("06044500", objAtualiza.fnExecutaUpdate(False, True))

        Assert.Equal(strVersoes, fnVersoes())
        ' What the first script and the last one create.
        Assert.True(fnExiste("TBPAF"))
        Assert.True(fnExiste("satblog_mdfe_motorista"))
        ' The status indexes sit on the table whose columns were just added.
        Assert.Equal({"TBCXA", "TBCXA"}, New Dados().fnExecutaComando("SELECT O.name FROM sysindexes I INNER JOIN sysobjects O ON O.id = I.id WHERE I.name IN ('ITBCXACALCES', 'ITBCXAVertis')").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
    End Sub

    <Fact>
    Public Sub Na_ultima_versao_nenhum_script_executa()
        ' The version is already the last one, and this update happens before the trigger exists.
        ' Nothing is logged and no script runs, so TBPAF is never created.
        sbNovoBanco("UPDATE TBADA SET VERSAO = '06044500' WHERE SISTEMA = 'BANCO_C'")

        Assert.Equal("06044500", New allaZo.negPririLio().fnExecutaUpdate(False, True))

        Assert.Empty(fnVersoes())
        Assert.False(fnExiste("TBPAF"))
    End Sub

    <Fact>
    Public Sub Script_executado_de_novo_preenche_so_a_data_de_inclusao_vazia()
        sbNovoBanco()
        Assert.Equal("06044500", New allaZo.negPririLio().fnExecutaUpdate(False, True))
        Dim objDados As New Dados
        ' Client 1 has an inclusion date of its own, while client 2 leaves DTINCCLI empty.
        objDados.sbExecutaComando("INSERT INTO TBCLI (EMPRESA, CODCLIENTE, DTATCLI, DTINCCLI) VALUES (1, 1, '20200101', '20190505')")
        objDados.sbExecutaComando("INSERT INTO TBCLI (EMPRESA, CODCLIENTE, DTATCLI) VALUES (1, 2, '20210101')")
        objDados.sbFazCommit()
        objDados.sbFechaBanco()

        ' With True as first argument, the update runs again on a database already at the last
        ' version.
        Assert.Equal("06044500", New allaZo.negPririLio().fnExecutaUpdate(True, True))

        Dim dtsClientes As DataSet = New Dados().fnExecutaComando("SELECT DTINCCLI FROM TBCLI ORDER BY CODCLIENTE")
        ' Client 1 keeps its own date, and client 2's empty DTINCCLI is filled from its DTATCLI.
        Assert.Equal({"20190505", "20210101"}, dtsClientes.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
    End Sub

    <Fact>
    Public Sub Script_que_falha_para_a_atualizacao_com_seu_erro()
        ' The constraint refuses storing version 06044301, so the update fails on the step that
        ' writes it.
        sbNovoBanco("ALTER TABLE TBADA ADD CONSTRAINT CK_TESTE_VERSAO CHECK (VERSAO <> '06044301')")
        Dim objAtualiza As New allaZo.negPririLio

        ' The failure reaches the caller, and its message names the violated constraint.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() objAtualiza.fnExecutaUpdate(False, True))

        Assert.Contains("CK_TESTE_VERSAO", ex.Message)
        ' Only the four versions before the refused one were stored, and the database is left at
        ' 06044202.
        Assert.Equal(strVersoes.Take(4), fnVersoes())
        Assert.Equal("06044202", objAtualiza.fnRetornaVersao())
    End Sub

End Class
