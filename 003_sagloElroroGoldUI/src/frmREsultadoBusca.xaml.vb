' A WPF control that shows one menu entry as a search result and raises evAtivado with that entry
' when the user picks it by click, touch or Enter. The constructor builds the label from the
' entry's name and trimmed root, and the tooltip from its path, or its name when the path is
' blank. Focus and mouse hover both go through sbSelecionar to paint the label highlight. While
' Ultimo is true, Down arrow presses are swallowed so focus does not leave the control.
Option Compare Text

Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Threading

Public Class frmREsultadoBusca

    ''' <summary>
    ''' Each evAtivado passes this field, so replacing it through Menu changes what later
    ''' activations send, but the label and tooltip keep the text built in the constructor.
    ''' </summary>
    Private objMenu As sa_glo_MenuElroro.clsMenu
    Private blnUltimo As Boolean
    Public Event evAtivado(ByRef p_objMenu As sa_glo_MenuElroro.clsMenu)

    'Inicializa o objeto
    Public Sub New(ByVal p_objMenu As sa_glo_MenuElroro.clsMenu)
        Try
            InitializeComponent()
            Dim strDipositivo As String

            objMenu = p_objMenu
            strDipositivo = objMenu.fnExibeRaiz()
            ' Example: Nome "Vendas" with root " C1 " gives "Vendas (C1)", while a root of only
            ' spaces gives just "Vendas".
            If strDipositivo.Trim <> "" Then
                lblNomePesquisa.Content = objMenu.Nome + " (" + strDipositivo.Trim() + ")"
            Else
                lblNomePesquisa.Content = objMenu.Nome
            End If

            ' ToolTip is typed Object, so the Text assignments below bind late and reach
            ' TextBlock.Text at run time.
            Me.ToolTip = New TextBlock
            If objMenu.fnExibeCaminho.Trim <> "" Then
                Me.ToolTip.Text = objMenu.fnExibeCaminho
            Else
                Me.ToolTip.Text = objMenu.Nome
            End If
            ' New items start as not-last, so Down arrow is not blocked until Ultimo is set true.
            blnUltimo = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Ativa a opção ao clicar
    Private Sub txtNomePesquisa_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles lblNomePesquisa.MouseDown
        Try
            ' Marking the press handled stops it bubbling up to the control's own MouseDown
            ' handler, which would otherwise raise evAtivado a second time.
            e.Handled = True
            sbAtivar()
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub lblNomePesquisa_TouchDown(sender As Object, e As TouchEventArgs) Handles lblNomePesquisa.TouchDown
        Try
            e.Handled = True
            sbAtivar()
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    'Ativa a opção ao teclar Enter
    Private Sub frmResultadoBusca_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Key = Key.Enter Then
                sbAtivar()
            End If
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    'Colore o fundo se recebe foco
    Private Sub frmResultadoBusca_GotFocus(sender As Object, e As RoutedEventArgs) Handles Me.GotFocus
        Try
            sbSelecionar(True)
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    'Tira a cor de fundo se perde o foco
    Private Sub frmResultadoBusca_LostFocus(sender As Object, e As RoutedEventArgs) Handles Me.LostFocus
        Try
            sbSelecionar(False)
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    'Colore o fundo se o mouse está em cima
    Private Sub frmResultadoBusca_MouseEnter(sender As Object, e As MouseEventArgs) Handles Me.MouseEnter
        Try
            ' While the control has keyboard focus the highlight is already shown, and hover must
            ' neither add it again nor clear it on leave.
            If Not Me.IsFocused Then
                sbSelecionar(True)
            End If
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    'Tira a cor de fundo se o mouse está sai
    Private Sub frmResultadoBusca_MouseLeave(sender As Object, e As MouseEventArgs) Handles Me.MouseLeave
        Try
            If Not Me.IsFocused Then
                sbSelecionar(False)
            End If
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub frmREsultadoBusca_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown
        Try
            ' A mouse event promoted from touch or stylus carries a StylusDevice, so only real
            ' mouse presses activate here, and touch on the label is left to its TouchDown
            ' handler.
            If e.StylusDevice Is Nothing Then
                RaiseEvent evAtivado(objMenu)
                e.Handled = True
            End If
        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    'Evita a navegação do foco de dentro do controle
    Private Sub frmResultadoBusca_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        Try
            ' Consumed in the preview phase, before the focus navigation acts on the key.
            If blnUltimo AndAlso e.Key = Key.Down Then
                e.Handled = True
            End If
        Catch ex As Exception
            'Não exibe msg de erro para o usuário em eventos de Down e Up
        End Try
    End Sub

    'Ativa o objeto atual
    Private Sub sbAtivar()
        Try
            RaiseEvent evAtivado(objMenu)
        Catch ex As Exception
            ' Wrapped so the message shown by the calling handler says the failure happened during
            ' activation.
            Throw New Exception("Erro ao ativar.", ex)
        End Try
    End Sub

    'Pinta o fundo dependendo se está com o foco ou não
    Private Sub sbSelecionar(p_blnSelecionada As Boolean)
        Try
            If p_blnSelecionada Then
                ' A fixed blue highlight; deselecting copies the control's own background so the
                ' label blends back in.
                lblNomePesquisa.Background = New BrushConverter().ConvertFromString("#FF1D88EA")
            Else
                lblNomePesquisa.Background = Me.Background
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar.", ex)
        End Try
    End Sub


    'Retorna o menu
    Public Property Menu() As sa_glo_MenuElroro.clsMenu
        Get
            Return objMenu
        End Get
        Set(ByVal value As sa_glo_MenuElroro.clsMenu)
            objMenu = value
        End Set
    End Property


    'Retorna o blnUltimo
    Public Property Ultimo() As Boolean
        Get
            Return blnUltimo
        End Get
        Set(ByVal value As Boolean)
            blnUltimo = value
        End Set
    End Property
End Class
