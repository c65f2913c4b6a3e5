Imports Configuracao
Imports sa_cad_Produto

''' <summary>The product lookup's side actions (F3, Ctrl+F11, F9) on the row clicked after paging and a search.</summary>
Partial Public Class negProdutoTests

    ''' <summary>Searches a word of the description (Palavra na Descrição), as the user types it and clicks Consultar.</summary>
    Private Shared Sub sbPesquisaPalavraNaDescricao(ByVal p_frmTela As Form, ByVal p_strPalavra As String)
        CType(fnControle(p_frmTela, "cmbTipoConsulta"), ComboBox).SelectedIndex = 5
        fnControle(p_frmTela, "txtConteudo").Text = p_strPalavra
        CType(fnControle(p_frmTela, "btnConsultar"), Button).PerformClick()
    End Sub

    ''' <summary>Clicks the grid's row of the item.</summary>
    Private Shared Sub sbClicaLinha(ByVal p_frmTela As Form, ByVal p_strCodigo As String)
        Dim grdProdutos As DataGridView = CType(fnControle(p_frmTela, "grdProdutos"), DataGridView)
        Dim objLinha As DataGridViewRow = grdProdutos.Rows.Cast(Of DataGridViewRow).First(Function(r) Convert.ToString(r.Cells("CodigoItem").Value).Trim = p_strCodigo)
        grdProdutos.CurrentCell = objLinha.Cells("CodigoItem")
        objLinha.Selected = True
    End Sub

    ''' <summary>
    ''' After F8 (second page) a search lists two products from the first row: F3 opens the stock per company of the row
    ''' clicked, not of the one at that place of the page left, and its window is disposed once closed.
    ''' </summary>
    <Fact>
    Public Sub Estoque_por_filial_da_linha_clicada_depois_de_paginar_e_pesquisar()
        For intItem As Integer = 1 To 20
            sbProduto(341, (100 + intItem).ToString("000000"), intItem, 10, 0)
            sbEquivalencia(341, (100 + intItem).ToString("000000"), (100 + intItem).ToString("000000"), "UN", 1, 10)
        Next
        sbExecuta("Update TBMAT Set DSCITEM = 'ARROZ VFY' Where EMPRESA = 341 And CODITEM = '000102'")
        sbExecuta("Update TBMAT Set DSCITEM = 'FEIJAO VFY' Where EMPRESA = 341 And CODITEM = '000103'")
        sbExecuta("Update TBMATEQ Set DSCITEM = (Select M.DSCITEM From TBMAT M Where M.EMPRESA = 341 And M.CODITEM = TBMATEQ.CODITEM) Where EMPRESA = 341")
        Config.Empresa = 341
        Dim frmEstoque As Form = Nothing
        Dim strProduto As String = Nothing
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaConsulta(),
            Sub(frmTela) sbTecla(frmTela, Keys.F8),
            Sub(frmTela)
                sbPesquisaPalavraNaDescricao(frmTela, "VFY")
                sbClicaLinha(frmTela, "000103")
                sbTecla(frmTela, Keys.F3)
            End Sub,
            Sub(frmTela)
                frmEstoque = frmTela
                strProduto = fnControle(frmTela, "txtProduto").Text
                frmTela.Close()
            End Sub)

        Assert.Empty(lstMensagens)
        Assert.Equal("FEIJAO VFY", strProduto)
        Assert.True(frmEstoque.IsDisposed)
    End Sub

    ''' <summary>
    ''' Ctrl+F11 on the row clicked shows, through the cost COM server's stand-in, the item's lines in the purchases of its
    ''' supplier (not another supplier's, nor a cancelled one); F9, through the stock movement's stand-in, all of its
    ''' documents not cancelled, in or out by their movement type.
    ''' </summary>
    <Fact>
    Public Sub Custo_no_fornecedor_e_movimentacao_do_estoque_da_linha_clicada()
        sbProduto(342, "000201", 5, 10, 0)
        sbProduto(342, "000202", 5, 10, 0)
        For Each strCodigo As String In {"000201", "000202"}
            sbEquivalencia(342, strCodigo, strCodigo, "UN", 1, 10)
        Next
        sbExecuta("Update TBMAT Set ULTCFORN = 5 Where EMPRESA = 342")
        sbExecuta("Update TBMATEQ Set DSCITEM = 'CAFE ' + CODITEM Where EMPRESA = 342")
        sbExecuta("Insert Into TBPNF (EMPRESA, CODIGO, FLGES) Values (342, '1', '1')")
        sbExecuta("Insert Into TBPNF (EMPRESA, CODIGO, FLGES) Values (342, '50', '2')")
        For Each strDocumento As String In {"1,5,'F',1,'',1001,'000202',10", "2,6,'F',1,'',2001,'000202',8", "3,5,'F',1,'2',1002,'000202',99",
                                            "4,7,'1',50,'',3001,'000202',3", "5,5,'F',1,'',1003,'000201',4"}
            Dim strCampos As String() = strDocumento.Split(","c)
            sbExecuta("Insert Into TBDOC (EMPRESA, SEQ, CODFC, TIPOFC, TPMOV, STATUS, NUMNF, DTEMDOC) Values (342, " & String.Join(", ", strCampos.Take(6)) & ", '2026120" & strCampos(0) & "')")
            sbExecuta("Insert Into TBDOCIT (EMPRESA, SEQ, ITEM, CODMAT, CODMAT2, QTDMAT, VALUNIT) Values (342, " & strCampos(0) & ", 1, " & strCampos(6) & ", " & strCampos(6) & ", " & strCampos(7) & ", 4.5)")
        Next
        Config.Empresa = 342
        Dim strCusto As String = Nothing
        Dim strMovimento As String = Nothing
        Dim lstGrade = Function(frmTela As Form) String.Join("; ", frmTela.Controls.OfType(Of DataGridView).Single.Rows.Cast(Of DataGridViewRow).
                                                                   Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))))
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaConsulta(),
            Sub(frmTela)
                sbPesquisaPalavraNaDescricao(frmTela, "CAFE")
                sbClicaLinha(frmTela, "000202")
                sbTecla(frmTela, Keys.Control Or Keys.F11)
            End Sub,
            Sub(frmCusto)
                strCusto = frmCusto.Text & ": " & lstGrade(frmCusto)
                frmCusto.Close()
            End Sub,
            Sub(frmTela) sbTecla(frmTela, Keys.F9),
            Sub(frmMovimento)
                strMovimento = frmMovimento.Text & ": " & lstGrade(frmMovimento)
                frmMovimento.Close()
            End Sub)

        Assert.Empty(lstMensagens)
        Assert.Equal("Custo do item 000202 no fornecedor 5: 20261201 1001 10 4,5", strCusto)
        Assert.Equal("Movimentação do estoque do item 000202: 20261201 1 1  ENTRADA 1001  10 4,5; 20261202 2 1  ENTRADA 2001  8 4,5; " &
                     "20261204 4 50  SAIDA 3001  3 4,5", strMovimento)
    End Sub

End Class
