''' <summary>
''' What the payment screen (frmRecebimento) hands back to the sale once the note is paid: the movements written to the
''' till for it, the cash (ID) that holds them and the change to give back.
''' </summary>
Public Class clsRecebimentoRetorno

    Public Property IdCaixa As Integer
    Public Property Transacoes As New List(Of basCaixa)
    Public Property Troco As Double

End Class
