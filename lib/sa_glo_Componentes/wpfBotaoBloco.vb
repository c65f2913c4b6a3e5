' A WPF button whose content is a grid holding an image and a centred, wrapping text in the same
' cell; the Image, Text and alignment properties simply forward to those two elements. While the
' button is loaded, it listens to its window's PreviewKeyDown. When TeclaAtalho and the exact
' modifiers match, it runs OnClick, so a shortcut follows the same path as a mouse click. That
' path raises the base routed Click and then the shadowed Click carrying BotaoBlocoClickEventArgs.
' The window handler is attached on Loaded and removed on Unloaded.
Imports WpfControls = System.Windows.Controls
Imports WpfInput = System.Windows.Input

''' <summary>
''' Botão WPF em bloco das telas de frente de loja (019): imagem e texto, tecla de atalho na
''' janela, e o Click com BotaoBlocoClickEventArgs.
''' </summary>
Public Class wpfBotaoBloco
    Inherits WpfControls.Button

    ''' <summary>Clique do botão (mouse, teclado ou tecla de atalho).</summary>
    Public Shadows Event Click(ByVal sender As Object, ByVal e As BotaoBlocoClickEventArgs)

    ''' <summary>
    ''' Uniform stretch keeps the image's proportions, and the height is capped at 48 units however
    ''' tall the button is.
    ''' </summary>
    Private ReadOnly imgImagem As New WpfControls.Image With {.Stretch = System.Windows.Media.Stretch.Uniform, .MaxHeight = 48}
    Private ReadOnly txtTexto As New WpfControls.TextBlock With {.TextWrapping = System.Windows.TextWrapping.Wrap,
                                                                 .TextAlignment = System.Windows.TextAlignment.Center,
                                                                 .HorizontalAlignment = System.Windows.HorizontalAlignment.Center,
                                                                 .VerticalAlignment = System.Windows.VerticalAlignment.Center}
    ''' <summary>
    ''' The window is kept from Loaded so the same handler can be removed on Unloaded, when
    ''' GetWindow may no longer find it.
    ''' </summary>
    Private objJanela As System.Windows.Window

    Public Sub New()
        Dim grdConteudo As New WpfControls.Grid
        grdConteudo.Children.Add(imgImagem)
        ' Both children share the grid's single cell; the text is added last, so it is drawn over
        ' the image.
        grdConteudo.Children.Add(txtTexto)
        Content = grdConteudo
        ' Stretching makes the grid fill the whole button, so the image alignments position it
        ' relative to the full button area.
        HorizontalContentAlignment = System.Windows.HorizontalAlignment.Stretch
        VerticalContentAlignment = System.Windows.VerticalAlignment.Stretch
        AddHandler Loaded, AddressOf sbCarregado
        AddHandler Unloaded, AddressOf sbDescarregado
    End Sub

#Region "Propriedades"
    Public Property Image As System.Windows.Media.ImageSource
        Get
            Return imgImagem.Source
        End Get
        Set(value As System.Windows.Media.ImageSource)
            imgImagem.Source = value
        End Set
    End Property

    Public Property ImageHorizontalAlignment As System.Windows.HorizontalAlignment
        Get
            Return imgImagem.HorizontalAlignment
        End Get
        Set(value As System.Windows.HorizontalAlignment)
            imgImagem.HorizontalAlignment = value
        End Set
    End Property

    Public Property ImageVerticalAlignment As System.Windows.VerticalAlignment
        Get
            Return imgImagem.VerticalAlignment
        End Get
        Set(value As System.Windows.VerticalAlignment)
            imgImagem.VerticalAlignment = value
        End Set
    End Property

    Public Property Text As String
        Get
            Return txtTexto.Text
        End Get
        Set(value As String)
            txtTexto.Text = value
        End Set
    End Property

    ''' <summary>Tecla que clica o botão quando pressionada na janela (Key.None: nenhuma).</summary>
    Public Property TeclaAtalho As WpfInput.Key = WpfInput.Key.None
    ''' <summary>
    ''' This is compared for equality with Keyboard.Modifiers: with None, the shortcut fires only
    ''' when no modifier is held, and with Control, Ctrl+Shift does not fire it.
    ''' </summary>
    Public Property TeclaAtalhoModificadores As WpfInput.ModifierKeys = WpfInput.ModifierKeys.None
#End Region

    Protected Overrides Sub OnClick()
        ' The base call raises the routed Click event and runs any Command before the custom event
        ' below.
        MyBase.OnClick()
        ' The shadowed event receives a new RoutedEventArgs for ButtonBase.ClickEvent with this
        ' button as source, wrapped in BotaoBlocoClickEventArgs.
        RaiseEvent Click(Me, New BotaoBlocoClickEventArgs(New System.Windows.RoutedEventArgs(WpfControls.Primitives.ButtonBase.ClickEvent, Me)))
    End Sub

#Region "Tecla de atalho"
    Private Sub sbCarregado(sender As Object, e As System.Windows.RoutedEventArgs)
        objJanela = System.Windows.Window.GetWindow(Me)
        ' A button not yet inside a window gets no shortcut.
        If objJanela IsNot Nothing Then AddHandler objJanela.PreviewKeyDown, AddressOf sbJanela_PreviewKeyDown
    End Sub

    Private Sub sbDescarregado(sender As Object, e As System.Windows.RoutedEventArgs)
        If objJanela IsNot Nothing Then RemoveHandler objJanela.PreviewKeyDown, AddressOf sbJanela_PreviewKeyDown
        objJanela = Nothing
    End Sub

    Private Sub sbJanela_PreviewKeyDown(sender As Object, e As WpfInput.KeyEventArgs)
        ' IsVisible is false whenever any ancestor is hidden, so a button on a hidden panel
        ' ignores its key.
        If TeclaAtalho <> WpfInput.Key.None AndAlso IsEnabled AndAlso IsVisible AndAlso
           e.Key = TeclaAtalho AndAlso WpfInput.Keyboard.Modifiers = TeclaAtalhoModificadores Then
            ' Marking the key handled keeps it from reaching the focused control, since the
            ' window's preview event runs before the focused element sees it.
            e.Handled = True
            OnClick()
        End If
    End Sub
#End Region

End Class
