' Sets up a database with two companies' stock localities and a lot of item HD01, then tests
' locality lookups and lot stock updates. The shared constructor runs once, before any test. It
' picks the provider and database, runs the update, and inserts and commits the rows. The tests
' then read that data through the business classes. fnQuantidade reads the lot's quantity through
' its own connection, so the tests can compare it before and after a transaction.
Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_est_Estoque

''' <summary>
''' The stock localities on the SQL Server stand-in, with 015's update run (it creates the SATBEST_* tables): company
''' 1's stock holds locality PROD and company 2's holds a locality with the same code; company 1 has a serialized
''' lot of item HD01 with 5 units at PROD.
''' </summary>
Public Class negLocalidadeTests

    ''' <summary>
    ''' ID of company 1's PROD locality. Both companies have a PROD, so the join on EMPRESA = 1
    ''' picks the right one.
    ''' </summary>
    Private Shared intIdProducao As Integer
    ''' <summary>
    ''' Lot row ID. It is stored as CODIGO of the 'LOTE' material row, and fnQuantidade finds that
    ''' row by it.
    ''' </summary>
    Private Shared strIdLote As String

    Shared Sub New()
        ' Each run gets a new GUID-named directory under the temp path, so data from earlier runs
        ' is never seen.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_est_Estoque.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Estoque"
        ' The provider and database must be set above before this call and before any Dados is
        ' created.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        For intEmpresa As Integer = 1 To 2
            objDados.sbExecutaComando("Insert Into SATBEST_ESTOQUE (DESCRICAO, EMPRESA, STATUS) Values ('ESTOQUE " & intEmpresa & "', " & intEmpresa & ", 'ATIVO')")
            ' Insert…Select takes the ID of this company's stock, so each PROD belongs to its own
            ' company; 'PRODUCAO n' tells them apart in assertions.
            objDados.sbExecutaComando("Insert Into SATBEST_LOCALIDADE (IDESTOQUE, CODIGO, DESCRICAO, TIPO, STATUS) Select ID, 'PROD', 'PRODUCAO " & intEmpresa & "', 'ANALÍTICO', 'ATIVO' From SATBEST_ESTOQUE Where EMPRESA = " & intEmpresa)
        Next
        objDados.sbExecutaComando("Insert Into SATBGLD_MATLOTE (EMPRESA, CODITEM, NUMLOTE, SERIE, DATAFAB, QTDITATU, QTDITBLOQ, USUARIO, DATA, HORA) Values (1, 'HD01', 'L1', 'SN-1', '20260101', 1, 0, 'TESTE', '20260101', '120000')")
        intIdProducao = CInt(objDados.fnExecutaComando("Select L.ID From SATBEST_LOCALIDADE L Inner Join SATBEST_ESTOQUE E On E.ID = L.IDESTOQUE Where E.EMPRESA = 1").Tables(0).Rows(0)(0))
        strIdLote = CStr(objDados.fnExecutaComando("Select ID From SATBGLD_MATLOTE Where CODITEM = 'HD01'").Tables(0).Rows(0)(0))
        ' Five units of the lot at company 1's PROD; the locality and lot IDs are concatenated
        ' into the SQL.
        objDados.sbExecutaComando("Insert Into SATBEST_LOCALIDADE_MATERIAL (IDLOCALIDADE, CODIGO, QUANTIDADE, TIPO) Values (" & intIdProducao & ", '" & strIdLote & "', 5, 'LOTE')")
        ' The setup is committed before the connection closes.
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    ''' <summary>
    ''' Uses a fresh Dados, outside any negLocalidadeMaterial transaction, so it sees only committed
    ''' quantities.
    ''' </summary>
    Private Shared Function fnQuantidade() As Double
        Return CDbl(New Dados().fnExecutaComando("Select QUANTIDADE From SATBEST_LOCALIDADE_MATERIAL Where IDLOCALIDADE = " & intIdProducao & " And CODIGO = '" & strIdLote & "' And TIPO = 'LOTE'").Tables(0).Rows(0)(0))
    End Function

    <Fact>
    Public Sub Localidade_por_codigo_e_por_id_so_da_empresa()
        ' " prod " still finds PROD, so the code lookup ignores surrounding spaces and case;
        ' company 3 has no stock and gets nothing.
        Dim objNegocio As New negLocalidade(1, "TESTE")
        Dim objLocalidade = Assert.Single(objNegocio.fnConsultarCodigo(1, " prod "))
        Assert.Equal("PRODUCAO 1", objLocalidade.Descricao)
        Assert.Equal("PROD", Assert.Single(objNegocio.fnConsultarId(objLocalidade.Id)).Codigo)
        Assert.Empty(objNegocio.fnConsultarCodigo(1, "OUTRA"))
        Assert.Empty(objNegocio.fnConsultarCodigo(3, "PROD"))
    End Sub

    <Fact>
    Public Sub Saida_por_lote_na_transacao_so_fica_com_o_commit()
        Dim objMaterial As New negLocalidadeMaterial(Config.IN_Servidor, Config.IN_Banco, Config.IN_UsuarioBanco, Config.IN_SenhaBanco, CInt(Config.GLO_IDsConexoes.ID_Producao_LocalidadeMaterial))
        ' Read each time instead of assuming 5, so the test does not depend on earlier changes to
        ' this row.
        Dim dblAntes As Double = fnQuantidade()
        objMaterial.sbBegin()
        objMaterial.sbAtualizarPorLote(intIdProducao, "HD01", "", "SN-1", 1, False)
        ' Rollback must leave the quantity as it was; the commit below lowers it by exactly 1 (for
        ' example 5 to 4).
        objMaterial.sbRollBack()
        Assert.Equal(dblAntes, fnQuantidade())

        objMaterial.sbBegin()
        objMaterial.sbAtualizarPorLote(intIdProducao, "HD01", "", "SN-1", 1, False)
        objMaterial.sbCommit()
        objMaterial.Dispose()
        Assert.Equal(dblAntes - 1, fnQuantidade())

        Dim objSemTransacao As New negLocalidadeMaterial(1, "TESTE")
        ' No sbBegin on this instance, and SN-9 was never inserted; the call must throw a message
        ' starting "23 - ".
        Dim ex = Assert.Throws(Of Exception)(Sub() objSemTransacao.sbAtualizarPorLote(intIdProducao, "HD01", "", "SN-9", 1, True))
        Assert.StartsWith("23 - ", ex.Message)
    End Sub

End Class
