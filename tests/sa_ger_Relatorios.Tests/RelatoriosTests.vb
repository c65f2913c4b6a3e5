' Tests the two best-suppliers reports, by purchase and by sale, against a database created for
' the class. The static constructor points configuration at a new directory, selects company 1 and
' seeds documents, items, products, suppliers and movement types once. The tests then run the
' report queries, store and read back report rows, open the menu screens, and export a fixed
' report to CSV and PDF. Seeded data and stored rows are shared by every test, so inserts for one
' report use distinct supplier codes, and assertions pick rows by code.
Imports System.IO
Imports System.Text
Imports BancoDados
Imports Configuracao
Imports sa_ger_Relatorios

''' <summary>
''' The best-suppliers reports of 013 on the SQL Server stand-in (a database of its own created from
''' database/): the queries the forms run, the CSV export and the printout (as PDF).
''' </summary>
Public Class RelatoriosTests

    Shared Sub New()
        ' Each run points the database directory at a new GUID folder, so rows left by earlier
        ' runs do not reach these assertions.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_ger_Relatorios.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' The sales query takes its company from here, as the test that switches to company 2
        ' shows, so it must be 1 for the seeded rows.
        Config.Empresa = 1
        Dim objDados As New Dados
        ' Company 1's documents: (seq, supplier, name, movement type, TipoFC, status, date, value).
        For Each objDoc In {New Object() {1, 10, "ALFA", 2, "0", "1", "20240105", 100},
                            New Object() {2, 10, "ALFA", 4, "0", "1", "20240120", 50},
                            New Object() {3, 20, "BETA", 2, "0", "1", "20240110", 300},
                            New Object() {4, 30, "GAMA", 2, "0", "1", "20240111", 80},
                            New Object() {5, 30, "GAMA", 3, "0", "1", "20240111", 900},
                            New Object() {6, 30, "GAMA", 2, "1", "1", "20240111", 900},
                            New Object() {7, 30, "GAMA", 2, "0", "2", "20240111", 900},
                            New Object() {8, 30, "GAMA", 2, "0", "1", "20240201", 900}}
            ' For the purchase query on types 2 and 4 over the seeded month, rows 1 to 4 count and
            ' rows 5 to 8 each miss one condition: type 3, TipoFC "1", status "2", or a date in
            ' the next month. That leaves BETA 300, ALFA 100 + 50 in two notes, and GAMA 80.
            ' VENDEDOR takes the sequence number, so seller codes run from 1 to 8.
            objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, CODFC, NOMEFC, TPMOV, TIPOFC, STATUS, DTATDOC, DTEMDOC, VALTOTNOTA, VENDEDOR, CODREP) " &
                                      "Values (1, @Seq, @CodFC, @Nome, @TpMov, @TipoFC, @Status, @Data, @Data, @Valor, @Seq, '1')",
                                      New Dictionary(Of String, Object) From {{"@Seq", objDoc(0)}, {"@CodFC", objDoc(1)}, {"@Nome", objDoc(2)}, {"@TpMov", objDoc(3)},
                                                                              {"@TipoFC", objDoc(4)}, {"@Status", objDoc(5)}, {"@Data", objDoc(6)}, {"@Valor", objDoc(7)}})
        Next
        ' Their items, by the product's last supplier (TBMAT.ULTCFORN): (seq, item, product, unit price, quantity, discount, ICMS ST).
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, ULTCFORN) Values (1, 'P1', '10')")
        ' P2's sale in document 3 goes to supplier 20; document 5 also sells P2 for 500 but has
        ' type 3, so it stays out of the 100 expected.
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, ULTCFORN) Values (1, 'P2', '20')")
        ' Supplier 99 has no TBFOR row, so the sales report shows it under the name FORNECEDOR
        ' INEXISTENTE.
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, ULTCFORN) Values (1, 'P3', '99')")
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL) Values (1, 10, 'FORNECEDOR DEZ')")
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL) Values (1, 20, 'FORNECEDOR VINTE')")
        ' For supplier 10, P1 gives 10 x 3 - 5 + 2 = 27 in document 1 and 20 x 1 = 20 in document
        ' 2, the 47 expected. The sales report goes by item values, not VALTOTNOTA: document 3 has
        ' a note total of 300 but yields 100.
        For Each objItem In {New Object() {1, 1, "P1", 10, 3, 5, 2}, New Object() {2, 1, "P1", 20, 1, 0, 0},
                             New Object() {3, 1, "P2", 100, 1, 0, 0}, New Object() {4, 1, "P3", 7, 1, 0, 0}, New Object() {5, 1, "P2", 500, 1, 0, 0}}
            objDados.sbExecutaComando("Insert Into TBDOCIT (EMPRESA, SEQ, ITEM, CODMAT, CODMAT2, VALUNIT, QTDMAT, VALDESC, VALICMSS) " &
                                      "Values (1, @Seq, @Item, @Mat, @Mat, @Unit, @Qtd, @Desc, @ST)",
                                      New Dictionary(Of String, Object) From {{"@Seq", objItem(0)}, {"@Item", objItem(1)}, {"@Mat", objItem(2)}, {"@Unit", objItem(3)},
                                                                              {"@Qtd", objItem(4)}, {"@Desc", objItem(5)}, {"@ST", objItem(6)}})
        Next
        ' Movement types: 2 and 4 are entries, 5 an exit (FLGES "2").
        For Each strTipo In {"2,1", "4,", "5,2"}
            ' "4," splits into "4" and an empty FLGES, yet the capture test still expects type 4
            ' among the entry types.
            objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES) Values (1, @Codigo, @ES)",
                                      New Dictionary(Of String, Object) From {{"@Codigo", strTipo.Split(","c)(0)}, {"@ES", strTipo.Split(","c)(1)}})
        Next
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    <Fact>
    Public Sub Menu_abre_as_telas_dos_dois_relatorios()
        ' The menu creates negRelatoriosGerenciais(Empresa, Usuario) and calls these; a timer closes the modal screens.
        Dim lstTelas As New List(Of String)
        ' Every tick closes all open forms; each screen call returns once its modal form is
        ' closed, so the names are recorded in call order.
        Dim tmrFecha As New Timer With {.Interval = 500}
        AddHandler tmrFecha.Tick, Sub()
                                      For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                          lstTelas.Add(frmTela.GetType.Name)
                                          frmTela.Close()
                                      Next
                                  End Sub
        tmrFecha.Start()
        Dim objMenu As New negRelatoriosGerenciais(1, "ADMIN")
        objMenu.sbChamarTelaMelhoresFornecedoresPorCompra(1, "ADMIN")
        objMenu.sbChamarTelaMelhoresFornecedoresPorVenda(1, "ADMIN")
        tmrFecha.Stop()

        Assert.Equal({"frmRelatorioMelhoresFornecedoresPorCompra", "frmRelatorioMelhoresFornecedoresPorVenda"}, lstTelas)
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_compra_somente_tipos_periodo_e_notas_validas()
        ' Top 3 suppliers of company 1 over the seeded month for movement types 2 and 4, with
        ' dates as yyyymmdd.
        Dim lstRelatorio = New negRelatorioPorCompra().fnConsulta01("3", 1, "20240101", "20240131", "2,4")

        ' Largest total first: 300, 150, 80; ALFA's two documents are summed and counted together.
        Assert.Equal({20, 10, 30}, lstRelatorio.Select(Function(r) r.Codigo))
        Assert.Equal({300.0, 150.0, 80.0}, lstRelatorio.Select(Function(r) r.Valortotal))
        Assert.Equal({1, 2, 1}, lstRelatorio.Select(Function(r) r.Qtdnotas))
        ' Fornecedor carries the document's name (ALFA), not the TBFOR name; RazSocial only has to
        ' be filled.
        Assert.Equal("ALFA", lstRelatorio(1).Fornecedor)
        Assert.False(String.IsNullOrWhiteSpace(lstRelatorio(0).RazSocial))
        ' TOP N keeps the largest totals; a period with no document gives an empty list.
        Assert.Equal({20}, New negRelatorioPorCompra().fnConsulta01("1", 1, "20240101", "20240131", "2,4").Select(Function(r) r.Codigo))
        Assert.Empty(New negRelatorioPorCompra().fnConsulta01("3", 1, "20230101", "20231231", "2,4"))
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_compra_listam_a_tabela_gravada()
        ' Stored rows last for the whole class, so no other purchase insert uses code 40, and
        ' Single finds exactly one row.
        Call New negRelatorioPorCompra().sbInserir(New basRelatorioPorCompra With {.Codigo = 40, .Fornecedor = "DELTA", .Qtdnotas = 2, .Valortotal = 12})

        Assert.Equal("DELTA", New negRelatorioPorCompra().fnConsultaTodos().Single(Function(r) r.Codigo = 40).Fornecedor)
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_compra_resumo_pelo_codigo_e_fornecedor()
        Call New negRelatorioPorCompra().sbInserir(New basRelatorioPorCompra With {.Codigo = 60, .Fornecedor = "ZETA", .Qtdnotas = 3, .Valortotal = 30})
        Call New negRelatorioPorCompra().sbInserir(New basRelatorioPorCompra With {.Codigo = 61, .Fornecedor = "ETA", .Qtdnotas = 1, .Valortotal = 5})

        Dim lstResumo = New negRelatorioPorCompra().fnConsultaResumo01(60, "ZETA")
        Assert.Equal({3}, lstResumo.Select(Function(r) r.Qtdnotas))
        ' The summary matches code and name together: code 60 with the other row's name finds
        ' nothing.
        Assert.Empty(New negRelatorioPorCompra().fnConsultaResumo01(60, "ETA"))
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_venda_pelo_ultimo_fornecedor_do_produto()
        ' Top 5 for types 2 and 4 over the seeded month; the four empty strings set no range. With
        ' seller range 1 to 2, only documents 1 and 2 remain, both P1 sales of supplier 10.
        Dim lstRelatorio = New negMelhoresFornecedoresPorVenda().fnConsulta01(5, "2,4", "20240101", "20240131", "", "", "", "")

        ' (10 x 3 - 5 + 2) + 20 for supplier 10; a product whose supplier is not registered shows apart.
        Assert.Equal({20, 10, 99}, lstRelatorio.Select(Function(r) r.Codigo))
        ' 100 for P2, 47 for P1, 7 for P3; the unregistered supplier is ranked by value like any
        ' other.
        Assert.Equal({100.0, 47.0, 7.0}, lstRelatorio.Select(Function(r) r.Valor))
        Assert.Equal({"FORNECEDOR VINTE", "FORNECEDOR DEZ", "FORNECEDOR INEXISTENTE"}, lstRelatorio.Select(Function(r) r.Fornecedor))
        ' The seller range (TBDOC.VENDEDOR) narrows the documents.
        Assert.Equal({10}, New negMelhoresFornecedoresPorVenda().fnConsulta01(5, "2,4", "20240101", "20240131", "1", "2", "", "").Select(Function(r) r.Codigo))
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_venda_somente_da_empresa_da_tela()
        ' The screen puts its company in Config.Empresa; company 2 has no sale.
        Config.Empresa = 2
        ' Finally restores company 1 even when the assertion fails, since the other tests read the
        ' same Config.Empresa.
        Try
            Assert.Empty(New negMelhoresFornecedoresPorVenda().fnConsulta01(5, "2,4", "20240101", "20240131", "", "", "", ""))
        Finally
            Config.Empresa = 1
        End Try
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_venda_gravam_valor_com_centavos()
        ' In the program's culture (comma decimals) a value with cents is stored as it is.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' Under pt-BR the decimal separator is a comma, and 47.5 must still come back from
        ' fnConsultaTodos as 47.5.
        Call New negMelhoresFornecedoresPorVenda().sbInserir(New basMelhoresFornecedoresPorVenda With {.Razsocial = "EMPRESA", .Codigo = 40, .Fornecedor = "DELTA", .Valor = 47.5})

        Assert.Equal(47.5, New negMelhoresFornecedoresPorVenda().fnConsultaTodos().Single(Function(r) r.Codigo = 40).Valor)
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_venda_regravam_o_valor_da_linha_gravada()
        Call New negMelhoresFornecedoresPorVenda().sbInserir(New basMelhoresFornecedoresPorVenda With {.Razsocial = "EMPRESA", .Codigo = 50, .Fornecedor = "EPSILON", .Valor = 10})

        ' sbPersistir with the same company and supplier rewrites the stored value; the assertion
        ' also checks that no second row for code 50 appears.
        Call New negMelhoresFornecedoresPorVenda().sbPersistir(New basMelhoresFornecedoresPorVenda With {.Razsocial = "EMPRESA", .Codigo = 50, .Fornecedor = "EPSILON", .Valor = 25})

        Assert.Equal({25.0}, New negMelhoresFornecedoresPorVenda().fnConsultaTodos().Where(Function(r) r.Codigo = 50).Select(Function(r) r.Valor))
    End Sub

    <Fact>
    Public Sub Melhores_fornecedores_por_venda_resumo_da_linha_gravada()
        Call New negMelhoresFornecedoresPorVenda().sbInserir(New basMelhoresFornecedoresPorVenda With {.Razsocial = "EMPRESA", .Codigo = 70, .Fornecedor = "TETA", .Valor = 30})
        Call New negMelhoresFornecedoresPorVenda().sbInserir(New basMelhoresFornecedoresPorVenda With {.Razsocial = "EMPRESA", .Codigo = 71, .Fornecedor = "IOTA", .Valor = 5})

        ' The summary filters on company name, code, supplier name and value together; code 70
        ' with the other row's name and value matches nothing.
        Assert.Equal({70}, New negMelhoresFornecedoresPorVenda().fnConsultaResumo01("EMPRESA", 70, "TETA", 30).Select(Function(r) r.Codigo))
        Assert.Empty(New negMelhoresFornecedoresPorVenda().fnConsultaResumo01("EMPRESA", 70, "IOTA", 5))
    End Sub

    <Fact>
    Public Sub Captura_de_tipos_de_movimento_de_entrada_para_compra_e_de_saida_para_venda()
        ' The purchase screen asks (True, False), the sales screen (False, True).
        Dim objTipos As New sa_cad_TipoMovimento.negTipoMovimento(1, "ADMIN")
        ' The first flag returns the entry types 2 and 4, the second the exit type 5, which was
        ' seeded with FLGES "2".
        Assert.Equal({"2", "4"}, objTipos.fnConsultaCaptura(True, False).Select(Function(t) t.Codigo))
        Assert.Equal({"5"}, objTipos.fnConsultaCaptura(False, True).Select(Function(t) t.Codigo))
    End Sub

    ''' <summary>
    ''' Builds a fixed purchase report from preformatted strings: two suppliers totalling 300 + 150
    ''' = 450 in 3 notes, with shares of 66,67% and 33,33%. The CSV and PDF tests both use it.
    ''' </summary>
    Private Shared Function fnRelatorioCompra() As basRelatorioFornecedoresPorCompra
        Dim objRelatorio As New basRelatorioFornecedoresPorCompra
        With objRelatorio.Cabecalho
            .NomeEmpresa = "EMPRESA TESTE" : .Elroro = "ELRORO" : .Modulo = "FORNECEDOR" : .Data = "15/12/2026" : .Hora = "10:00:00"
            .lblMesAno = "Por Ano:" : .MesAno = "2024" : .SubsQtdFornecedores = "2" : .QtdNotasTotais = "3" : .QtdValorTotal = "R$ 450,00" : .QtdComprasTotal = "%100"
        End With
        objRelatorio.Dados.Add(New basDadosRelatorioFornecedoresPorCompra With {.CodFornecedor = 20, .NomeFornecedor = "BETA", .QtdNotas = 1, .ValTotal = "R$ 300,00", .PorcentagemCompras = "% 66,67"})
        objRelatorio.Dados.Add(New basDadosRelatorioFornecedoresPorCompra With {.CodFornecedor = 10, .NomeFornecedor = "ALFA", .QtdNotas = 2, .ValTotal = "R$ 150,00", .PorcentagemCompras = "% 33,33"})
        Return objRelatorio
    End Function

    <Fact>
    Public Sub Arquivo_csv_da_compra_em_utf16_com_linha_de_totais()
        Dim strArquivo As String = Path.GetTempFileName()

        ' The totals line takes its note count 3 and its value "450,00" from these arguments, not
        ' from the header's "R$ 450,00".
        Call New negRelatorioFornecedoresPorCompra().sbGerarTXT(fnRelatorioCompra(), strArquivo, ";"c, 3, "450,00")

        ' The first two bytes, FF FE, are the UTF-16 little-endian byte order mark.
        Assert.Equal({&HFF, &HFE}, File.ReadAllBytes(strArquivo).Take(2).Select(Function(b) CInt(b)))
        ' Expected: the column header, the rows in list order, a lone separator line, then the
        ' totals line.
        Assert.Equal({"Código;Fornecedor;Qtd.Notas;Valor Total;%Compras", "20;BETA;1;R$ 300,00;% 66,67", "10;ALFA;2;R$ 150,00;% 33,33", ";", "Totais:;;3;450,00;100%"},
                     File.ReadAllLines(strArquivo, Encoding.Unicode))
    End Sub

    <Fact>
    Public Sub Impressao_da_compra_traz_cabecalho_fornecedores_e_totais()
        Dim strPdf As String = Path.GetTempFileName() & ".pdf"

        Call New negRelatorioFornecedoresPorCompra().sbGerarPDF(fnRelatorioCompra(), strPdf)

        Dim strTexto As String = Path.GetTempFileName()
        ' An external PDF-to-text command keeps the layout; waiting for it to exit ensures the
        ' text file is complete before it is read.
        Process.Start("pdftotext", "-layout """ & strPdf & """ """ & strTexto & """").WaitForExit()
        Dim strConteudo As String = File.ReadAllText(strTexto)
        For Each strEsperado In {"EMPRESA TESTE", "BETA", "ALFA", "R$ 300,00", "% 33,33", "R$ 450,00"}
            Assert.Contains(strEsperado, strConteudo)
        Next
    End Sub

End Class
