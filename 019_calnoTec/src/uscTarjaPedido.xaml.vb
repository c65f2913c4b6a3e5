' Shows one order document in a WPF tile (order number, customer name, a cancelled marker, issue
' date and total), or blank labels when built without a document. Loading and sbRefresh fill the
' labels through sbCarregarTela. Hover, focus and touch handlers tint the background through
' sbSelecionar. A touch tap is tracked across TouchDown, PreviewTouchMove and PreviewTouchUp
' before evSelecionar is raised, while mouse down raises it at once and a double-click raises
' evCapturar. Event handlers show errors to the user, while the helper methods wrap or rethrow
' them.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows
Imports System.Windows.Media
Imports sa_log_Documento
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports Calculo
Imports Configuracao


Public Class uscTarjaPedido

#Region "Classes"
    Private objDocumento As basDocumento
#End Region

#Region "Variáveis"

    Private intTimeSpan As Long
    Private intteste As Integer
    ''' <summary>
    ''' True from a touch press until the tap completes or the finger drifts; while it is set,
    ''' sbSelecionar leaves the background unchanged.
    ''' </summary>
    Private blnDown As Boolean
    ''' <summary>
    ''' Touch point at press time, relative to the parent window; it is compared against later move
    ''' positions.
    ''' </summary>
    Private objPosition As TouchPoint
    ''' <summary>
    ''' Fixed at construction from whether a document was supplied; it decides between filled and
    ''' blank labels.
    ''' </summary>
    Private blnVazio As Boolean
    Private WithEvents objParentWindow As Window
#End Region

#Region "Construtor"

    Public Sub New(ByVal p_objDoc As basDocumento)

        Try
            ' Esta chamada é requerida pelo designer.
            InitializeComponent()

            ' Adicione qualquer inicialização depois da chamada InitializeComponent().
            objDocumento = p_objDoc
            intTimeSpan = 0
            intteste = 0
            blnDown = False
            ' A Nothing document makes the tile render empty, the same as the parameterless
            ' constructor.
            blnVazio = (p_objDoc Is Nothing)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New()

        Try
            ' Esta chamada é requerida pelo designer.
            InitializeComponent()

            ' Adicione qualquer inicialização depois da chamada InitializeComponent().
            objDocumento = Nothing
            intTimeSpan = 0
            intteste = 0
            blnDown = False
            blnVazio = True
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Eventos do Formulário"

    Public Event evSelecionar(ByVal sender As Object)
    Public Event evCapturar(ByVal sender As Object)

    Private Sub uscTarjaProduto_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try

            Call sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_GotFocus(sender As Object, e As RoutedEventArgs) Handles Me.GotFocus
        Try
            ' While the tile has focus the total is hidden; LostFocus shows it again.
            lblValorTotal.Visibility = Visibility.Hidden
            Call sbSelecionar(True)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_LostFocus(sender As Object, e As RoutedEventArgs) Handles Me.LostFocus
        Try

            lblValorTotal.Visibility = Visibility.Visible
            Call sbSelecionar(False)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseEnter(sender As Object, e As MouseEventArgs) Handles Me.MouseEnter
        Try

            ' When focused, the highlight is already driven by focus, so hover neither sets nor
            ' clears it.
            If Not Me.IsFocused Then
                Call sbSelecionar(True)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseLeave(sender As Object, e As MouseEventArgs) Handles Me.MouseLeave
        Try

            If Not Me.IsFocused Then
                Call sbSelecionar(False)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchDown(sender As Object, e As TouchEventArgs) Handles Me.TouchDown
        Try

            blnDown = True
            ' Uses objParentWindow from sbCarregarTela, so positions share the coordinate space of
            ' PreviewTouchMove.
            objPosition = e.GetTouchPoint(objParentWindow)


            If Not Me.IsFocused Then
                Call sbSelecionar(True)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    Private Sub uscTarjaProduto_PreviewTouchMove(sender As Object, e As TouchEventArgs) Handles Me.PreviewTouchMove
        Try
            If Not objPosition Is Nothing Then
                ' Either axis moving more than 10 units cancels the tap. For example, a press at
                ' (100,50) that moves to (108,62) gives a Y difference of 12, so blnDown is
                ' cleared and TouchUp raises nothing.
                If ((Math.Abs(objPosition.Position.X - e.GetTouchPoint(objParentWindow).Position.X) > 10) Or (Math.Abs(objPosition.Position.Y - e.GetTouchPoint(objParentWindow).Position.Y) > 10)) Then
                    blnDown = False
                    objPosition = Nothing
                End If
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Because this handles the preview event, it runs before child elements see the release. It
    ''' raises selection only if the press was not cancelled by movement.
    ''' </summary>
    Private Sub uscTarjaProduto_TouchUp(sender As Object, e As TouchEventArgs) Handles Me.PreviewTouchUp
        Try

            If blnDown Then

                RaiseEvent evSelecionar(Me)


                blnDown = False
                objPosition = Nothing
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown
        Try

            ' Raised with no movement check. A double-click also passes through here first, so
            ' evSelecionar precedes evCapturar.
            RaiseEvent evSelecionar(Me)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDoubleClick
        Try

            RaiseEvent evCapturar(Me)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchEnter(sender As Object, e As TouchEventArgs) Handles Me.TouchEnter
        Try

            If Not Me.IsFocused Then
                Call sbSelecionar(True)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchLeave(sender As Object, e As TouchEventArgs) Handles Me.TouchLeave
        Try

            If Not Me.IsFocused Then
                Call sbSelecionar(False)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Métodos Privados"

    Private Sub sbCarregarTela()

        Try

            ' Resolved at load time because the control has no window before it is placed in the
            ' visual tree.
            objParentWindow = Window.GetWindow(Me)

            If Not blnVazio Then

                lblNumPedido.Content = Me.objDocumento.Numped
                lblNomeCliente.Content = Me.objDocumento.Nomefc.Trim
                ' Status "2" is the only value that shows the cancelled text; every other status
                ' leaves the label empty.
                lblCancelado.Content = If(Me.objDocumento.Status = "2", "CANCELADO", "")
                lblDataEmissao.Content = fnFormatarData(objDocumento.Dtemdoc)
                lblValorTotal.Content = fnFormataValorMonetario(objDocumento.Valtotnota, False, False)
            Else
                lblNumPedido.Content = ""
                lblNomeCliente.Content = ""
                lblCancelado.Content = ""
                lblDataEmissao.Content = ""
                lblValorTotal.Content = ""
            End If
        Catch ex As Exception
            ' Wraps the failure with context; the Loaded handler then shows it to the user.
            Throw New System.Exception("Erro ao carregar item.", ex)
        End Try
    End Sub


#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Reloads the labels from the current document, and unlike the event handlers it passes errors
    ''' on to the caller.
    ''' </summary>
    Public Sub sbRefresh()
        Try

            Call sbCarregarTela()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Private Sub sbSelecionar(ByVal p_blnSelecionar As Boolean)

        Try
            ' Skipped during a pending touch press, so TouchDown's own highlight call has no
            ' visible effect.
            If Not blnDown Then
                If p_blnSelecionar Then
                    Me.Background = Brushes.LightBlue
                Else
                    Me.Background = Brushes.Transparent
                End If
            End If
        Catch ex As Exception
            Throw New System.Exception("Erro ao selecionar.", ex)
        End Try

    End Sub

#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Assigning a document stores only the reference; the labels change on the next sbCarregarTela
    ''' run, such as through sbRefresh.
    ''' </summary>
    Public Property Documento As basDocumento
        Get
            Return objDocumento
        End Get
        Set(value As basDocumento)
            objDocumento = value
        End Set
    End Property

#End Region
End Class
