''' <summary>An observation kept for a movement type (TBOBS), which a note of that type may carry.</summary>
Public Class basTipoMovimentoObservacao
    Public Property Obs As String = ""
End Class
