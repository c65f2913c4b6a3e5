Imports sa_pdv_Recebimento

Partial Public Class RelatorioPdvTests

    ''' <summary>
    ''' A withdrawal taken from the cash of a sale (transaction code 1) of company 2, as frmSangria takes it from the
    ''' till's balance and writes it: it leaves the balance and is the withdrawals' total of the cash report.
    ''' </summary>
    <Fact>
    Public Sub Sangria_do_dinheiro_das_vendas_sai_do_saldo_e_entra_no_relatorio_de_caixa()
        Dim objNegCaixa As New negCAIXA(1, "ADMIN")
        objNegCaixa.fnInserir(New basCaixa With {.Empresa = 2, .Numeropdv = 5, .Sequencial = 1, .Turno = 1, .Descricao = "DINHEIRO", .Codigotransacao = 1,
                                                  .Tipotransacao = "5", .Operacao = "D", .Valortransacao = 50, .Data = strHoje, .Hora = "100000"})
        Dim objSaldo As basCaixa = objNegCaixa.fnConsultaValorAtualCaixa(2, 5, strHoje, 1).Single
        ' frmSangria: the value taken from the balance row (sbMoverValores), then written (sbGerarSangria).
        Dim objSangria As New basCaixa With {.Valortransacao = 30.4, .Empresa = 2, .Numeropdv = 5, .Turno = 1, .Data = objSaldo.Data, .Operacao = "C",
                                             .Descricao = objSaldo.Descricao, .Codigotransacao = objSaldo.Codigotransacao, .Sequencial = 1, .Hora = "110000"}
        objSangria.Codigotransacao = "9" & Format(objSangria.Codigotransacao, "00")
        objNegCaixa.fnPersistir(objSangria)

        Assert.Equal(19.6, objNegCaixa.fnConsultaValorAtualCaixa(2, 5, strHoje, 1).Single.Valortransacao)
        Assert.Equal(30.4, New negMovimentacaoCaixa().fnConsultaSangria(New basFiltroCaixa With {.EmpresaInicial = "2", .DataInicial = strHoje, .DataFinal = strHoje}))
    End Sub

End Class
