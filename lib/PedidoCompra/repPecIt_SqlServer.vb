''' <summary>
''' The items of the purchase orders on SQL Server (TBPECIT).
''' </summary>
Public Class repPecIt_SqlServer
    Implements IPecIt

    Private Shared ReadOnly Chave() As String = {"Empresa", "Numped", "Item"}

    ''' <summary>The order's items in their order, Nothing when it has none.</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intNumped As Integer) As clsPecIt() Implements IPecIt.fnConsulta01
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}, {"@Numped", p_intNumped}}
        Return fnConsulta(Of clsPecIt)("SELECT * FROM TBPECIT WHERE EMPRESA = @Empresa AND NUMPED = @Numped ORDER BY ITEM", dicParametros, clsPecIt.Colunas)
    End Function

    Public Sub sbInserir(ByVal p_objPecIt As clsPecIt) Implements IPecIt.sbInserir
        repPedidoCompra.sbInserir("TBPECIT", p_objPecIt, clsPecIt.Colunas)
    End Sub

    Public Sub sbAlterar(ByVal p_objPecIt As clsPecIt) Implements IPecIt.sbAlterar
        repPedidoCompra.sbAlterar("TBPECIT", p_objPecIt, clsPecIt.Colunas, Chave)
    End Sub

End Class
