''' <summary>Um campo e seu valor, para o log de alterações (negLogSistema).</summary>
Public Class clsDadosAlteracao
    Public Property Campo As String
    Public Property Valor As String
End Class
