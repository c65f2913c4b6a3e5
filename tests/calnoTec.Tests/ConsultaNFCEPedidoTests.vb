Imports System.Reflection
Imports System.Windows.Forms

''' <summary>The grid of the orders' NFC-e screen (frmConsultaNFCEPedido) as each search fills it (sbCarregarGrid), on the database of CaixaNFCETests.</summary>
Public Class ConsultaNFCEPedidoTests

    Shared Sub New()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(CaixaNFCETests).TypeHandle)
    End Sub

    <Fact>
    Public Sub Pesquisa_sem_resultado_esvazia_a_grade_da_pesquisa_anterior()
        Using frmConsulta As New calnoTec.frmConsultaNFCEPedido(1, "TESTE")
            Dim objCarregar As MethodInfo = GetType(calnoTec.frmConsultaNFCEPedido).GetMethod("sbCarregarGrid", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim grdPedidos As DataGridView = CType(frmConsulta.Controls.Find("grdNFCEPedido", True).Single, DataGridView)
            objCarregar.Invoke(frmConsulta, {New List(Of calnoTec.basNFCEPedido) From {
                New calnoTec.basNFCEPedido With {.Id = 1, .Id_pedido = 7, .Nomecliente = "JOSE", .Data = "20261215", .Hora = "100000", .Valortotal = 10}}})
            Assert.Equal(1, grdPedidos.Rows.Count)

            ' Filters changed so that the query finds nothing.
            objCarregar.Invoke(frmConsulta, {New List(Of calnoTec.basNFCEPedido)})
            Assert.Equal(0, grdPedidos.Rows.Count)
        End Using
    End Sub

End Class
