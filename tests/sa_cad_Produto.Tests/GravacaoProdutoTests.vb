Imports sa_cad_Produto

''' <summary>
''' The product's writes in the repository and what its lookups read.
''' </summary>
Partial Public Class negProdutoTests

    ''' <summary>A product whose description, message and note hold an apostrophe is saved and changed.</summary>
    <Fact>
    Public Sub Produto_com_apostrofo_na_descricao_e_salvo_e_alterado()
        Dim objNegocio As New negProduto(59, "TESTE")
        Dim objProduto As New basProduto With {.Empresa = 59, .Coditem = "005901", .Dscitem = "CAIXA D'AGUA", .Unditem = "UN",
                                               .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"}
        objNegocio.fnPersistir(objProduto)
        objProduto.Mensagem = "PINGO D'AGUA"
        objProduto.Observacao = "SANTA BARBARA D'OESTE"
        objNegocio.fnPersistir(objProduto)

        Assert.Equal("CAIXA D'AGUA/PINGO D'AGUA/SANTA BARBARA D'OESTE",
                     fnValor("Select DSCITEM + '/' + MENSAGEM + '/' + OBSERVACAO From TBMAT Where EMPRESA = 59 And CODITEM = '005901'"))
    End Sub

    ''' <summary>A product whose last sale has cents (VALULTVEND 12,5) is changed.</summary>
    <Fact>
    Public Sub Produto_vendido_com_centavos_e_alterado()
        sbProduto(59, "005905", 1, 1, 1)
        sbExecuta("Update TBMAT Set VALULTVEND = 12.5 Where EMPRESA = 59 And CODITEM = '005905'")
        Dim objNegocio As New negProduto(59, "TESTE")
        Dim objProduto As basProduto = objNegocio.fnConsulta01(59, "005905").Single
        objProduto.Dscitem = "PRODUTO VENDIDO"
        objNegocio.fnPersistir(objProduto)

        Assert.Equal("PRODUTO VENDIDO", fnValor("Select DSCITEM From TBMAT Where EMPRESA = 59 And CODITEM = '005905'"))
    End Sub

    ''' <summary>Marking a group whose code holds an apostrophe marks its products.</summary>
    <Fact>
    Public Sub Grupo_com_apostrofo_marca_seus_produtos()
        sbProduto(59, "005902", 1, 1, 1)
        sbExecuta("Update TBMAT Set GRPITEM = 'D''A', FLAGGRP = '0' Where EMPRESA = 59 And CODITEM = '005902'")

        Call New negProduto(59, "TESTE").sbAlterarFlagGrp(59, "D'A", "1", 1, "20240102", "101010")

        Assert.Equal("1", fnValor("Select FLAGGRP From TBMAT Where EMPRESA = 59 And CODITEM = '005902'"))
    End Sub

    ''' <summary>The cost by the last supplier reads the last supplier's code (ULTCFORN), not the price percentage.</summary>
    <Fact>
    Public Sub Custo_pelo_ultimo_fornecedor_le_o_ultimo_fornecedor()
        sbProduto(59, "005904", 1, 1, 1)
        sbExecuta("Update TBMAT Set ULTCFORN = '7', PERCPRC1 = 3 Where EMPRESA = 59 And CODITEM = '005904'")

        Assert.Equal(7, New negProduto(59, "TESTE").fnConsultaCustoFornecedor(59, "005904", True))
    End Sub

End Class
