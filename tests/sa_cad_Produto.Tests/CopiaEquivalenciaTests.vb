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

End Class
