Imports Configuracao
Imports sa_cad_Produto

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The product lookup's columns, the register's taxation and equivalence screens, and an equivalence made there found by
''' the lookup, on company 1 of the register's test database (with the price type and unit of database/). Screens open
''' under Xvfb.
''' </summary>
Partial Public Class negProdutoTests

    Public Sub New()
        Config.Empresa = 1
        Config.Usuario = "ADMIN"
    End Sub

    ''' <summary>The captions of the columns the lookup shows, with the first row's values, sorted (Mono's DisplayIndex
    ''' does not move the other columns as .NET's does, so the order shown is Mono's).</summary>
    Private Shared Function fnColunasVisiveis(ByVal p_grdGrade As DataGridView) As String()
        Return p_grdGrade.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).
            Select(Function(c) c.HeaderText & "=" & Convert.ToString(p_grdGrade.Rows(0).Cells(c.Index).Value).Trim).OrderBy(Function(c) c).ToArray
    End Function

    ''' <summary>
    ''' The product lookup shows the columns of IN_OrdemCampos, by default code, equivalence, description, unit, price and
    ''' stock, each found by its bound property.
    ''' </summary>
    <Fact>
    Public Sub Pesquisa_de_produto_mostra_as_colunas_da_configuracao()
        sbProduto(1, "000301", 6, 10, 0)
        Call New negEquivalencia(1, "ADMIN").sbPersistir(New basEquivalencia With {.Empresa = 1, .Codequiv = "000301", .Tipo = 1, .Coditem = "000301",
                                                                                     .Unditem = "UN", .Qtdund = 1, .Valor = 10, .Dscitem = "PRODUTO 000301"})
        Dim strColunas As String() = Nothing
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.fnChamarTelaCaptura(1, "ADMIN"),
            Sub(frmTela) strColunas = fnColunasVisiveis(CType(fnControle(frmTela, "grdProdutos"), DataGridView)))

        Assert.Empty(lstMensagens)
        Assert.Equal({"Codigo do item=000301", "Codigo equivalencia=000301", "Descrição=PRODUTO 000301", "Unidade do item=UN", "Valor=10,00", "Estoque=6"}.OrderBy(Function(c) c), strColunas)
    End Sub

    ''' <summary>The register's taxation screen opens with the product's situations, the default one at least.</summary>
    <Fact>
    Public Sub Tela_de_tributacao_abre_com_as_situacoes()
        sbProduto(1, "000302", 6, 10, 0)
        Dim intSituacoes As Integer = 0
        Dim strCabecalho As String = ""
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000302"),
            Sub(frmTela) sbClica(frmTela, "bntTributacoes"),
            Sub(frmTributacao)
                Dim grdSituacoes As DataGridView = CType(fnControle(frmTributacao, "grdSituacoes"), DataGridView)
                intSituacoes = grdSituacoes.Rows.Count
                strCabecalho = grdSituacoes.Columns(2).HeaderText
                frmTributacao.Close()
            End Sub,
            Sub(frmTela) frmTela.Close())

        Assert.Empty(lstMensagens)
        Assert.Equal("Descrição", strCabecalho)
        Assert.True(intSituacoes > 0)
    End Sub

    ''' <summary>
    ''' Two equivalences made on the register's equivalence screen are stored available (DISPON 0); the last row of its
    ''' grid is deleted, and the lookup lists the one left.
    ''' </summary>
    <Fact>
    Public Sub Equivalencia_feita_na_tela_e_encontrada_na_pesquisa()
        sbProduto(1, "000303", 6, 10, 0)
        Dim sbNova As Func(Of String, Action(Of Form)) = Function(strCodigo) Sub(frmEquivalencias)
                                                                                 fnControle(frmEquivalencias, "txtEquivalencia").Text = strCodigo
                                                                                 frmEquivalencias.ValidateChildren()
                                                                                 sbClica(frmEquivalencias, "btnSalvar")
                                                                             End Sub
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000303"),
            Sub(frmTela) sbClica(frmTela, "btnEquivalencias"),
            Sub(frmEquivalencias) sbClica(frmEquivalencias, "btnNovo"),
            sbNova("303001"),
            Sub(frmEquivalencias) sbClica(frmEquivalencias, "btnNovo"),
            sbNova("303002"),
            Sub(frmEquivalencias)
                ' The user clicks the last row, then Excluir.
                Dim grdEquivalencias As DataGridView = CType(fnControle(frmEquivalencias, "grdEquivalencias"), DataGridView)
                grdEquivalencias.CurrentCell = grdEquivalencias.Rows(1).Cells(0)
                GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grdEquivalencias, {New DataGridViewCellEventArgs(0, 1)})
                sbClica(frmEquivalencias, "btnExcluir")
            End Sub)

        Assert.Equal({"Não há empresas configuradas para replicação.", "Equivalência incluida com sucesso.",
                      "Não há empresas configuradas para replicação.", "Equivalência incluida com sucesso.",
                      "Deseja realmente excluir esta equivalencia?", "Não há empresas configuradas para a exclusão.", "Equivalencia excluida com sucesso."}, lstMensagens.ToArray)

        Dim lstCodigos As New List(Of String)
        fnPercorreTelas(Sub() negProduto.fnChamarTelaCaptura(1, "ADMIN"),
            Sub(frmTela)
                For Each objLinha As DataGridViewRow In CType(fnControle(frmTela, "grdProdutos"), DataGridView).Rows
                    lstCodigos.Add(objLinha.Cells("Equivalencia").Value.ToString.Trim)
                Next
            End Sub)
        Assert.Contains("303001", lstCodigos)
        Assert.DoesNotContain("303002", lstCodigos)
    End Sub

End Class
