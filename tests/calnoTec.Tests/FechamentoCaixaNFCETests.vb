Imports Configuracao
Imports sa_pdv_Recebimento

Partial Public Class PagamentoContingenciaNFCETests

    ''' <summary>The till's closing report (frmVenda's menu, negNFCE.sbRelatorioFechamentoCaixa) after a sale in cash: each
    ''' figure is a line for the operator to write the count on, not 0,00.</summary>
    <Fact>
    Public Sub Fechamento_de_caixa_deixa_a_linha_para_o_operador_escrever_a_contagem()
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Dim xmlRetorno As XDocument = Nothing
            fnEmitir(10, CStr(basCaixa.enmTipoTransacao.rcvMoneyDinheiro), "NAO", xmlRetorno)
            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
        End Using
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        Dim strHoje As String = sa_glo_FuncoesGlobais.Globais.fnConverterData(Now)
        Call New calnoTec.negNFCE(1, "TESTE").sbRelatorioFechamentoCaixa(strHoje, strHoje, 12, "", 0, 0)

        Dim strTexto As String = EmissaoNFCETests.fnTextoImpresso(dtmInicio, "Fechamento de Caixa")
        ' The payment, the net cash, the total, the grand total and the net total, in the value column.
        Assert.Contains("PAGAMENTO", strTexto)
        Assert.Matches("(__________\n){5}", strTexto)

        ' The same report on the thermal printer.
        Dim lngTermica As Long = New IO.FileInfo("/tmp/termica.bin").Length
        Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaBematech
        Try
            Call New calnoTec.negNFCE(1, "TESTE").sbRelatorioFechamentoCaixa(strHoje, strHoje, 12, "", 0, 0)
        Finally
            Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Jato
        End Try
        Threading.Thread.Sleep(1000)
        Assert.Contains("__________", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes("/tmp/termica.bin").Skip(CInt(lngTermica)).ToArray))
    End Sub

    ''' <summary>The closing report of a terminal that took two returns (notes of status Devolução, as Vendas.xaml writes
    ''' them): one line for the returns' total.</summary>
    <Fact>
    Public Sub Fechamento_de_caixa_com_duas_devolucoes_traz_uma_linha_de_devolucoes()
        Dim strHoje As String = sa_glo_FuncoesGlobais.Globais.fnConverterData(Now)
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        For intDevolucao = 1 To 2
            objNegocio.fnInserir(New calnoTec.basNFCE With {.Empresa = 1, .Numeropdv = 16, .Turno = 1, .Status = calnoTec.enm_StatusNFCE.Devolução, .Tipomovimento = 652,
                                                           .Numnfce = "0", .Datainicio = strHoje, .Horainicio = "100000", .Operador = "TESTE", .Statusvertis = "PENDENTE",
                                                           .Statuscalces = "PENDENTE", .Tipo = "DEVOLUCAO", .Valorprodutos = 5, .Valortotal = 5})
        Next
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        objNegocio.sbRelatorioFechamentoCaixa(strHoje, strHoje, 16, "", 0, 0)

        Assert.Equal(1, Text.RegularExpressions.Regex.Matches(EmissaoNFCETests.fnTextoImpresso(dtmInicio, "Total Devolucoes"), "Total Devolucoes").Count)
    End Sub

End Class
