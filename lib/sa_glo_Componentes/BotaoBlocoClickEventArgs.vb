''' <summary>Argumentos do clique dos botões WPF (wpfBotaoBloco, wpfBotao): o evento que o originou.</summary>
Public Class BotaoBlocoClickEventArgs
    Inherits EventArgs

    Public Sub New(ByVal p_objEventoOrigem As System.Windows.RoutedEventArgs)
        EventoOrigem = p_objEventoOrigem
    End Sub

    Public ReadOnly Property EventoOrigem As System.Windows.RoutedEventArgs
End Class
