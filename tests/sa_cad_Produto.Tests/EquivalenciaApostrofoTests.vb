Imports sa_cad_Produto

''' <summary>
''' Equivalences whose texts hold an apostrophe, as a description may ("CAIXA D'AGUA"): saved, changed, and found by
''' description, by code and by the lookup's filters, on company 1 of the register's test database.
''' </summary>
Partial Public Class negProdutoTests

    ''' <summary>An equivalence of product 059001 whose description and message hold an apostrophe, saved as the
    ''' equivalence screen saves it.</summary>
    Private Shared Function fnEquivalenciaComApostrofo(ByVal p_strCodEquiv As String) As basEquivalencia
        sbProduto(1, "059001", 0, 10, 0)
        Dim objEquivalencia As New basEquivalencia With {.Empresa = 1, .Codequiv = p_strCodEquiv, .Tipo = 1, .Coditem = "059001", .Unditem = "UN",
                                                         .Qtdund = 1, .Valor = 10, .Dscitem = "CAIXA D'AGUA " & p_strCodEquiv, .Mensagem = "TAMPA D'AGUA"}
        Dim objNegocio As New negEquivalencia(1, "TESTE")
        objNegocio.sbPersistir(objEquivalencia)
        objNegocio.Dispose()
        Return objEquivalencia
    End Function

    ''' <summary>A new equivalence is inserted with its apostrophes, and saved again with another description.</summary>
    <Fact>
    Public Sub Equivalencia_com_apostrofo_na_descricao_e_incluida_e_alterada()
        Dim objEquivalencia As basEquivalencia = fnEquivalenciaComApostrofo("B59A01")
        objEquivalencia.Dscitem = "COPO D'AGUA"
        Dim objNegocio As New negEquivalencia(1, "TESTE")
        objNegocio.sbPersistir(objEquivalencia)
        Dim objGravada As basEquivalencia = objNegocio.fnConsulta02(1, "B59A01").Single
        objNegocio.Dispose()

        Assert.Equal("COPO D'AGUA|TAMPA D'AGUA", objGravada.Dscitem.Trim & "|" & objGravada.Mensagem.Trim)
    End Sub

    ''' <summary>The search by part of the description finds it by a part that holds the apostrophe.</summary>
    <Fact>
    Public Sub Pesquisa_por_descricao_com_apostrofo()
        fnEquivalenciaComApostrofo("B59B01")
        Dim objNegocio As New negEquivalencia(1, "TESTE")
        Dim lstEquivalencias As List(Of basEquivalencia) = objNegocio.fnConsulta01(1, "D'AGUA B59B01")
        objNegocio.Dispose()

        Assert.Equal("B59B01", lstEquivalencias.Single.Codequiv.Trim)
    End Sub

    ''' <summary>An equivalence code typed with an apostrophe is saved and found by that code.</summary>
    <Fact>
    Public Sub Pesquisa_por_codigo_de_equivalencia_com_apostrofo()
        fnEquivalenciaComApostrofo("B59'01")
        Dim objNegocio As New negEquivalencia(1, "TESTE")
        Dim lstEquivalencias As List(Of basEquivalencia) = objNegocio.fnConsulta02(1, "B59'01")
        objNegocio.Dispose()

        Assert.Equal("CAIXA D'AGUA B59'01", lstEquivalencias.Single.Dscitem.Trim)
    End Sub

    ''' <summary>The lookup's filter by the whole description finds it by a description that holds the apostrophe.</summary>
    <Fact>
    Public Sub Filtro_por_descricao_com_apostrofo()
        fnEquivalenciaComApostrofo("B59D01")
        Dim objNegocio As New negEquivalencia(1, "TESTE")
        Dim lstEquivalencias As List(Of basEquivalencia) = objNegocio.fnConsultaFiltros(1, New basFiltros With {.DescricaoProduto = "CAIXA D'AGUA B59D01"})
        objNegocio.Dispose()

        Assert.Equal("B59D01", lstEquivalencias.Single.Codequiv.Trim)
    End Sub

    ''' <summary>The lookup's Filtros screen with two fields filled, description and reference, lists the product that
    ''' matches both.</summary>
    <Fact>
    Public Sub Filtros_por_descricao_e_referencia_listam_o_produto()
        Dim objEquivalencia As basEquivalencia = fnEquivalenciaComApostrofo("B59F01")
        objEquivalencia.Codref = "REF59F"
        Dim objNegocio As New negEquivalencia(1, "TESTE")
        objNegocio.sbPersistir(objEquivalencia)
        Dim lstProdutos As List(Of basEquivalenciaEstoque) = objNegocio.fnConsultaLimitadorEstoqueFiltro(1, New basFiltros With {.DescricaoProduto = "CAIXA D'AGUA B59F", .ReferenciaProduto = "REF59F"})
        objNegocio.Dispose()

        Assert.Equal("B59F01", lstProdutos.Single.Codequiv.Trim)
    End Sub

End Class
