Imports sa_cad_Produto

''' <summary>
''' The copies the register and the equivalence screen make of a product and its equivalences (through their XML), and
''' the values the lookup shows of them.
''' </summary>
Partial Public Class negProdutoTests

    ''' <summary>A copy of an equivalence keeps its production item.</summary>
    <Fact>
    Public Sub Copia_da_equivalencia_mantem_o_item_de_producao()
        Assert.Equal(1, New basEquivalencia With {.Codequiv = "000901", .ItemProducao = 1}.Clone.ItemProducao)
    End Sub

    ''' <summary>
    ''' The lookup's margins over the sale price are blank, not infinite, for an item without a sale price (PRCITEM 0) that
    ''' has a cost price, an average cost and a last cost.
    ''' </summary>
    <Fact>
    Public Sub Margens_da_pesquisa_ficam_em_branco_sem_preco_de_venda()
        Dim objEstoque As New basEquivalenciaEstoque(New basEquivalencia With {.Codequiv = "000902", .Qtdund = 1}) With {.PrcItem = 0, .PrcItem4 = 2, .CustMed = 1.5, .lUltCValor = 3}
        Dim objResumo As New basEquivalenciaEstoqueResumo(objEstoque)

        Assert.Equal({"", "", ""}, {objResumo.ULTIMOPRECOcase11, objResumo.CUSTOMEDIOcase11, objResumo.PRECOCUSTOcase11})
    End Sub

    ''' <summary>
    ''' Saving a product without a group copies the screen record into a new one, with no group; that record differs from
    ''' Nothing.
    ''' </summary>
    <Fact>
    Public Sub Produto_sem_grupo_e_copiado_da_tela_para_salvar()
        Dim objTela As New basProdutoExtendidoTela(New basProdutoExtendido(New basProduto With {.Coditem = "000903", .Dscitem = "SEM GRUPO"}))
        Dim objProduto As New basProdutoExtendido(objTela)

        Assert.Null(objProduto.Grupo)
        Assert.Equal("SEM GRUPO", objProduto.Dscitem.Trim)
        Assert.False(objProduto.Equals(Nothing))
    End Sub

    ''' <summary>
    ''' An equivalence with promotion dates, opened on the equivalence screen, keeps them when the screen's date pickers
    ''' write the dates they show back.
    ''' </summary>
    <Fact>
    Public Sub Equivalencia_na_tela_mantem_as_datas_da_promocao()
        Dim objTela As New basEquivalenciaTela(New basEquivalencia With {.Codequiv = "000904", .Dtiprom = "20240501", .Dtfprom = "20240531"})
        objTela.Dtiprom = objTela.Dtiprom
        objTela.Dtfprom = objTela.Dtfprom

        Dim objEquivalencia As New basEquivalencia(objTela)
        Assert.Equal("20240501 20240531", objEquivalencia.Dtiprom & " " & objEquivalencia.Dtfprom)
    End Sub

End Class
