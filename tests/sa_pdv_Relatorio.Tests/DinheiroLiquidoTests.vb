' Seeds one receipt of company 3 with status 8 and three payments on its cash movement, commits
' them, then asks the cash-movement query for company 3 over today and checks the net cash per
' payment form. The receipt and its payments share cash id 30 and PDV 1, which is what ties them
' together. The rows are written through one Dados object and are committed before the query runs.
Imports BancoDados

Partial Public Class RelatorioPdvTests

    ''' <summary>
    ''' A receipt of company 3 with status 8, which the change and the other payments count as accepted: its cash less
    ''' its change is the cash the movement lists.
    ''' </summary>
    <Fact>
    Public Sub Dinheiro_liquido_conta_o_dinheiro_das_notas_de_status_8()
        Dim objDados As New Dados
        ' Company 3 gets the same TBPNF row the shared setup gives company 1, and keeps this
        ' test's rows out of the company 1 totals that the other tests assert.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, NFEMISS) Values (3, '50', '65')", False)
        objDados.sbExecutaComando("Insert Into SATBPDV_NFCE (EMPRESA, ID, NUMEROPDV, NUMNFCE, TURNO, DATA, HORA, DATAINICIO, HORAINICIO, STATUS, ID_CAIXA, VENDEDOR, TIPOMOVIMENTO, " &
                                  "VALORPRODUTOS, VALORTOTAL, VALORDESCONTO, VALORACRESCIMO, SEQDOC, SERIENFCE, CHAVENFCE, CLIENTE, CARTAOFIDELIDADE, CARTAODESCONTO, OPERADOR, STATUSVERTIS, STATUSCALCES) " &
                                  "Values (3, 1, 1, '301', 1, @DATA, '101500', @DATA, '101500', 8, 30, 0, 50, 110, 110, 0, 0, 1, '1', '', 0, '', '', 'ADMIN', '', '')",
                                  New Dictionary(Of String, Object) From {{"@DATA", strHoje}})
        ' Paid 100 in cash (20 of it given back as change) and 30 by card: (type, description, value, operation, transaction code).
        For Each objPagamento In {New Object() {"1", "DINHEIRO", 100, "D", 1}, New Object() {"3", "TROCO", 20, "C", 3}, New Object() {"4", "CARTAO DEBITO", 30, "D", 4}}
            ' The transaction code also fills SEQUENCIAL, so the three rows of cash id 30 stay
            ' distinct.
            objDados.sbExecutaComando("Insert Into SATBPDV_CAIXA (EMPRESA, ID, NUMEROPDV, SEQUENCIAL, TURNO, DATA, HORA, TIPOTRANSACAO, DESCRICAO, VALORTRANSACAO, QTDPARCELAS, NSU, NUMEROCHEQUE, OPERACAO, CODIGOTRANSACAO, " &
                                      "CODIGOADM, CODIGOPLANO, EMPRESADEVOLUCAO, NUMEROPDVDEVOLUCAO, NUMERODEVOLUCAO, REDECARTAO, TIPOTRANSACAOCARTAO, TIPOFINANCIAMENTO, BANCO, AGENCIA, CONTA, DATACHEQUE, ORDEMDEFRETE, OPERADOR, STATUSCALCES, STATUSVERTIS) " &
                                      "Values (3, 30, 1, @CODIGO, 1, @DATA, '101500', @TIPO, @DESCRICAO, @VALOR, 0, '', '', @OPERACAO, @CODIGO, '', 0, 0, 0, 0, '', '', '', '', '', '', '', '', 'ADMIN', '', '')",
                                      New Dictionary(Of String, Object) From {{"@DATA", strHoje}, {"@TIPO", objPagamento(0)}, {"@DESCRICAO", objPagamento(1)}, {"@VALOR", objPagamento(2)},
                                                                              {"@OPERACAO", objPagamento(3)}, {"@CODIGO", objPagamento(4)}})
        Next
        ' The commit comes before the query, so the query sees these rows.
        objDados.sbFazCommit()

        Dim lstFormas = New negMovimentacaoCaixa().fnConsultaMovimentacaoCaixa(New basFiltroCaixa With {.EmpresaInicial = "3", .DataInicial = strHoje, .DataFinal = strHoje})
        ' Worked: cash 100 less the change 20 gives the expected 80, while the card's 30 passes
        ' through unchanged. The card line is expected first.
        Assert.Equal({"CARTAO DEBITO 30", "Dinheiro 80"}, lstFormas.Select(Function(m) m.Descicao & " " & CDbl(m.Valor)).ToArray)
    End Sub

End Class
