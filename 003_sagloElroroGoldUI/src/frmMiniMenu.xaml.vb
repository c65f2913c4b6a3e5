' Builds a small icon-only menu button from a menu object, with the name shown only as a tooltip
' and no background, width or label set from the object. Selection works as on the full tile:
' focus and hover toggle the recBorda rectangle through sbSelecionar, here at a fainter opacity.
' Enter, a mouse press or a touch raises evChamada with the stored menu object.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Mensagem.MostraMsg
Imports Configuracao
Public Class frmMiniMenu

    Private objMenu As sa_glo_MenuElroro.clsMenu

    Public Sub New(p_objMenu As sa_glo_MenuElroro.clsMenu)
        Try
            InitializeComponent()
            recBorda.Visibility = Visibility.Hidden
            objMenu = p_objMenu
            Dim ms As New MemoryStream()
            ' The alternative image is used when it is set, and the main Imagem otherwise, so a
            ' menu can show a different icon in this compact form.
            If (Not objMenu.ImagemAlternativa Is Nothing) Then
                objMenu.ImagemAlternativa.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            Else
                objMenu.Imagem.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            End If

            ' The stream is rewound to position 0 after the save so that BitmapImage decodes from
            ' the first byte.
            ms.Seek(0, SeekOrigin.Begin)
            Dim bImage As New System.Windows.Media.Imaging.BitmapImage()
            bImage.BeginInit()
            bImage.StreamSource = ms
            bImage.EndInit()
            imgIcone.Source = bImage


            Dim objToolTip = New TextBlock
            objToolTip.Text = objMenu.Nome
            ToolTip = objToolTip
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmMiniMenu_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only Enter fires here, unlike the larger tile, which also accepts Space. Ctrl+Enter
            ' or Shift+Enter still fires, because only SystemKey is tested.
            If e.Key = Key.Enter And e.SystemKey = Key.None Then
                RaiseEvent evChamada(objMenu)
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub frmMiniMenu_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseDoubleClick
        Try
            ' The first press already raised evChamada, so the second click of a double click is
            ' consumed here.
            e.Handled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmMiniMenu_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown
        Try
            ' Touch-promoted mouse events carry a StylusDevice and are left to TouchDown, so a
            ' single tap does not raise the event twice.
            If e.StylusDevice Is Nothing Then
                RaiseEvent evChamada(objMenu)
                e.Handled = True
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub frmMiniMenu_TouchDown(sender As Object, e As System.Windows.Input.TouchEventArgs) Handles Me.TouchDown
        Try
            RaiseEvent evChamada(objMenu)
            e.Handled = True
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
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
            ' Hover does not change the border while the button holds focus, so the focus
            ' highlight survives the mouse leaving.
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

    Public Event evChamada(ByRef p_strMenu As sa_glo_MenuElroro.clsMenu)

    Private Sub sbSelecionar(p_blnSelecionar As Boolean)
        Try
            If p_blnSelecionar Then
                recBorda.Visibility = Visibility.Visible
                ' The opacity is 0.1, lighter than the 0.3 of the full tile.
                recBorda.Opacity = 0.1
            Else
                recBorda.Visibility = Visibility.Hidden
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar.", ex)
        End Try
    End Sub
End Class
