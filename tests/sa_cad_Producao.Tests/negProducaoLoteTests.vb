' Drives negProducaoLote against one database per test class: the shared constructor picks the
' provider and a new data folder, runs the schema update and seeds three TBMAT products, and the
' partial class in the other file runs on that same database. Each test builds its own lot through
' fnNovoLote, works on it and checks the stored rows through fnValor. Because the database is
' shared by all tests, assertions compare against the lot number each test got rather than fixed
' values. The Config settings are shared values, and the production settings a finalizing test
' writes are not reset afterwards.
Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_cad_Producao

''' <summary>
''' The production lot jobs through negProducaoLote on the SQL Server stand-in: a database created from database/ and
''' brought up to date by 015's update (which creates the SATBCAD_PRODUCAO_* tables and the SATBGLO_HDR sequences),
''' with a finished product and two components in TBMAT.
''' </summary>
Public Class negProducaoLoteTests

    ''' <summary>
    ''' Runs once, before the first test of either part of this partial class.
    ''' </summary>
    Shared Sub New()
        ' A new GUID-named temp folder is used on every run, so no run shares this directory with
        ' an earlier one.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Producao.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Producao"
        ' Runs before the seed inserts and before any test, all of which use the tables it brings
        ' up to date.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        ' HD01 is the only product with OBRIGALOTE 1, so the tests use it as the serialized
        ' component and PC01 as the finished product.
        For Each objProduto In {Tuple.Create("PC01", "COMPUTADOR MONTADO", 0), Tuple.Create("MEM01", "MEMORIA 8GB", 0), Tuple.Create("HD01", "DISCO 1TB", 1)}
            objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, OBRIGALOTE) Values (1, @CODITEM, @DSCITEM, @OBRIGALOTE)",
                New Dictionary(Of String, Object) From {{"@CODITEM", fnCodigo(objProduto.Item1)}, {"@DSCITEM", objProduto.Item2}, {"@OBRIGALOTE", objProduto.Item3}})
        Next
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    ''' <summary>The code as 010's product register stores it: padded with zeros to IN_TamCodigoItem when IN_ZeroCodigoItem is "SIM".</summary>
    Private Shared Function fnCodigo(ByVal p_strCodigo As String) As String
        ' With IN_ZeroCodigoItem "SIM" and IN_TamCodigoItem 6, "PC01" becomes "00PC01"; otherwise
        ' the code is returned unchanged, so the assertions hold under either setting.
        Return If(Config.IN_ZeroCodigoItem = "SIM", p_strCodigo.PadLeft(Config.IN_TamCodigoItem, "0"c), p_strCodigo)
    End Function

    Private Shared Function fnValor(ByVal p_strComando As String) As Object
        ' Returns the first column of the first row and throws when the query returns no rows, so
        ' it is used only where a row must exist.
        Return New Dados().fnExecutaComando(p_strComando).Tables(0).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Every lot made here uses company 1, user TESTE and product PC01; only the quantity varies.
    ''' </summary>
    Private Shared Function fnNovoLote(ByVal p_intQuantidade As Integer) As negProducaoLote
        Dim objNegocio As New negProducaoLote(1, "TESTE")
        objNegocio.sbCriarLote("5", "PC01", p_intQuantidade)
        Return objNegocio
    End Function

    <Fact>
    Public Sub Criar_lote_grava_o_cabecalho_pendente_e_uma_unidade_por_quantidade_com_o_proximo_numero()
        Dim objNegocio = fnNovoLote(3)
        Dim intLote As Integer = objNegocio.LoteCarregado.Idlote

        Assert.True(intLote > 0)
        Assert.Equal("PENDENTE", CStr(fnValor("Select STATUS From SATBCAD_PRODUCAO_LOTE Where EMPRESA = 1 And IDLOTE = " & intLote)).Trim)
        Assert.Equal("COMPUTADOR MONTADO", CStr(fnValor("Select DESCRICAO From SATBCAD_PRODUCAO_LOTE Where IDLOTE = " & intLote)).Trim)
        ' One ITENS row per unit, so a quantity of 3 gives three rows, each starting with STATUS
        ' 'OK'.
        Assert.Equal(3, CInt(fnValor("Select Count(*) From SATBCAD_PRODUCAO_ITENS Where EMPRESA = 1 And IDLOTE = " & intLote & " And STATUS = 'OK'")))
        ' A lot created right after must get exactly intLote + 1.
        Assert.Equal(intLote + 1, fnNovoLote(1).LoteCarregado.Idlote)
    End Sub

    <Fact>
    Public Sub Criar_lote_de_produto_inexistente_recusa()
        Dim objNegocio As New negProducaoLote(1, "TESTE")
        ' Assert.Throws requires exactly Exception, so a derived exception type would fail this
        ' test.
        Dim ex = Assert.Throws(Of Exception)(Sub() objNegocio.sbCriarLote("5", "NAOEXISTE", 1))
        Assert.Contains("não encontrado", ex.Message)
    End Sub

    <Fact>
    Public Sub Componentes_por_unidade_e_sobra_sao_gravados_e_recarregados()
        Dim objNegocio = fnNovoLote(2)
        Dim intLote As Integer = objNegocio.LoteCarregado.Idlote
        ' Two per unit with a total of 3: the first unit gets 2, the second 1, nothing is left over.
        objNegocio.sbAdicionarPeriferico("MEM01", 2, 3)
        ' One serialized disk per unit, and two more into the pool.
        objNegocio.sbAdicionarPeriferico("HD01", 1)
        ' Unlike sbAdicionarPeriferico, these two go to the lot's pool of components not given to
        ' any unit.
        objNegocio.sbAdicionarPerifericoNaoDistribuido("HD01", 2)
        ' The save is needed because the reload below reads the stored rows.
        objNegocio.sbSalvarLote()

        Dim objRecarregado As New negProducaoLote(1, "TESTE")
        ' A new instance, so the asserts see what was stored rather than what is held in memory.
        objRecarregado.sbCarregarLote(intLote)
        ' Units are sorted by Iditem so index 0 is the first unit whatever the load order.
        Dim objItens = objRecarregado.LoteCarregado.Itens.OrderBy(Function(i) i.Iditem).ToList
        ' First unit: two MEM01 (the per-unit count) and one HD01; the codes are sorted so the
        ' order of Perifericos doesn't matter.
        Assert.Equal({fnCodigo("HD01"), fnCodigo("MEM01"), fnCodigo("MEM01")}, objItens(0).Perifericos.Select(Function(p) p.Codmat.Trim).OrderBy(Function(c) c).ToArray)
        ' Second unit: one HD01 and the single MEM01 left of the total (3 − 2 = 1).
        Assert.Equal({fnCodigo("HD01"), fnCodigo("MEM01")}, objItens(1).Perifericos.Select(Function(p) p.Codmat.Trim).OrderBy(Function(c) c).ToArray)
        ' HD01, stored with OBRIGALOTE 1, comes back with Serializa "SIM".
        Assert.Equal("SIM", objItens(1).Perifericos.First(Function(p) p.Codmat.Trim = fnCodigo("HD01")).Serializa.Trim)
        Assert.Equal(2, objRecarregado.LoteCarregado.NaoDistribuidos.Count)
    End Sub

    <Fact>
    Public Sub Cancelar_unidade_apaga_seus_componentes_e_cancelar_lote_guarda_o_motivo()
        Dim objNegocio = fnNovoLote(2)
        Dim intLote As Integer = objNegocio.LoteCarregado.Idlote
        objNegocio.sbAdicionarPeriferico("MEM01", 1)
        objNegocio.sbSalvarLote()

        ' Cancels unit 2 with the reason DEFEITO.
        objNegocio.sbCancelarItem("DEFEITO", 2)
        Assert.Equal("CANCELADO", CStr(fnValor("Select STATUS From SATBCAD_PRODUCAO_ITENS Where IDLOTE = " & intLote & " And IDITEM = 2")).Trim)
        ' One PERIFERICO row is left: each unit had one MEM01, and unit 2's was deleted with it.
        Assert.Equal(1, CInt(fnValor("Select Count(*) From SATBCAD_PRODUCAO_PERIFERICO Where IDLOTE = " & intLote)))

        objNegocio.sbCancelarLote("CLIENTE DESISTIU")
        Assert.Equal("CANCELADO", CStr(fnValor("Select STATUS From SATBCAD_PRODUCAO_LOTE Where IDLOTE = " & intLote)).Trim)
        Assert.Equal("CLIENTE DESISTIU", CStr(fnValor("Select MOTCANCELAMENTO From SATBCAD_PRODUCAO_LOTE Where IDLOTE = " & intLote)).Trim)
    End Sub

    <Fact>
    Public Sub Concluir_lote_da_a_cada_unidade_uma_etiqueta_propria()
        Dim objNegocio = fnNovoLote(2)
        Dim intLote As Integer = objNegocio.LoteCarregado.Idlote
        ' Concludes directly, without components or a save first.
        objNegocio.sbConcluirLote()

        Assert.Equal("CONCLUIDO", CStr(fnValor("Select STATUS From SATBCAD_PRODUCAO_LOTE Where IDLOTE = " & intLote)).Trim)
        Dim tabEtiquetas = New Dados().fnExecutaComando("Select ETIQUETA From SATBCAD_PRODUCAO_ITENS Where IDLOTE = " & intLote).Tables(0)
        Dim strEtiquetas = tabEtiquetas.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim).ToList
        ' Two units give two distinct labels.
        Assert.Equal(2, strEtiquetas.Distinct.Count)
        ' Each label starts with today's yyyyMMdd followed by the lot number, so lot 12 gives
        ' eight date digits followed by 12.
        Assert.All(strEtiquetas, Sub(e) Assert.StartsWith(Now.ToString("yyyyMMdd") & intLote, e))
    End Sub

    <Fact>
    Public Sub Consulta_por_lote_por_descricao_e_por_situacao()
        Dim objNegocio = fnNovoLote(1)
        Dim intLote As Integer = objNegocio.LoteCarregado.Idlote
        Dim objConsulta As New negProducaoLote(1, "TESTE")

        ' Searched by the lot's own number with an empty status list, it must return only this
        ' lot.
        Dim lstPorLote = objConsulta.fnConsultaParametrizada(negProducaoLote.enmTipoPesquisa.IdLote, intLote.ToString, New List(Of String), False, Now, Now)
        Assert.Equal(intLote, Assert.Single(lstPorLote).Idlote)
        ' Lowercase "montado" and "pendente" still find the lot described COMPUTADOR MONTADO with
        ' status PENDENTE.
        Assert.Contains(objConsulta.fnConsultaParametrizada(negProducaoLote.enmTipoPesquisa.ProdutoDescricao, "montado", New List(Of String) From {"pendente"}, True, Now.AddDays(-1), Now), Function(l) l.Idlote = intLote)
        ' With the status list CONCLUIDO and FINALIZADO, the pending lot is left out even when
        ' searched by its own number.
        Assert.DoesNotContain(objConsulta.fnConsultaParametrizada(negProducaoLote.enmTipoPesquisa.IdLote, intLote.ToString, New List(Of String) From {"CONCLUIDO", "FINALIZADO"}, False, Now, Now), Function(l) l.Idlote = intLote)
    End Sub

    <Fact>
    Public Sub Serie_ja_usada_em_outro_lote_em_aberto_e_recusada_e_limpa()
        ' This lot takes the series first and is saved, so it holds it as an open lot.
        Dim objOutro = fnNovoLote(1)
        objOutro.sbAdicionarPeriferico("HD01", 1)
        objOutro.LoteCarregado.Itens(0).Perifericos(0).Serie = "SN-REPETIDA"
        objOutro.sbSalvarLote()
        Dim objNegocio = fnNovoLote(1)
        objNegocio.sbAdicionarPeriferico("HD01", 1)
        ' Lowercase on purpose: the check must match the series regardless of case.
        objNegocio.LoteCarregado.Itens(0).Perifericos(0).Serie = "sn-repetida"
        objNegocio.sbSalvarLote()

        ' fnVerificaSeriesGlobal returns the lots that clash, here only the other one.
        Assert.Equal(objOutro.LoteCarregado.Idlote, Assert.Single(objNegocio.fnVerificaSeriesGlobal()).Idlote)
        ' The clashing series is also blanked in the loaded lot.
        Assert.Equal("", objNegocio.LoteCarregado.Itens(0).Perifericos(0).Serie)

        ' A cancelled lot no longer holds its series.
        objOutro.sbCancelarLote("TESTE")
        ' Set again because the previous check blanked it; the check sees it without a save.
        objNegocio.LoteCarregado.Itens(0).Perifericos(0).Serie = "SN-REPETIDA"
        Assert.Empty(objNegocio.fnVerificaSeriesGlobal())
    End Sub

    <Fact>
    Public Sub Etiquetas_uma_por_unidade_com_o_produto_e_a_serie_de_cada_componente()
        Dim strPasta As String = Path.Combine(Path.GetTempPath, "sa_cad_Producao.Tests", Guid.NewGuid.ToString("N"))
        ' Labels go to a new folder, so the file count covers only this test's labels.
        Environment.SetEnvironmentVariable("ZOLEMATET_DIR", strPasta)
        Dim objNegocio = fnNovoLote(2)
        objNegocio.sbAdicionarPeriferico("HD01", 1)
        objNegocio.LoteCarregado.Itens(0).Perifericos(0).Serie = "SN-0001"
        objNegocio.LoteCarregado.Itens(1).Perifericos(0).Serie = "SN-0002"

        ' All units are passed, and each unit gives one file.
        objNegocio.sbGerarEtiquetas(objNegocio.LoteCarregado.Itens)

        Dim strEtiquetas = Directory.GetFiles(strPasta).OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f)).ToList
        Assert.Equal(2, strEtiquetas.Count)
        For I = 0 To 1
            ' ^FD and ^FS delimit a ZPL field's data: each label carries the product code, the
            ' disk's description and its own unit's series.
            Assert.Contains("^FD" & fnCodigo("PC01") & "^FS", strEtiquetas(I))
            Assert.Contains("^FDDISCO 1TB^FS", strEtiquetas(I))
            ' For I = 0 this expects SN-0001, for I = 1 SN-0002.
            Assert.Contains("^FDSN-000" & (I + 1) & "^FS", strEtiquetas(I))
        Next
    End Sub

    ''' <summary>
    ''' Finalizing a concluded lot (009's settings name the client, the supplier, the movement types and the production
    ''' locality) posts the exit document of its components and the entry document of its units, and takes each
    ''' serialized component out of the locality, which gets the component lot's row.
    ''' </summary>
    <Fact>
    Public Sub Finalizar_lote_gera_os_documentos_e_tira_os_componentes_da_localidade()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, RAZSOCIAL, CIDADE, UF) Values (1, 501, 'CLIENTE PRODUCAO', 'SAO PAULO', 'SP')")
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CIDADE, UF) Values (1, 502, 'FORNECEDOR PRODUCAO', 'SAO PAULO', 'SP')")
        ' The stock is created under company 1 and its locality is found by that company, then by
        ' code PROD.
        objDados.sbExecutaComando("Insert Into SATBEST_ESTOQUE (DESCRICAO, EMPRESA, STATUS) Values ('ESTOQUE', 1, 'ATIVO')")
        objDados.sbExecutaComando("Insert Into SATBEST_LOCALIDADE (IDESTOQUE, CODIGO, DESCRICAO, TIPO, STATUS) Select ID, 'PROD', 'PRODUCAO', 'ANALÍTICO', 'ATIVO' From SATBEST_ESTOQUE Where EMPRESA = 1")
        ' Equivalences are made only for PC01 and HD01, the two products this lot uses.
        For Each strCodigo As String In {fnCodigo("PC01"), fnCodigo("HD01")}
            objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, QTDUND, VALOR, TIPO, DISPON) Values (1, @CODIGO, @CODIGO, 'ITEM', 'UN', 1, 10, 1, 0)",
                                      New Dictionary(Of String, Object) From {{"@CODIGO", strCodigo}})
        Next
        objDados.sbFazCommit()
        ' The locality ID is read after the commit and reused both as Idestoque and in the final
        ' query.
        Dim strLocalidade As String = CStr(objDados.fnExecutaComando("Select ID From SATBEST_LOCALIDADE Where CODIGO = 'PROD'").Tables(0).Rows(0)(0))
        Config.GLO_ConfiguracaoProducao.Cliente = "501"
        Config.GLO_ConfiguracaoProducao.Fornecedor = "502"
        Config.GLO_ConfiguracaoProducao.Idestoque = strLocalidade
        Config.GLO_ConfiguracaoProducao.Idvendedor = "0"
        Config.GLO_ConfiguracaoProducao.Tpmovsaida = "2"
        Config.GLO_ConfiguracaoProducao.Tpmoventrada = "1"
        Config.GLO_ConfiguracaoProducao.Cfopsaida = "5949"
        Config.GLO_ConfiguracaoProducao.Cfopentrada = "1949"
        ' One unit, so there is one HD01 and one series to move.
        Dim objNegocio = fnNovoLote(1)
        objNegocio.sbAdicionarPeriferico("HD01", 1)
        objNegocio.LoteCarregado.Itens(0).Perifericos(0).Serie = "SN-FINAL"
        objNegocio.sbConcluirLote()

        ' A single message names both the exit and the entry document.
        Dim strMensagem As String = objNegocio.fnFinalizarLote()

        Assert.StartsWith("Documento de saída: ", strMensagem)
        Assert.Contains("Documento de entrada: ", strMensagem)
        Assert.Equal("FINALIZADO", CStr(fnValor("Select STATUS From SATBCAD_PRODUCAO_LOTE Where IDLOTE = " & objNegocio.LoteCarregado.Idlote)).Trim)
        ' Locality rows of TIPO 'LOTE' are joined to MATLOTE by ID to find the SN-FINAL row; the
        ' quantity −1 is the one disk taken out of a locality created empty in this test.
        Assert.Equal(-1.0, CDbl(fnValor("Select M.QUANTIDADE From SATBEST_LOCALIDADE_MATERIAL M Inner Join SATBGLD_MATLOTE L On L.ID = M.CODIGO" &
                                        " Where M.IDLOCALIDADE = " & strLocalidade & " And M.TIPO = 'LOTE' And L.SERIE = 'SN-FINAL'")))
        ' Closes the connection opened for the seed, kept open until the end of the test.
        objDados.sbFechaBanco()
    End Sub

End Class
