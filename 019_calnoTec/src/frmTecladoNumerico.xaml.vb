' Lets the user drag the numeric keypad window by pressing on rectMovimento, ignoring any DragMove
' error.
Imports System.Windows.Input

Class frmTecladoNumerico
    Private Sub rectMovimento_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles rectMovimento.MouseDown
        Try
            Call Me.DragMove()
        Catch ex As Exception
        End Try
    End Sub
End Class
