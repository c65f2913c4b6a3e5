' Shows a list of product strips in a scroll viewer three rows high and lets the user move a
' highlighted row with the Up/Down keys or buttons. The selected row is then passed out through
' events for a discount, an item cancellation, or a plain exit. The constructor builds a padded
' copy of the list with one blank strip at each end, so a 1-based position in the original list is
' also the strip's index in the copy. sbPosiciona writes that position into lblNumero. The
' discount and cancel actions read lblNumero back to find the item, so sbPosiciona must run before
' either of them.
Imports System.Windows
Imports System.Windows.Media

Public Class uscSelecaoItem

#Region "Declaraçao de variaveis"
    Dim objItens As List(Of uscTarjaProduto)
    Dim objItensClone As List(Of uscTarjaProduto)
    Dim objItemSelecionado As uscTarjaProduto
    Dim intIndice As Integer
#End Region

    Public Sub New(ByVal p_objItens As List(Of uscTarjaProduto), ByVal p_intItemselecionado As Integer)
        Try
            InitializeComponent()

            objItens = p_objItens
            objItensClone = New List(Of uscTarjaProduto)
            ' The blank strip at index 0 lets the first real item sit in the middle row. Each item
            ' gets a new strip wrapping the same Item instead of the original control, which would
            ' fail if it already has a parent elsewhere.
            objItensClone.Add(New uscTarjaProduto)
            For Each i As uscTarjaProduto In objItens
                objItensClone.Add(New uscTarjaProduto(i.Item))
            Next
            objItensClone.Add(New uscTarjaProduto)


            ' Converts the caller's 0-based index to the 1-based position used here. For example,
            ' 0 becomes 1, the first real strip in the padded copy.
            intIndice = p_intItemselecionado + 1

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#Region "Funções privadas"

    Private Sub uscSelecaoItem_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only unmodified keys act. Errors from moving or exiting are swallowed here, with no
            ' message shown.
            If e.Key = Input.Key.Down And e.KeyboardDevice.Modifiers = Input.ModifierKeys.None Then
                Call sbMover(False)
            ElseIf e.Key = Input.Key.Up And e.KeyboardDevice.Modifiers = Input.ModifierKeys.None Then
                Call sbMover(True)
            ElseIf e.Key = Input.Key.Escape And e.KeyboardDevice.Modifiers = Input.ModifierKeys.None Then
                Call sbSair()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnDesconto_Click(sender As Object, e As sa_glo_Componentes.BotaoBlocoClickEventArgs) Handles btnDesconto.Click
        Try
            Call sbDesconto()
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)


        End Try

    End Sub

    Private Sub uscSelecaoItem_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Call sbCarregaTela()
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnAcima_Click(sender As Object, e As sa_glo_Componentes.BotaoBlocoClickEventArgs) Handles btnAcima.Click
        Try
            Call sbMover(True)
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnDown_Click(sender As Object, e As sa_glo_Componentes.BotaoBlocoClickEventArgs) Handles btnDown.Click
        Try
            Call sbMover(False)
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btnOk_Click(sender As Object, e As sa_glo_Componentes.BotaoBlocoClickEventArgs) Handles btnOk.Click
        Try
            ' The OK button raises the item-cancellation path, not the exit path.
            Call sbCancelar()
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)

        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As sa_glo_Componentes.BotaoBlocoClickEventArgs) Handles btnCancel.Click
        Try
            Call sbSair()
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Eventos"

    Public Event evFinalizado(ByRef sender As Object, ByRef p_objItem As uscTarjaProduto)
    Public Event evCancelar(ByRef sender As Object, ByRef p_objItem As uscTarjaProduto)
    Public Event evDesconto(ByRef sender As Object, ByRef p_objItem As uscTarjaProduto)


#End Region

#Region "Funções e subrotinas"

    Private Sub sbCarregaTela()
        Try
            ' The height comes from a rendered original strip, so the view shows exactly three
            ' rows. An empty list makes First throw, and that is reported by the Loaded handler.
            scrItens.Height = objItens.First.ActualHeight * 3
            stkItens.Children.Clear()
            For Each i As uscTarjaProduto In objItensClone
                i.Focusable = False
                stkItens.Children.Add(i)
            Next

            Call sbPosiciona()
        Catch ex As Exception
            Throw New Exception("Erro ao carrgara a tela.", ex)
        End Try
    End Sub
    Private Sub sbPosiciona()
        Try
            lblNumero.Content = intIndice
            Dim altura As Double = objItens.First.ActualHeight

            ' Scrolling to the row above the selection keeps the selection in the middle row. For
            ' example, intIndice 3 with 40-pixel rows scrolls to 80, which shows copy indexes 2, 3
            ' and 4.
            scrItens.ScrollToVerticalOffset(altura * (intIndice - 1))
            For Each i As uscTarjaProduto In objItensClone
                ' Highlights only the strip whose index in the padded copy equals intIndice, and
                ' clears the background on every other strip.
                If objItensClone.IndexOf(i) = intIndice Then
                    i.Background = Brushes.LightBlue
                Else
                    i.Background = Brushes.Transparent
                End If

            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub sbMover(ByVal p_blnAcima As Boolean)
        Try
            If p_blnAcima Then
                If intIndice > 1 Then
                    intIndice = intIndice - 1
                    Call sbPosiciona()

                End If
            Else
                ' Keeps intIndice between 1 and objItens.Count, so the blank padding strips can
                ' never be selected.
                If intIndice < objItens.Count Then
                    intIndice = intIndice + 1
                    Call sbPosiciona()

                End If
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao mover.", ex)
        End Try
    End Sub

    Private Sub sbDesconto()
        Try

            ' Turns the label's 1-based number back into a 0-based index into the original list.
            ' The event is raised only for items whose status is "OK".
            If (objItens(CInt(lblNumero.Content) - 1).Item.Status = "OK") Then
                objItemSelecionado = objItens(CInt(lblNumero.Content) - 1)
                RaiseEvent evDesconto(Me, objItemSelecionado)
            Else
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("O item esta cancelado, favor selecionar outro item.", "NFCE", sa_glo_Componentes.ImagemMsg.Alerta)
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao Dad desconto no item.", ex)
        End Try
    End Sub

    Private Sub sbCancelar()
        Try

            ' Uses the same rule as the discount action: only an item with status "OK" can be
            ' cancelled. Otherwise the user gets an alert and no event is raised.
            If (objItens(CInt(lblNumero.Content) - 1).Item.Status = "OK") Then
                objItemSelecionado = objItens(CInt(lblNumero.Content) - 1)
                RaiseEvent evCancelar(Me, objItemSelecionado)
            Else
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Item já cancelado, favor selecionar outro item.", "NFCE", sa_glo_Componentes.ImagemMsg.Alerta)
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao cancelar o item.", ex)
        End Try


    End Sub

    Private Sub sbSair()
        Try

            ' Clears the selection before raising evFinalizado, so subscribers and ItemSelecionado
            ' both see Nothing, which means no item was chosen.
            objItemSelecionado = Nothing

            RaiseEvent evFinalizado(Me, objItemSelecionado)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Holds the item last passed to evDesconto or evCancelar, or Nothing after an exit.
    ''' </summary>
    Public Property ItemSelecionado As uscTarjaProduto
        Get
            Return objItemSelecionado
        End Get
        Set(value As uscTarjaProduto)
            objItemSelecionado = value
        End Set
    End Property

#End Region
End Class
