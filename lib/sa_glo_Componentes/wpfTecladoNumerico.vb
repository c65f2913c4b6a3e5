' A 3-column grid of fourteen buttons whose label is also the key they stand for. One shared
' handler edits ComponenteAlvo's text at its caret, while Ok and Cancelar only raise events
' carrying the target's current text. The buttons are not focusable, so the target text box keeps
' focus and its selection while keys are pressed.
Imports WpfControls = System.Windows.Controls

''' <summary>
''' Teclado numérico na tela (WPF, 019): os dígitos, a vírgula e o apagar escrevem no
''' ComponenteAlvo; Ok e Cancelar avisam com o texto do alvo.
''' </summary>
Public Class wpfTecladoNumerico
    Inherits WpfControls.UserControl

    Public Event evOk(ByVal sender As Object, ByVal Texto As String)
    Public Event evCancelar(ByVal sender As Object, ByVal Texto As String)

    ''' <summary>Caixa de texto que recebe as teclas.</summary>
    Public Property ComponenteAlvo As WpfControls.TextBox

    Public Sub New()
        Dim grdTeclas As New WpfControls.Primitives.UniformGrid With {.Columns = 3}
        ' Filled row by row: 7 8 9, 4 5 6, 1 2 3, comma 0 backspace, then Cancelar and Ok.
        For Each strTecla As String In {"7", "8", "9", "4", "5", "6", "1", "2", "3", ",", "0", "<", "Cancelar", "Ok"}
            Dim btnTecla As New WpfControls.Button With {.Content = strTecla, .Margin = New System.Windows.Thickness(2), .Focusable = False}
            AddHandler btnTecla.Click, AddressOf sbTecla_Click
            grdTeclas.Children.Add(btnTecla)
        Next
        Content = grdTeclas
    End Sub

    Private Sub sbTecla_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim strTecla As String = CStr(CType(sender, WpfControls.Button).Content)
        ' The text is read before any edit; with no target, Ok and Cancelar report "".
        Dim strTexto As String = If(ComponenteAlvo Is Nothing, "", ComponenteAlvo.Text)
        Select Case strTecla
            Case "Ok"
                RaiseEvent evOk(Me, strTexto)
            Case "Cancelar"
                RaiseEvent evCancelar(Me, strTexto)
            Case Else
                If ComponenteAlvo Is Nothing Then Exit Sub
                Dim intInicio As Integer = ComponenteAlvo.SelectionStart
                If strTecla = "<" Then
                    If ComponenteAlvo.SelectionLength > 0 Then
                        ' A selection is deleted as a whole; otherwise one character is removed.
                        ComponenteAlvo.SelectedText = ""
                    ElseIf intInicio > 0 Then
                        ' The character before the caret is removed: "123" with the caret at 2
                        ' becomes "13" with the caret at 1. At position 0 nothing changes.
                        ComponenteAlvo.Text = strTexto.Remove(intInicio - 1, 1)
                        ComponenteAlvo.SelectionStart = intInicio - 1
                    End If
                Else
                    ' The key replaces the selection or is inserted at the caret: "12" with the
                    ' caret at 1 becomes "152".
                    ComponenteAlvo.SelectedText = strTecla
                    ComponenteAlvo.SelectionLength = 0
                    ' The caret lands just after the inserted character, at the old selection
                    ' start plus one.
                    ComponenteAlvo.SelectionStart = intInicio + 1
                End If
        End Select
    End Sub

End Class
