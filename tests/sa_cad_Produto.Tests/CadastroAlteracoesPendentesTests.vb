Imports Configuracao
Imports sa_cad_Produto

Partial Public Class negProdutoTests

    ''' <summary>
    ''' The register's Novo on an edited product, answered Yes to saving the edits: a save the checks refuse (a blank
    ''' description) keeps the product and its edits on the screen; a save that goes through starts the new product.
    ''' </summary>
    <Fact>
    Public Sub Novo_com_alteracoes_so_limpa_a_tela_depois_de_salvar()
        Config.Empresa = 1
        Config.Usuario = "ADMIN"
        Call New negProduto(1, "ADMIN").fnPersistir(New basProduto With {.Empresa = 1, .Coditem = "000663", .Dscitem = "PRODUTO 66", .Unditem = "UN",
                                                                         .Nbm = "73181500", .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"})
        Dim lstCodigos As New List(Of String)
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000663"),
            Sub(frmTela)
                sbDigita(frmTela, "txtDescricao", "")
                sbClica(frmTela, "btnNovo")
            End Sub,
            Sub(frmTela)
                lstCodigos.Add(fnControle(frmTela, "txtCodigo").Text)
                sbDigita(frmTela, "txtDescricao", "PRODUTO 66 ALTERADO")
                sbClica(frmTela, "btnNovo")
            End Sub,
            Sub(frmTela) lstCodigos.Add(fnControle(frmTela, "txtCodigo").Text))

        Assert.Equal({"Deseja salvar as alterações no produto atual?", "Favor informar uma descrição para o produto.",
                      "Deseja salvar as alterações no produto atual?", "Não há empresas configuradas para replicação.", "Produto salvo com sucesso."}, lstMensagens.ToArray)
        Assert.Equal({"000663", "000000"}, lstCodigos.ToArray)
        Assert.Equal("PRODUTO 66 ALTERADO", fnValor("Select DSCITEM From TBMAT Where EMPRESA = 1 And CODITEM = '000663'"))
    End Sub

End Class
