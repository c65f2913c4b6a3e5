' Shows a WPF window of square tile buttons, one per internal menu of the business object passed
' to the constructor, and reports the chosen action to the owner. The tiles are rebuilt on every
' size change, so their size follows the panel width. A click closes the window first and then
' raises evMenuAcionado with the menu's action, unless that action is "SAIR". Event handlers show
' errors to the user, while helper methods wrap errors and rethrow them.
Imports System.Windows
Imports System.Windows.Media
Imports sa_glo_Componentes
Imports sa_glo_MenuElroro

Public Class frmMenu

    Private objNegocio As negNFCE
    ''' <summary>
    ''' Holds the tiles from the latest rebuild and is replaced on each rebuild.
    ''' </summary>
    Private objMenus As List(Of wpfBotaoBloco)

    Sub New(ByVal p_objNegocio As negNFCE)
        Try

            InitializeComponent()

            objNegocio = p_objNegocio

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised after the window has closed, and carries the Acao of the clicked menu.
    ''' </summary>
    Public Event evMenuAcionado(ByVal sender As Object, ByVal strAcao As String)

    ''' <summary>
    ''' SizeChanged also fires on the first layout, when ActualWidth first becomes nonzero, so this
    ''' is where the tiles first appear.
    ''' </summary>
    Private Sub frmMenu_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        Try

            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub objMenu_Click(ByVal sender As Object, e As BotaoBlocoClickEventArgs)
        Try

            ' Tag holds the basMenusNFCE that sbCarregarTela assigned to this tile.
            sbExecutaMenu(CType(sender.tag, basMenusNFCE).Acao)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregarTela()
        Try
            Dim objMn As basMenusNFCE
            Dim objMemoria As IO.MemoryStream
            Dim objBitMap As System.Windows.Media.Imaging.BitmapImage
            Dim imgImagem As System.Drawing.Image

            ' Clearing both the list and the panel keeps a rebuild from adding duplicate tiles.
            objMenus = New List(Of wpfBotaoBloco)()
            wrpMEnus.Children.Clear()

            For Each objMn In objNegocio.MenusInternos

                If objMn.Nome <> "Pagamentos Confirmados" Then

                    objMenus.Add(New wpfBotaoBloco)
                    objMenus.Last.Text = objMn.Nome
                    objMenus.Last.Background = New Windows.Media.BrushConverter().ConvertFromString(objMn.Cor1)
                    objMenus.Last.Tag = objMn
                    ' The parse ignores case, but an unknown key name throws, and that error is
                    ' wrapped at the Catch below.
                    objMenus.Last.TeclaAtalho = [Enum].Parse(GetType(System.Windows.Input.Key), objMn.Atalho, True)
                    objMenus.Last.TeclaAtalhoModificadores = [Enum].Parse(GetType(System.Windows.Input.ModifierKeys), objMn.Modificadoratalho, True)
                    objMenus.Last.FontFamily = New System.Windows.Media.FontFamily("Small Fonts")
                    objMenus.Last.FontSize = 12
                    objMenus.Last.FontWeight = FontWeights.Light

                    If objMn.Icone <> "" Then

                        imgImagem = negMenuElroro.fnRetornaImagem(objMn.Icone)

                        If imgImagem IsNot Nothing Then

                            objMemoria = New System.IO.MemoryStream()

                            imgImagem.Save(objMemoria, System.Drawing.Imaging.ImageFormat.Png)

                            ' Rewinds the stream after Save so the BitmapImage reads the PNG from
                            ' its start.
                            objMemoria.Seek(0, System.IO.SeekOrigin.Begin)

                            objBitMap = New System.Windows.Media.Imaging.BitmapImage()
                            objBitMap.BeginInit()
                            objBitMap.StreamSource = objMemoria
                            objBitMap.EndInit()

                            objMenus.Last.Image = objBitMap

                        End If

                    End If

                    objMenus.Last.Margin = New Thickness(2)
                    objMenus.Last.ImageHorizontalAlignment = System.Windows.HorizontalAlignment.Stretch
                    objMenus.Last.ImageVerticalAlignment = System.Windows.VerticalAlignment.Stretch
                    objMenus.Last.HorizontalAlignment = System.Windows.HorizontalAlignment.Center

                    AddHandler objMenus.Last.Click, AddressOf objMenu_Click

                    ' Eight tiles fit per row. For example, a panel width of 800 gives 800/8 - 5 =
                    ' 95 pixels, and adding the 2-pixel margin on each side gives 99, so eight
                    ' tiles take 792.
                    objMenus.Last.Width = wrpMEnus.ActualWidth / 8 - 5
                    objMenus.Last.Height = objMenus.Last.Width

                    wrpMEnus.Children.Add(objMenus.Last)

                End If

            Next

        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela.", ex)
        End Try
    End Sub

    Private Sub sbExecutaMenu(ByVal p_strMenu As String)
        Try

            ' Closing happens before the event, so the listener runs with this window already
            ' closed.
            sbSair()

            ' The "SAIR" check ignores surrounding spaces and case, and that action only closes
            ' the window.
            If p_strMenu.Trim.ToUpper <> "SAIR" Then
                RaiseEvent evMenuAcionado(Me, p_strMenu)
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao executar o menu.", ex)
        End Try

    End Sub

    Private Sub sbSair()
        Try
            Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

End Class
