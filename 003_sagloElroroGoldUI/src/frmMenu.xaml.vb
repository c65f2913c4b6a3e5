' Turns one menu object into a clickable ribbon tile: the constructor sets the background from
' Cor, the width from Duplo, the icon from Imagem and the label and tooltip from Nome, and keeps
' the object in objMenu. Focus and mouse hover show or hide the translucent recBorda rectangle
' through sbSelecionar. Enter or Space, a mouse press or a touch raises evChamada with the stored
' menu object, so the host decides what to open.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Mensagem.MostraMsg
Imports Configuracao
''' <summary>
''' Define o menu a ser apresentado na Ribbon da Aplicacao
''' </summary>
Public Class frmMenu

    Private objMenu As sa_glo_MenuElroro.clsMenu

    Public Sub New(p_objMenu As sa_glo_MenuElroro.clsMenu)
        Try
            InitializeComponent()
            recBorda.Visibility = Visibility.Hidden
            objMenu = p_objMenu
            ' BrushConverter parses the colour text in Cor, so a value it cannot parse makes the
            ' constructor fail.
            Background = New System.Windows.Media.BrushConverter().ConvertFromString(objMenu.Cor)
            ' A double tile is 260 wide against 120 for a single one, so it fills the place of two
            ' tiles plus the gap between them.
            If objMenu.Duplo = False Then
                Width = 120
            Else
                Width = 260
            End If
            ' The drawing image is saved as PNG into memory and rewound to position 0, because
            ' BitmapImage reads StreamSource from its current position and would find nothing at
            ' the end of the stream.
            Dim ms As New MemoryStream()
            objMenu.Imagem.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            ms.Seek(0, SeekOrigin.Begin)
            Dim bImage As New System.Windows.Media.Imaging.BitmapImage()
            bImage.BeginInit()
            bImage.StreamSource = ms
            bImage.EndInit()
            imgIcone.Source = bImage
            lblNome.Text = objMenu.Nome
            Dim objToolTip = New TextBlock
            objToolTip.Text = objMenu.Nome
            ToolTip = objToolTip
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmMenu_GotFocus(sender As Object, e As RoutedEventArgs) Handles Me.GotFocus
        Try
            sbSelecionar(True)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmMenu_LostFocus(sender As Object, e As RoutedEventArgs) Handles Me.LostFocus
        Try
            sbSelecionar(False)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub frmMenu_MouseEnter(sender As Object, e As Input.MouseEventArgs) Handles Me.MouseEnter
        Try
            ' While the tile has keyboard focus the border is already shown, so hover leaves it
            ' alone and moving the mouse out does not hide the focus highlight.
            If Me.IsFocused = False Then sbSelecionar(True)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub frmMenu_MouseLeave(sender As Object, e As Input.MouseEventArgs) Handles Me.MouseLeave
        Try
            If Me.IsFocused = False Then sbSelecionar(False)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmMenu_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only an unmodified key fires, so Shift+Enter or Ctrl+Space does nothing here.
            If (e.Key = Key.Enter Or e.Key = Key.Space) And e.KeyboardDevice.Modifiers = ModifierKeys.None Then
                RaiseEvent evChamada(objMenu)
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmMenu_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseDoubleClick
        Try
            ' The first press has already raised evChamada in MouseDown, so the double click is
            ' marked handled and goes no further.
            e.Handled = True
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmMenu_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseDown
        Try
            ' A mouse event promoted from touch carries a StylusDevice, so it is skipped here and
            ' the touch raises evChamada only once, from TouchDown.
            If e.StylusDevice Is Nothing Then
                RaiseEvent evChamada(objMenu)
                e.Handled = True
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub frmMenu_TouchDown(sender As Object, e As System.Windows.Input.TouchEventArgs) Handles Me.TouchDown
        Try
            RaiseEvent evChamada(objMenu)
            e.Handled = True
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Public Event evChamada(ByRef p_strMenu As sa_glo_MenuElroro.clsMenu)

    Private Sub sbSelecionar(p_blnSelecionar As Boolean)
        Try
            If p_blnSelecionar Then
                recBorda.Visibility = Visibility.Visible
                ' The border is shown at 30% opacity, so it tints the tile without hiding the
                ' icon.
                recBorda.Opacity = 0.3
            Else
                recBorda.Visibility = Visibility.Hidden
            End If
        Catch ex As Exception
            ' The failure is wrapped and goes back to the event handler, which passes it to
            ' sbMsgErro.
            Throw New Exception("Erro ao selecionar.", ex)
        End Try
    End Sub

    Private Sub frmMenu_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

    End Sub
End Class
