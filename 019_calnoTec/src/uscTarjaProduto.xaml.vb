' Shows one item record as a row of labels, or a blank row when it is built with no item.
' sbCarregarTela fills the labels on Loaded and again on sbRefresh: navy when the status is "OK",
' red with "CANC" otherwise. Focus, mouse and touch events switch the background highlight through
' sbSelecionar, which leaves it alone while a touch press is pending. A touch that lifts without
' moving more than 10 units, or a mouse double-click, raises evCancelar. Touch positions are
' measured against the parent window captured at load.
Option Explicit On
Option Strict On

Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Effects
Imports System.Windows.Input

Imports System.Windows.Controls
Imports System.Windows.Threading
Imports sa_glo_Componentes
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Public Class uscTarjaProduto


    ''' <summary>
    ''' Item being displayed; Nothing after the parameterless constructor. Replacing it through Item
    ''' changes nothing on screen until sbRefresh runs.
    ''' </summary>
    Private objItem As basNFCEITEM
    Private intTimeSpan As Long
    Private intteste As Integer
    ''' <summary>
    ''' True from TouchDown until the touch drifts more than 10 units or lifts. While it is true,
    ''' sbSelecionar leaves the background unchanged.
    ''' </summary>
    Private blnDown As Boolean
    ''' <summary>
    ''' Touch point at press time, relative to objParentWindow. The move handler compares later
    ''' points against it.
    ''' </summary>
    Private objPosition As TouchPoint
    ''' <summary>
    ''' Fixed by the constructor. When True the labels are always cleared, even if Item is assigned
    ''' later and sbRefresh is called.
    ''' </summary>
    Private blnVazio As Boolean
    Private WithEvents objParentWindow As Window

#Region "Construtor"

    ''' <summary>
    ''' Sets up a filled row. If p_objItem is Nothing, loading fails on the first member access, and
    ''' the Loaded handler reports the wrapped error through MostraMsg.
    ''' </summary>
    Public Sub New(ByVal p_objItem As basNFCEITEM)

        Try
            ' This call is required by the designer.
            InitializeComponent()

            'Carrega ITEM
            objItem = p_objItem
            intTimeSpan = 0

            intteste = 0
            blnDown = False
            blnVazio = False

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Sets up a blank row: blnVazio True makes sbCarregarTela clear every label.
    ''' </summary>
    Public Sub New()

        Try
            ' This call is required by the designer.
            InitializeComponent()

            'Carrega ITEM
            objItem = Nothing
            intTimeSpan = 0

            intteste = 0
            blnDown = False
            blnVazio = True

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Raised with this control as sender by a touch tap or a double-click. The control takes no
    ''' other action itself; the handler decides what follows.
    ''' </summary>
    Public Event evCancelar(ByVal sender As Object)

#End Region

#Region "Eventos da tela"

    ''' <summary>
    ''' Errors are reported here rather than rethrown, so a bad item shows a message instead of
    ''' breaking the window's load.
    ''' </summary>
    Private Sub uscTarjaProduto_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try

            'Carrega a tela.
            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_GotFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.GotFocus

        Try
            sbSelecionar(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub uscTarjaProduto_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.LostFocus
        Try
            sbSelecionar(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseEnter
        Try
            If Not Me.IsFocused Then
                sbSelecionar(True)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Skipped while focused, so the highlight from focus is not removed when the pointer leaves.
    ''' </summary>
    Private Sub uscTarjaProduto_MouseLeave(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
        Try
            If Not Me.IsFocused Then
                sbSelecionar(False)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchDown(ByVal sender As Object, ByVal e As System.Windows.Input.TouchEventArgs) Handles Me.TouchDown

        Try
            ' Marks a press in progress; TouchUp raises evCancelar only if this is still True.
            blnDown = True
            objPosition = e.GetTouchPoint(objParentWindow)

            If Not Me.IsFocused Then
                sbSelecionar(True)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Cancels the pending tap once the touch drifts more than 10 units on either axis. For
    ''' example, a press at (100,200) that moves to (105,212) gives a Y difference of 12, so the
    ''' later lift raises nothing.
    ''' </summary>
    Private Sub uscTarjaProduto_PreviewTouchMove(ByVal sender As Object, ByVal e As System.Windows.Input.TouchEventArgs) Handles Me.PreviewTouchMove
        Try
            If objPosition IsNot Nothing Then
                If (Math.Abs(objPosition.Position.X - e.GetTouchPoint(objParentWindow).Position.X) > 10 Or _
                    Math.Abs(objPosition.Position.Y - e.GetTouchPoint(objParentWindow).Position.Y) > 10) Then

                    blnDown = False
                    objPosition = Nothing

                End If
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Bound to PreviewTouchUp. The state is reset after raising, so a later lift without a new
    ''' press raises nothing.
    ''' </summary>
    Private Sub uscTarjaProduto_TouchUp(ByVal sender As Object, ByVal e As System.Windows.Input.TouchEventArgs) Handles Me.PreviewTouchUp
        Try

            If blnDown Then
                RaiseEvent evCancelar(Me)

                blnDown = False
                objPosition = Nothing
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the event unconditionally; there is no movement check as with touch.
    ''' </summary>
    Private Sub uscTarjaProduto_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseDoubleClick
        Try
            RaiseEvent evCancelar(Me)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the mouse enter and leave handling for touch.
    ''' </summary>
    Private Sub uscTarjaProduto_TouchEnter(ByVal sender As Object, ByVal e As System.Windows.Input.TouchEventArgs) Handles Me.TouchEnter
        Try
            If Not Me.IsFocused Then
                sbSelecionar(True)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchLeave(ByVal sender As Object, ByVal e As System.Windows.Input.TouchEventArgs) Handles Me.TouchLeave
        Try
            If Not Me.IsFocused Then
                sbSelecionar(False)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


#End Region

#Region "Métodos"

    Private Sub sbCarregarTela()
        Try

            'Guarda o parent
            objParentWindow = Window.GetWindow(Me)

            If Not blnVazio Then
                'Carrega o item
                lblItem.Content = objItem.Sequencia.ToString.PadLeft(3, "0"c)
                lblCodigo.Content = objItem.Codequiv
                lblDescricao.Content = objItem.Descricao
                ' Decimal places come from Config.IN_CasasDecimaisQtdProduto, and the unit is
                ' trimmed and upper-cased after a space.
                lblQuantidade.Content = Globais.fnFormataValor(objItem.Quantidade, CInt(Config.IN_CasasDecimaisQtdProduto)) & " " & objItem.Unidade.Trim.ToUpper
                lblValorUnitario.Content = Globais.fnFormataValor(objItem.Valorunitario, 2)
                lblValorTotal.Content = Globais.fnFormataValor(objItem.Valortotal, 2)
                lblX.Content = "X"
                ' Cleared first so that a refresh after the status returns to "OK" drops an
                ' earlier "CANC".
                lblCancelado.Content = ""

                ' Exact, case-sensitive match. Any other status, including Nothing, falls to the
                ' red cancelled style.
                If objItem.Status = "OK" Then
                    lblItem.Foreground = Brushes.Navy
                    lblCodigo.Foreground = Brushes.Navy
                    lblDescricao.Foreground = Brushes.Navy
                    lblQuantidade.Foreground = Brushes.Navy
                    lblValorUnitario.Foreground = Brushes.Navy
                    lblValorTotal.Foreground = Brushes.Navy
                    lblX.Foreground = Brushes.Navy
                Else
                    lblItem.Foreground = Brushes.Red
                    lblCodigo.Foreground = Brushes.Red
                    lblDescricao.Foreground = Brushes.Red
                    lblQuantidade.Foreground = Brushes.Red
                    lblValorUnitario.Foreground = Brushes.Red
                    lblValorTotal.Foreground = Brushes.Red
                    lblX.Foreground = Brushes.Red
                    lblCancelado.Foreground = Brushes.Red
                    lblCancelado.Content = "CANC"
                End If

            Else
                'Zera o Item
                lblItem.Content = ""
                lblCodigo.Content = ""
                lblDescricao.Content = ""
                lblQuantidade.Content = ""
                lblValorUnitario.Content = ""
                lblValorTotal.Content = ""
                lblX.Content = ""
                lblCancelado.Content = ""

            End If

        Catch ex As Exception
            ' Wraps the failure with a message. Callers such as the Loaded handler display it.
            Throw New Exception("Erro ao carregar item.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Redraws after Item changes. Unlike the Loaded path, exceptions propagate to the caller.
    ''' </summary>
    Public Sub sbRefresh()
        Try

            sbCarregarTela()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' True sets LightBlue and False sets Transparent. The request is ignored while blnDown is set,
    ''' so a pending touch keeps its current background.
    ''' </summary>
    Private Sub sbSelecionar(ByVal p_blnSelecionar As Boolean)
        Try
            'Verifica se não está em loading touch
            If Not blnDown Then
                If p_blnSelecionar Then
                    Me.Background = Brushes.LightBlue
                Else
                    Me.Background = Brushes.Transparent
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar.", ex)
        End Try
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Setting this neither redraws nor changes blnVazio. Call sbRefresh afterwards.
    ''' </summary>
    Public Property Item() As basNFCEITEM
        Get
            Return objItem
        End Get
        Set(ByVal value As basNFCEITEM)
            objItem = value
        End Set
    End Property

#End Region

End Class
