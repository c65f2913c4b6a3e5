' Posts two sales through the document business class, as the program posts them, and checks that
' the sales-based best-suppliers report ranks the products' last suppliers by item value. Products
' P40 and P41 and suppliers 40 and 41 are added for this test alone, so no seeded product enters
' the result.
Imports BancoDados
Imports Configuracao
Imports sa_ger_Relatorios
Imports sa_log_Documento

Partial Public Class RelatoriosTests

    <Fact>
    Public Sub Melhores_fornecedores_por_venda_sobre_vendas_lancadas_pelo_documento()
        ' Two sales posted as the program posts them (017's fnInsereDoc through the stock component), of products of two suppliers.
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, ULTCFORN) Values (1, 'P40', '40')", False)
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, ULTCFORN) Values (1, 'P41', '41')", False)
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL) Values (1, 40, 'FORNECEDOR QUARENTA')", False)
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL) Values (1, 41, 'FORNECEDOR QUARENTA E UM')", False)
        Config.Usuario = "TESTE"
        For Each objVenda In {New Object() {"P40", 2, 100}, New Object() {"P41", 3, 60}}
            ' Each sale has type 5, with totals of quantity times unit price: 2 x 100 = 200 for
            ' P40 and 3 x 60 = 180 for P41.
            Dim objDocumento As New basDocumentoExtendido With {.Empresa = 1, .Tpmov = 5, .Numnf = 1, .Serienf = "1", .Tipofc = "1", .Codfc = 1, .Status = "4",
                                                                .Dtemdoc = "20251110", .Valtotnota = objVenda(1) * objVenda(2), .Valtotprod = objVenda(1) * objVenda(2)}
            objDocumento.Itens.Add(New basItemDocumento With {.Empresa = 1, .Item = 1, .Codmat = objVenda(0), .Codmat2 = objVenda(0), .Qtdmat = objVenda(1),
                                                              .Valunit = objVenda(2), .Valtotal = objVenda(1) * objVenda(2), .Tpmov = 5})
            Call New negDocumento(1, "TESTE").fnInsereDoc(objDocumento)
        Next

        ' Only type 5 over the month of the posted sales; the seeded documents have other types
        ' and dates.
        Dim lstRelatorio = New negMelhoresFornecedoresPorVenda().fnConsulta01(5, "5", "20251101", "20251130", "", "", "", "")

        ' Supplier 40's 200 ranks above supplier 41's 180.
        Assert.Equal({40, 41}, lstRelatorio.Select(Function(r) r.Codigo))
        Assert.Equal({200.0, 180.0}, lstRelatorio.Select(Function(r) r.Valor))
    End Sub

End Class
