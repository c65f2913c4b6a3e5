''' <summary>
''' A sales order with its items (TBPEV and TBPEVIT).
''' </summary>
Public Class basAtendimentoClienteExtendido
    Inherits basAtendimentoCliente

    Public Property Item As New List(Of basAtendimentoClienteItem)
End Class
