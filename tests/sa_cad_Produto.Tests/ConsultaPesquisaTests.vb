' Two tests drive the product lookup through fnPercorreTelas, where each step runs on the screen
' shown last, on a tick of that screen's message loop. Each test seeds two products and their
' equivalences on a company of its own (13 and 14), so its rows stay apart from those of other
' tests. The first test searches by description, keeps the grid's visible columns, then runs a
' search that finds nothing and counts the visible columns again. The second filters through the
' Filtros screen and captures the row it leaves. Both tests require that no message box appeared.
Imports Configuracao
Imports sa_cad_Produto

''' <summary>The product lookup after a search and after its Filtros screen.</summary>
Partial Public Class negProdutoTests

    ''' <summary>A search by description lists the product found with the configured columns only, and one that finds none shows them too.</summary>
    <Fact>
    Public Sub Pesquisa_de_produto_por_descricao_mantem_as_colunas_da_configuracao()
        sbProduto(13, "001301", 6, 10, 0)
        sbProduto(13, "001302", 2, 5, 0)
        sbEquivalencia(13, "001301", "001301", "UN", 1, 10)
        sbEquivalencia(13, "001302", "001302", "UN", 1, 5)
        ' Every description becomes 'PRODUTO ' plus its code, so "PRODUTO 001302" names one
        ' product, and the later search "PRODUTO 9" is the one the test expects to come back
        ' empty.
        sbExecuta("Update TBMATEQ Set DSCITEM = 'PRODUTO ' + CODITEM Where EMPRESA = 13")
        Config.Empresa = 13
        Dim strColunas As String() = Nothing
        Dim intVaziaColunas As Integer = 0
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.fnChamarTelaCaptura(13, "TESTE"),
            Sub(frmTela)
                ' Picks the query type at index 4, the search by description that the test's
                ' summary describes.
                CType(fnControle(frmTela, "cmbTipoConsulta"), ComboBox).SelectedIndex = 4
                fnControle(frmTela, "txtConteudo").Text = "PRODUTO 001302"
                ' The click is queued, so the next tick sees the grid the search fills.
                sbClica(frmTela, "btnConsultar")
            End Sub,
            Sub(frmTela)
                ' The columns are read before the second search, while the grid still holds
                ' 001302's row.
                strColunas = fnColunasVisiveis(CType(fnControle(frmTela, "grdProdutos"), DataGridView))
                fnControle(frmTela, "txtConteudo").Text = "PRODUTO 9"
                sbClica(frmTela, "btnConsultar")
            End Sub,
            Sub(frmTela) intVaziaColunas = CType(fnControle(frmTela, "grdProdutos"), DataGridView).Columns.Cast(Of DataGridViewColumn).Count(Function(c) c.Visible))

        Assert.Empty(lstMensagens)
        ' The empty result must still show six visible columns, the same number as the six columns
        ' expected for the found product.
        Assert.Equal(6, intVaziaColunas)
        ' The values use pt-BR formatting, so Valor 5 reads 5,00. The expected pairs are sorted,
        ' so the comparison holds only if strColunas comes back in that same sorted order.
        Assert.Equal({"Codigo do item=001302", "Codigo equivalencia=001302", "Descrição=PRODUTO 001302", "Unidade do item=UN", "Valor=5,00", "Estoque=2"}.OrderBy(Function(c) c), strColunas)
    End Sub

    ''' <summary>The product the Filtros screen leaves alone in the grid is the one captured, shown with the configured columns.</summary>
    <Fact>
    Public Sub Pesquisa_de_produto_captura_o_produto_dos_filtros()
        sbProduto(14, "001401", 6, 10, 0)
        sbProduto(14, "001402", 2, 5, 0)
        sbEquivalencia(14, "001401", "001401", "UN", 1, 10)
        sbEquivalencia(14, "001402", "001402", "UN", 1, 5)
        sbExecuta("Update TBMATEQ Set DSCITEM = 'PRODUTO ' + CODITEM Where EMPRESA = 14")
        Config.Empresa = 14
        Dim strColunas As String() = Nothing
        Dim objCapturada As basEquivalencia = Nothing
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() objCapturada = negProduto.fnChamarTelaCaptura(14, "TESTE"),
            Sub(frmTela) sbClica(frmTela, "btnFiltros"),
            Sub(frmFiltros)
                ' sbDigita validates the box, so its binding holds the description before btnOk
                ' reads it.
                sbDigita(frmFiltros, "txtDescricaoProduto", "PRODUTO 001402")
                sbClica(frmFiltros, "btnOk")
            End Sub,
            Sub(frmTela)
                strColunas = fnColunasVisiveis(CType(fnControle(frmTela, "grdProdutos"), DataGridView))
                sbClica(frmTela, "btnCapturar")
            End Sub)

        Assert.Empty(lstMensagens)
        Assert.Equal(6, strColunas.Length)
        ' objCapturada is set only when fnChamarTelaCaptura returns, after the last step has
        ' closed the screens.
        Assert.Equal("001402", objCapturada.Coditem.Trim)
    End Sub

End Class
