' A WPF user control that shows one document item as a row of labels (item number, code,
' description, quantity with unit, unit value, total value) and turns red with a "CANC" marker
' when the item's status is "2". Built without an item, it blanks every label. Focus, mouse and
' touch events highlight the row in light blue. A double click, or a touch that lifts without
' moving more than 10 units, raises evCancelar. TouchDown, PreviewTouchMove and PreviewTouchUp
' share blnDown and objPosition to tell a tap from a drag.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class uscTarjaItem

    ''' <summary>
    ''' The item being displayed; Nothing when built by the parameterless constructor, and read only
    ''' while blnVazio is False.
    ''' </summary>
    Private objItemDoc As sa_log_Documento.basItemDocumento
    Private intTimeSpan As Long
    Private intteste As Integer
    ''' <summary>
    ''' True from TouchDown until the touch moves past the threshold or lifts; while True,
    ''' sbSelecionar leaves the background unchanged.
    ''' </summary>
    Private blnDown As Boolean
    ''' <summary>
    ''' Touch point at TouchDown, relative to the parent window; it is the reference for the
    ''' movement threshold and is cleared when the tap ends.
    ''' </summary>
    Private objPosition As TouchPoint
    ''' <summary>
    ''' Fixed by the constructor; the Item setter does not change it.
    ''' </summary>
    Private blnVazio As Boolean
    ''' <summary>
    ''' Found when the control loads; touch positions are measured against it.
    ''' </summary>
    Private WithEvents objParentWindow As Window

#Region " Eventos "
    ''' <summary>
    ''' Raised with this control as sender, so a handler can read its Item.
    ''' </summary>
    Public Event evCancelar(sender As Object)
#End Region

#Region " Construtores "
    Public Sub New(p_objItem As sa_log_Documento.basItemDocumento)
        Try
            InitializeComponent()
            objItemDoc = p_objItem
            intTimeSpan = 0
            intteste = 0
            blnDown = False
            blnVazio = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New()
        Try
            InitializeComponent()
            objItemDoc = Nothing
            intTimeSpan = 0
            intteste = 0
            blnDown = False
            blnVazio = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " Controles "
    ''' <summary>
    ''' Errors are shown to the user here instead of propagating out of the WPF event.
    ''' </summary>
    Private Sub uscTarjaProduto_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_GotFocus(sender As Object, e As Windows.RoutedEventArgs) Handles Me.GotFocus
        'Seleciona o usercontrol
        Try
            sbSelecionar(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_LostFocus(sender As Object, e As Windows.RoutedEventArgs) Handles Me.LostFocus
        'Desseleciona o usercontrol
        Try
            sbSelecionar(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseEnter(sender As Object, e As MouseEventArgs) Handles Me.MouseEnter
        'Seleciona o usercontrol
        Try
            ' Mouse and touch only highlight when the control lacks focus, so leaving does not
            ' clear a highlight that focus holds.
            If Not Me.IsFocused Then
                sbSelecionar(True)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseLeave(sender As Object, e As MouseEventArgs) Handles Me.MouseLeave
        'Desseleciona o usercontrol
        Try
            If Not Me.IsFocused Then
                sbSelecionar(False)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchDown(sender As Object, e As TouchEventArgs) Handles Me.TouchDown
        Try
            blnDown = True
            objPosition = e.GetTouchPoint(objParentWindow)
            ' blnDown is already True at this point, so this call leaves the background unchanged.
            If Not Me.IsFocused Then sbSelecionar(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_PreviewTouchMove(sender As Object, e As TouchEventArgs) Handles Me.PreviewTouchMove
        Try
            If Not objPosition Is Nothing Then
                ' Example: down at (100,50), move to (108,62); the Y difference of 12 exceeds 10,
                ' so the gesture stops counting as a tap. Moves of 10 or less on both axes keep
                ' it.
                If Math.Abs(objPosition.Position.X - e.GetTouchPoint(objParentWindow).Position.X) > 10 Or _
                    Math.Abs(objPosition.Position.Y - e.GetTouchPoint(objParentWindow).Position.Y) > 10 Then


                    blnDown = False
                    objPosition = Nothing
                End If
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchUp(sender As Object, e As TouchEventArgs) Handles Me.PreviewTouchUp
        'Chama form para cancelar produto
        Try
            ' Fires only for a touch that began on this control and never passed the threshold;
            ' the reset means the next tap needs a new TouchDown.
            If blnDown Then
                RaiseEvent evCancelar(Me)
                blnDown = False
                objPosition = Nothing
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDoubleClick
        Try
            ' Unlike touch, a double click raises the event without any movement check.
            RaiseEvent evCancelar(Me)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchEnter(sender As Object, e As TouchEventArgs) Handles Me.TouchEnter
        Try
            If Not Me.IsFocused Then
                sbSelecionar(True)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTarjaProduto_TouchLeave(sender As Object, e As TouchEventArgs) Handles Me.TouchLeave
        Try
            If Not Me.IsFocused Then
                sbSelecionar(False)
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#End Region

#Region " Funções Private "
    Private Sub sbCarregarTela()
        'Carrega item no formulário
        Try
            ' Looked up on every load or refresh, because the control has no window until it is
            ' placed in one.
            objParentWindow = Window.GetWindow(Me)
            If Not blnVazio Then
                ' Pads the item number to three digits, e.g. 7 becomes "007"; numbers already
                ' three or more digits long stay as they are.
                lblItem.Content = objItemDoc.Item.ToString.PadLeft(3, "0"c).Trim
                lblCodigo.Content = objItemDoc.Codmat2.Trim

                ' A description longer than 24 characters is cut to 24 plus ".", e.g. a
                ' 30-character text shows as 25 characters.
                If objItemDoc.Dscmat.Trim.Length > 24 Then
                    lblDescricao.Content = objItemDoc.Dscmat.Trim.Substring(0, 24) & "."
                Else
                    lblDescricao.Content = objItemDoc.Dscmat.Trim
                End If

                ' Quantity decimals come from configuration; both money values always use 2.
                lblQuantidade.Content = Globais.fnFormataValor(objItemDoc.Qtdmat, CInt(Configuracao.Config.IN_CasasDecimaisQtdProduto)) & " " & objItemDoc.Undmat.Trim.ToUpper
                lblValorUnitario.Content = Globais.fnFormataValor(objItemDoc.Valunit, 2)
                lblValorTotal.Content = Globais.fnFormataValor(objItemDoc.Valtotal, 2)
                lblX.Content = "X"
                lblCancelado.Content = ""

                ' Status "2" paints every label red and shows "CANC"; any other status paints them
                ' navy and keeps "CANC" empty.
                If objItemDoc.Status <> "2" Then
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
                ' Empty row: all labels are cleared, so the control keeps its size but shows
                ' nothing.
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
            ' Wraps the failure; the Loaded handler shows it to the user, while sbRefresh passes
            ' it to its caller.
            Throw New Exception("Erro ao carregar item.", ex)
        End Try
    End Sub

    Private Sub sbSelecionar(p_blnSelecionar As Boolean)
        'Seleciona/desseleciona usercontrol
        Try
            'Verifica se event touch deve alterar cor
            If Not blnDown Then
                If p_blnSelecionar Then
                    ' Light blue marks selection; Transparent lets the parent's background show
                    ' through.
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

#Region " Funções públicas "
    ''' <summary>
    ''' Setting a new item does not redraw the labels; call sbRefresh afterwards.
    ''' </summary>
    Public Property Item As sa_log_Documento.basItemDocumento
        Set(value As sa_log_Documento.basItemDocumento)
            objItemDoc = value
        End Set
        Get
            Return objItemDoc
        End Get
    End Property

    ''' <summary>
    ''' Redraws the labels from the current Item, for example after it was replaced or its values
    ''' changed.
    ''' </summary>
    Public Sub sbRefresh()
        Try
            sbCarregarTela()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region
End Class
