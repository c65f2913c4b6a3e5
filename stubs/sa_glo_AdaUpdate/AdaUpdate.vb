''' <summary>
''' Stand-in for the external program updater sa_glo_AdaUpdate.AdaUpdate, which can't be had here.
''' fnVerificar answers in the updater's form, a two-digit code and the text; "00" would mean that
''' an update is waiting. Here there is never one.
''' </summary>
Public Class AdaUpdate

    Public Function fnVerificar() As String
        Return "01-Nenhuma atualização do sistema disponível."
    End Function

End Class
