Imports Configuracao
Imports sa_cad_Produto

''' <summary>
''' The price a price type gives an equivalence on the equivalence screen, and the record key (CHAVEREG) of a product saved
''' with its equivalences.
''' </summary>
Partial Public Class negProdutoTests

    ''' <summary>
    ''' On the equivalence screen, a price type with a negative percentage is a discount: base 10,00 and -10 give 9,00,
    ''' with Desconto checked.
    ''' </summary>
    <Fact>
    Public Sub Tipo_de_preco_com_percentual_negativo_da_desconto_na_equivalencia()
        sbProduto(1, "000591", 0, 10, 0)
        ' The screens check the rights of the session's user, which sbProduto may have left as TESTE.
        Config.Usuario = "ADMIN"
        sbExecuta("Insert Into TBMATTP (EMPRESA, TIPO, PERCDESC, CAMPOLIVRE1) Values (1, 91, -10, 'ATACADO')")
        Dim strPreco As String = ""
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000591"),
            Sub(frmTela) sbClica(frmTela, "btnEquivalencias"),
            Sub(frmEquivalencias)
                Dim cmbTipoPreco As ComboBox = CType(fnControle(frmEquivalencias, "cmbTipoPreco"), ComboBox)
                cmbTipoPreco.SelectedIndex = CType(cmbTipoPreco.DataSource, List(Of basTipoPreco)).FindIndex(Function(t) t.Tipo = 91)
                strPreco = fnControle(frmEquivalencias, "txtPrecoVenda").Text & " " & CType(fnControle(frmEquivalencias, "radDesconto"), RadioButton).Checked
            End Sub)

        Assert.Empty(lstMensagens)
        Assert.Equal("9,00 True", strPreco)
    End Sub

    ''' <summary>A product saved with its equivalences is stored with the record key computed at that save.</summary>
    <Fact>
    Public Sub Produto_salvo_com_as_equivalencias_grava_a_chave_do_registro()
        Dim objProduto As New basProdutoExtendido(New basProduto With {.Empresa = 1, .Coditem = "000592", .Dscitem = "PRODUTO 000592", .Unditem = "UN",
                                                                        .Prcitem = 10, .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"})
        Dim objNegocio As New negProduto(1, "ADMIN")
        Dim strCodigo As String = objNegocio.fnPersistir(objProduto)
        objNegocio.Dispose()

        Assert.Equal(objProduto.Chavereg, fnValor("Select CHAVEREG From TBMAT Where EMPRESA = 1 And CODITEM = '" & strCodigo & "'"))
    End Sub

End Class
