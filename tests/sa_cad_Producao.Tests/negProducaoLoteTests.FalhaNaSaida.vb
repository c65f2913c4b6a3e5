' Seeds this test's own client, supplier, stock, production locality and two products, plus an
' existing material-lot row that already carries the series the second unit will use, then points
' the shared production settings at them. The lot is built, concluded and finalized once so that
' the finalize fails. Its second unit's series is then changed and the lot is finalized again on
' the same negProducaoLote instance, so the retry works from the lot still loaded in memory.
Imports BancoDados
Imports Configuracao
Imports sa_cad_Producao

Partial Public Class negProducaoLoteTests

    ''' <summary>
    ''' A lot of two units, each with a serialized disk, whose second disk fails in the exit (its series is already
    ''' registered for the disk): the first disk's material-lot row goes with the failure, so the lot is finished once the
    ''' second series is put right.
    ''' </summary>
    <Fact>
    Public Sub Finalizar_lote_que_falha_no_segundo_componente_serializado_pode_ser_refeito()
        ' Settings of their own (client, supplier, production locality) and a product with its serialized disk.
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, RAZSOCIAL, CIDADE, UF) Values (1, 601, 'CLIENTE PRODUCAO', 'SAO PAULO', 'SP')")
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CIDADE, UF) Values (1, 602, 'FORNECEDOR PRODUCAO', 'SAO PAULO', 'SP')")
        ' The stock is created under company 9, so this locality stays apart from the other
        ' finalizing test, which creates its stock under company 1 and selects it by EMPRESA = 1.
        objDados.sbExecutaComando("Insert Into SATBEST_ESTOQUE (DESCRICAO, EMPRESA, STATUS) Values ('ESTOQUE', 9, 'ATIVO')")
        objDados.sbExecutaComando("Insert Into SATBEST_LOCALIDADE (IDESTOQUE, CODIGO, DESCRICAO, TIPO, STATUS) Select ID, 'PROD6', 'PRODUCAO', 'ANALÍTICO', 'ATIVO' From SATBEST_ESTOQUE Where EMPRESA = 9")
        ' Item2 feeds OBRIGALOTE: 0 for the finished product PC06 and 1 for the disk SSD06, the
        ' component whose series is checked.
        For Each objProduto In {Tuple.Create("PC06", 0), Tuple.Create("SSD06", 1)}
            Dim dicProduto As New Dictionary(Of String, Object) From {{"@CODIGO", fnCodigo(objProduto.Item1)}, {"@OBRIGALOTE", objProduto.Item2}}
            objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, OBRIGALOTE) Values (1, @CODIGO, 'ITEM', @OBRIGALOTE)", dicProduto)
            objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, QTDUND, VALOR, TIPO, DISPON) Values (1, @CODIGO, @CODIGO, 'ITEM', 'UN', 1, 10, 1, 0)", dicProduto)
        Next
        ' This seeded row already holds series SN-06B for SSD06, which is what makes the exit of
        ' the unit given SN-06B fail.
        objDados.sbExecutaComando("Insert Into SATBGLD_MATLOTE (EMPRESA, CODITEM, NUMLOTE, SERIE, DATAFAB, QTDITATU, QTDITBLOQ, IDENDERECO, USUARIO, DATA, HORA) Values (1, @CODIGO, '', 'SN-06B', '', 1, 0, 0, 'TESTE', '20260101', '080000')",
                                  New Dictionary(Of String, Object) From {{"@CODIGO", fnCodigo("SSD06")}})
        ' The seed is committed before the locality ID is read and before negProducaoLote works on
        ' the database.
        objDados.sbFazCommit()
        Config.GLO_ConfiguracaoProducao.Cliente = "601"
        Config.GLO_ConfiguracaoProducao.Fornecedor = "602"
        ' Idestoque takes the ID of the locality PROD6, not the ID of the stock row.
        Config.GLO_ConfiguracaoProducao.Idestoque = CStr(objDados.fnExecutaComando("Select ID From SATBEST_LOCALIDADE Where CODIGO = 'PROD6'").Tables(0).Rows(0)(0))
        Config.GLO_ConfiguracaoProducao.Idvendedor = "0"
        Config.GLO_ConfiguracaoProducao.Tpmovsaida = "2"
        Config.GLO_ConfiguracaoProducao.Tpmoventrada = "1"
        Config.GLO_ConfiguracaoProducao.Cfopsaida = "5949"
        Config.GLO_ConfiguracaoProducao.Cfopentrada = "1949"
        objDados.sbFechaBanco()
        Dim objNegocio As New negProducaoLote(1, "TESTE")
        ' Two units of PC06, and one SSD06 per unit, so Itens(0) and Itens(1) each have exactly
        ' one Perifericos(0) to give a series.
        objNegocio.sbCriarLote("5", "PC06", 2)
        objNegocio.sbAdicionarPeriferico("SSD06", 1)
        objNegocio.LoteCarregado.Itens(0).Perifericos(0).Serie = "SN-06A"
        objNegocio.LoteCarregado.Itens(1).Perifericos(0).Serie = "SN-06B"
        objNegocio.sbConcluirLote()

        ' The first finalize must throw, with any exception type, and its message must name the
        ' clashing series.
        Assert.Contains("SN-06B", Assert.ThrowsAny(Of Exception)(Sub() objNegocio.fnFinalizarLote()).Message)
        ' The series is changed only in memory; no save comes before the second finalize.
        objNegocio.LoteCarregado.Itens(1).Perifericos(0).Serie = "SN-06C"
        Assert.StartsWith("Documento de saída: ", objNegocio.fnFinalizarLote())
        Assert.Equal("FINALIZADO", CStr(fnValor("Select STATUS From SATBCAD_PRODUCAO_LOTE Where IDLOTE = " & objNegocio.LoteCarregado.Idlote)).Trim)
        ' Still exactly one SN-06B row, the seeded one: the failed finalize added none for that
        ' series.
        Assert.Equal(1, CInt(fnValor("Select Count(*) From SATBGLD_MATLOTE Where SERIE = 'SN-06B'")))
    End Sub

End Class
