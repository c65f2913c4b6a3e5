' Writes a 44-digit key into receipt 1, prints the billing report and the detailed cash report
' through their menus, and matches each printout's text against patterns that need at least one
' space between neighbouring values. A value printed over its neighbour would merge into it, and
' the pattern would fail. dtmInicio is taken just before the menus run, so only PDFs written by
' this test are searched.
Imports BancoDados

Partial Public Class RelatorioPdvTests

    ''' <summary>Each value prints in its own column, none over its neighbour: the 44-digit key centred before Situa. and
    ''' Data, the time apart from the quantity; the cash report's company, date, time and description apart from their neighbours.</summary>
    <Fact>
    Public Sub Faturamento_e_caixa_detalhado_imprimem_cada_valor_na_sua_coluna()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Update SATBPDV_NFCE Set CHAVENFCE = '26121511222333000181650010000001011000001015' Where EMPRESA = 1 And ID = 1", False)
        ' Committed before the menus open, so the reports' queries see the new key.
        objDados.sbFazCommit()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)

        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_FATURAMENTONFCE"),
                 Sub(frmTela)
                     Select Case frmTela.GetType.FullName
                         Case "sa_pdv_Relatorio.frmFiltros"
                             CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                         Case "sa_pdv_Relatorio.frmFaturamento"
                             CType(frmTela.Controls.Find("btnPesquisarMovimentos", True).First, Button).PerformClick()
                             CType(frmTela.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                             frmTela.Close()
                     End Select
                 End Sub)
        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_CAIXADETALHADO"),
                 Sub(frmTela)
                     If frmTela.GetType.FullName <> "sa_pdv_Relatorio.frmCaixaDetalhadoNFCE" Then Exit Sub
                     CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                     CType(frmTela.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                     frmTela.Close()
                 End Sub)

        ' Receipt 1's row: the key, the situation OK, the date, HORA 101500 printed as 10:15:00,
        ' then a number.
        Assert.Matches("26121511222333000181650010000001011000001015 +OK +\d\d/\d\d/\d{4} +10:15:00 +\d+ ", fnTextoImpresso(dtmInicio, "RELATÓRIO FATURAMENTO NFCE"))
        Dim strCaixa As String = fnTextoImpresso(dtmInicio, "CAIXA DETALHADO NFCE")
        Assert.Matches("EMPRESA: +EMPRESA EXEMPLO LTDA", strCaixa)
        ' The card row from the shared setup: PDV 2, receipt 102, its time, value 55,25 with the
        ' pt-BR decimal comma, 2 instalments and NSU 123456.
        Assert.Matches("2 +102 +\d\d/\d\d/\d{4} +10:15:00 +CARTAO CREDITO +55,25 +2 +123456", strCaixa)
    End Sub

End Class
