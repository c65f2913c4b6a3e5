' Hosts the main launcher window. On load it checks the database connection, update state and
' version, logs the user in, fills the company combo with the companies that user may access,
' builds the menu tree and checks the licence, and it closes the window at the first failed step.
' Menu tiles raise evChamada into sbChamadaMenu, which routes through sbAbreMenu to move around
' the tree, open screens through the business object, or run fixed commands such as Home, Voltar,
' Sair and logoff. objMenu holds the whole tree and objMenuAmostra holds the level being shown;
' search and the most-used list both read objMenu, so the tree must be built before either runs.
' Usage counts live in objUsuarioAtual.MenusMaisUtilizados and are saved on exit, on logoff and
' after filtering. Option Compare Text makes every = and <> string comparison in this class
' case-insensitive.
Option Compare Text

Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Interop
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Configuracao

Class MainWindow

#Region " Variáveis "

    'Objeto de negocio
    Private objNegocio As sa_glo_ElroroGold.negElroroGold
    ''' <summary>
    ''' Full menu tree returned by fnMontaMenu. Search, the most-used list and the mini menu all
    ''' read it, and logoff sets it to Nothing until sbCarregaTela builds it again.
    ''' </summary>
    Private objMenu As sa_glo_MenuElroro.clsMenu
    ''' <summary>
    ''' Each Tick runs the licence check in tmrTimer_Tick. A DispatcherTimer raises Tick on the UI
    ''' thread, so the handler may touch controls directly.
    ''' </summary>
    Private WithEvents tmrTimer As System.Windows.Threading.DispatcherTimer
    ''' <summary>
    ''' Menu level currently laid out in wrpMenu. sbVoltar climbs from it through MenuPai, and
    ''' sbExibeCaminho prints its path.
    ''' </summary>
    Private objMenuAmostra As sa_glo_MenuElroro.clsMenu
    ''' <summary>
    ''' User loaded at startup. Its MenusMaisUtilizados node is the root of the most-used list, and
    ''' each child carries a QtdUsos count.
    ''' </summary>
    Private objUsuarioAtual As sa_seg_Seguranca.basUsuario

    'Controle de menu direcionado
    Private blnOculpado As Boolean

    ''' <summary>
    ''' Special hWndInsertAfter values for SetWindowPos. The calls in this window pass the literal
    ''' 1, which equals HWND_BOTTOM and places the window at the bottom of the z-order.
    ''' </summary>
    Private ReadOnly HWND_BOTTOM As New IntPtr(1)
    Private ReadOnly HWND_NOTOPMOST As New IntPtr(-2)
    Private ReadOnly HWND_TOP As New IntPtr(0)
    Private ReadOnly HWND_TOPMOST As New IntPtr(-1)

    ''' <summary>
    ''' Supplies the native handle of this window to SetWindowPos. Handle is read only from Loaded
    ''' onward, when the window's handle already exists.
    ''' </summary>
    Private objWinInteropHelper As New WindowInteropHelper(Me)

    ''' <summary>
    ''' Win32 SetWindowPos, which moves, resizes and restacks a window. Here it is always given the
    ''' window's own Left, Top, Width and Height together with SWP_SHOWWINDOW.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)> Private Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As SetWindowPosFlags) As Boolean
    End Function

    ''' <summary>
    ''' Win32 SWP_ flag values. Some names share a value: SWP_DRAWFRAME and SWP_FRAMECHANGED are
    ''' both &amp;H20, and SWP_NOREPOSITION and SWP_NOOWNERZORDER are both &amp;H200. Only
    ''' SWP_SHOWWINDOW is passed in this window.
    ''' </summary>
    Private Enum SetWindowPosFlags As Integer
        WP_NOSIZE = &H1
        SWP_NOMOVE = &H2
        SWP_NOZORDER = &H4
        SWP_NOREDRAW = &H8
        SWP_NOACTIVATE = &H10
        SWP_FRAMECHANGED = &H20
        SWP_SHOWWINDOW = &H40
        SWP_HIDEWINDOW = &H80
        SWP_NOCOPYBITS = &H100
        SWP_NOOWNERZORDER = &H200
        SWP_NOSENDCHANGING = &H400
        SWP_DRAWFRAME = &H20
        SWP_NOREPOSITION = &H200
        SWP_DEFERERASE = &H2000
        SWP_ASYNCWINDOWPOS = &H4000
    End Enum

#End Region

#Region " Métodos internos "

    ''' <summary>
    ''' Builds the XAML tree first so the named panels exist, then creates the business object that
    ''' every later step uses. Both side panels start at Width 0, which the rest of the window reads
    ''' as closed.
    ''' </summary>
    Sub New()

        Try
            'Inicialização dos componentes
            InitializeComponent()

            ' Configurações iniciais
            objNegocio = New sa_glo_ElroroGold.negElroroGold

            pnlPesquisa.Width = 0
            pnlMaisUtilizados.Width = 0

            ' No menu action is running yet, so sbChamadaMenu will accept clicks.
            blnOculpado = False

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Redraws the top level of the menu after startup has run. If objMenu is still Nothing at that
    ''' point, the resulting error is shown through sbMsgErro.
    ''' </summary>
    Private Sub frmElroroGoldX_ContentRendered(sender As Object, e As System.EventArgs) Handles frmElroroGoldX.ContentRendered

        Try
            sbCarregaMenusIniciais()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Window-level shortcuts. Escape closes the innermost open layer (search, then most-used, then
    ''' one menu level) and finally offers to exit. Backspace steps back. Letters, digits, Space and
    ''' Oem1 open the search panel.
    ''' </summary>
    Private Sub frmElroroGoldX_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles frmElroroGoldX.KeyDown
        Try

            ' SystemKey is None unless Alt is involved, so Alt+Escape does not reach this branch.
            If e.Key = Input.Key.Escape And e.SystemKey = Input.Key.None Then

                If pnlPesquisa.Width <> 0 Then

                    sbFecharTelaBusca()

                ElseIf pnlMaisUtilizados.Width <> 0 Then

                    sbFecharTelaMaisUtilizados()

                ElseIf objMenuAmostra IsNot Nothing Then

                    ' At the root there is no parent, so Escape becomes the confirmed exit instead
                    ' of a step back.
                    If objMenuAmostra.MenuPai IsNot Nothing Then

                        sbVoltar()

                    Else

                        sbSair(False)

                    End If

                Else

                    sbSair(False)

                End If

            ElseIf e.Key = Input.Key.Back And e.SystemKey = Input.Key.None Then

                ' The two panels are never open together, so when the most-used panel is closed
                ' here the search panel is also closed, and the check below then goes up one level
                ' as well.
                If pnlMaisUtilizados.Width <> 0 Then

                    sbFecharTelaMaisUtilizados()

                End If

                If pnlPesquisa.Width = 0 Then

                    sbVoltar()

                Else

                    ' With the search panel open, Backspace only returns focus to the text box; it
                    ' does not navigate.
                    If txtPesquisa.IsFocused = False Then

                        txtPesquisa.Focus()

                    End If

                End If

            ElseIf ((e.Key >= 44 And e.Key <= 69) Or (e.Key >= 74 And e.Key <= 83) Or (e.Key >= 34 And e.Key <= 43) Or e.Key = Input.Key.Space Or e.Key = Input.Key.Oem1) Then

                ' In WPF's Key enum, 44–69 are A–Z, 74–83 are NumPad0–NumPad9 and 34–43 are D0–D9.
                ' Any letter or digit, Space or Oem1 therefore opens search, and sbAbreTelaBusca
                ' only refocuses the box if search is already open.
                sbAbreTelaBusca()

            End If

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole startup sequence. Any exception is shown and then forces the window closed
    ''' without asking, and a failure during that close is shown too.
    ''' </summary>
    Private Sub frmElroroGoldX_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles frmElroroGoldX.Loaded

        Try

            sbCarregaTela()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

            Try
                sbSair(True)

            Catch exx As Exception
                Mensagem.MostraMsg.sbMsgErro(exx, Config.Usuario)
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Rechecks the licence on each tick and closes the window without confirmation once it stops
    ''' being valid.
    ''' </summary>
    Private Sub tmrTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTimer.Tick

        Try
            sbChecagemLicencaTempo()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    ''' <summary>
    ''' Also fires when sbCarregaTela clears or sets cmbEmpresa. sbAlteraEmpresa ignores the cleared
    ''' state, where SelectedIndex is -1.
    ''' </summary>
    Private Sub cmbEmpresas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEmpresa.SelectionChanged

        Try

            sbAlteraEmpresa()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    ''' <summary>
    ''' DragMove throws InvalidOperationException unless the left button is down, so presses with
    ''' other buttons end in the empty catch.
    ''' </summary>
    Private Sub rectMovimento_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles rectMovimento.MouseDown

        Try

            Me.DragMove()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Single entry point for every tile, mini-menu entry and search or most-used result. While
    ''' blnOculpado is True a menu action is in progress, and further calls are dropped, not queued.
    ''' </summary>
    Private Sub sbChamadaMenu(ByRef p_strMenu As sa_glo_MenuElroro.clsMenu)
        Try

            If blnOculpado = False Then

                sbAbreMenu(p_strMenu)

            End If

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' Down or Enter moves focus out of the search box to the next element in tab order. Handled
    ''' stops the box from processing the key and stops the key bubbling to the window's KeyDown.
    ''' </summary>
    Private Sub txtPesquisa_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txtPesquisa.PreviewKeyDown
        Try

            If e.Key = Input.Key.Down Or e.Key = Input.Key.Enter Then

                sbSelecionaProximo()

                e.Handled = True

            End If

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' Searches on every edit; sbBuscar ignores text shorter than three characters.
    ''' </summary>
    Private Sub txtPesquisa_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles txtPesquisa.TextChanged
        Try

            sbBuscar()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' A click that reaches the window closes whichever side panel is open. Both checks run, so
    ''' both panels would close if both were open.
    ''' </summary>
    Private Sub frmElroroGoldX_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles frmElroroGoldX.MouseDown

        Try

            If pnlPesquisa.Width <> 0 Then

                sbFecharTelaBusca()

            End If

            If pnlMaisUtilizados.Width <> 0 Then

                sbFecharTelaMaisUtilizados()

            End If

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub imgLimparMaisUtilizados_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles imgLimparMaisUtilizados.MouseDown

        Try

            sbLimparRecentes()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

    Private Sub imgMinimizar_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles imgMinimizar.MouseDown

        Try

            sbMinimizar()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    ''' <summary>
    ''' Handled stops WPF from promoting this touch to a mouse event, so MouseDown does not run
    ''' sbLimparRecentes and ask the question a second time.
    ''' </summary>
    Private Sub imgLimparMaisUtilizados_TouchDown(sender As Object, e As System.Windows.Input.TouchEventArgs) Handles imgLimparMaisUtilizados.TouchDown

        Try

            e.Handled = True
            sbLimparRecentes()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    ''' <summary>
    ''' Without Handled, the touch may also raise MouseDown; minimizing a second time has no further
    ''' effect.
    ''' </summary>
    Private Sub imgMinimizar_TouchDown(sender As Object, e As System.Windows.Input.TouchEventArgs) Handles imgMinimizar.TouchDown
        Try

            sbMinimizar()

        Catch ex As Exception
            Mensagem.MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub

#End Region

#Region " Métodos privados "

    ''' <summary>
    ''' Startup chain. Each step runs only while blnContinua is True; a failed step sets it to False
    ''' and closes the window with sbSair(True), so the later steps are skipped. The Config lock
    ''' reset and the GOLD system tag run regardless of blnContinua. Errors are wrapped and rethrown
    ''' to the Loaded handler.
    ''' </summary>
    Private Sub sbCarregaTela()
        'Tela inicial do sistema

        Try
            'Variáveis
            Dim blnContinua As Boolean = True
            Dim strLogin As String = ""
            Dim strVersao As String = ""
            Dim strLicenca As String = ""

            'Checa conexão com o banco de dados
            If blnContinua Then

                ' A failed connection ends startup before any other step touches the database.
                If Not objNegocio.fnVerificaConexao() Then
                    blnContinua = False
                    sbSair(True)

                End If

            End If

            'Pega a versao atual do Sistema
            If blnContinua Then

                'Verifica se o banco está atualizado
                If objNegocio.fnVerificaAtualizacaoDoSistema() Then
                    blnContinua = False
                    sbSair(True)

                End If

            End If

            If blnContinua Then
                ' The wait message brackets the version check. The Catch and the Finally both call
                ' sbFinalizaMsgAguarde again, so the message is closed even when fnVerificaVersao
                ' throws.
                Mensagem.MostraMsg.sbIniciaMsgAguarde(-1, -1, "Verificando Atualizações.")
                ' fnVerificaForce supplies the argument for fnVerificaVersao. A blank version
                ' string ends startup.
                strVersao = objNegocio.fnVerificaVersao(objNegocio.fnVerificaForce())
                Mensagem.MostraMsg.sbFinalizaMsgAguarde()

                If strVersao.Trim = "" Then
                    blnContinua = False
                    sbSair(True)

                End If
            End If

            'Configura o lock
            Config.sbForcarDesativarLock()
            ' Clears the config for code 1, then also for the configured company if its code is
            ' not 0; with IN_CodEmpresa at 0, only code 1 is cleared.
            Config.sbLimparConfig(1, "")

            If Config.IN_CodEmpresa <> 0 Then
                Config.sbLimparConfig(Config.IN_CodEmpresa, "")

            End If

            ' Runs even when an earlier step has already ended startup.
            Config.IN_Sistema = "GOLD"

            If blnContinua Then
                ' Restacks and shows the window before the login call; hWndInsertAfter 1 is
                ' HWND_BOTTOM.
                SetWindowPos(objWinInteropHelper.Handle, 1, Me.Left, Me.Top, Me.Width, Me.Height, SetWindowPosFlags.SWP_SHOWWINDOW)
                ' A blank login ends startup. Otherwise the business object is configured for the
                ' current company and this login.
                strLogin = sa_seg_Seguranca.negSeguranca.fnLogin("", "")
                If strLogin.Trim <> "" Then
                    objNegocio.sbConfiguraEmpresaUsuario(Config.Empresa, strLogin)
                Else
                    blnContinua = False
                    sbSair(True)
                End If


            End If

            If blnContinua Then
                'Monta combobox de empresas

                cmbEmpresa.Items.Clear()

                'Pega as empresas que esão no campo EMPRESAS
                'Monta combobox de empresas

                If objNegocio.Empresas.Count = 0 Then

                    ' With no companies, the user may register one now. Answering No closes the
                    ' window, and if there is still no company after registering, the next block
                    ' closes it instead.
                    If Mensagem.MostraMsg.sbMsgSimNao("Nenhuma empresa cadastrada, deseja cadastrar agora?", sa_glo_ElroroGold.negElroroGold.NomeAplicacao, Mensagem.ImagemMsg.Configuracao, 0) = MsgBoxResult.Yes Then

                        SetWindowPos(objWinInteropHelper.Handle, 1, Me.Left, Me.Top, Me.Width, Me.Height, SetWindowPosFlags.SWP_SHOWWINDOW)

                        'Chama cadastro de empresas
                        objNegocio.sbChamaCadastroEmpresa()

                        objNegocio.sbConfiguraEmpresaUsuario(Config.Empresa, strLogin)

                    Else
                        blnContinua = False
                        sbSair(True)

                    End If

                End If

            End If

            If blnContinua Then

                If objNegocio.Empresas.Count <> 0 Then

                    For intCont As Integer = 0 To objNegocio.Empresas.Count - 1
                        ' Each item reads "code - name", the format that sbAlteraEmpresa parses
                        ' back; for example, code 12 becomes "12 - " followed by Razsocial.
                        cmbEmpresa.Items.Add(objNegocio.Empresas.Item(intCont).Empresa & " - " & objNegocio.Empresas.Item(intCont).Razsocial)
                    Next

                    'Procura o item certo
                    cmbEmpresa.SelectedIndex = objNegocio.Empresas.FindIndex(Function(emp As sa_cad_Empresa.basEmpresa) (emp.Empresa = Config.IN_CodEmpresa))

                    'Caso não encontre seleciona o primeiro da lista
                    If cmbEmpresa.SelectedIndex = -1 Then
                        ' FindIndex returns -1 when the configured code is not in the list, so the
                        ' first company is taken instead. Each change to SelectedIndex also runs
                        ' sbAlteraEmpresa through SelectionChanged.
                        cmbEmpresa.SelectedIndex = 0
                    End If

                Else
                    blnContinua = False
                    sbSair(True)
                End If
            End If

            If blnContinua Then
                'Monta o menu
                Dim objNegMenu As New sa_glo_MenuElroro.negMenuElroro(Config.Empresa, Config.Usuario)
                ' Builds the full tree for the user. It must exist before sbFiltraRecentes and
                ' sbCarregaRecentes below, which look entries up in objMenu.
                objMenu = objNegMenu.fnMontaMenu(Config.Usuario)

            End If

            If blnContinua Then
                Dim objNegUsuario As New sa_seg_Seguranca.negUsuario(Config.Empresa, Config.Usuario)
                objUsuarioAtual = objNegUsuario.fnConsultaUnico(1, Config.Usuario)

                Dim blnContinuaEmpresa As Boolean = True

                Dim intContEmpresa As Integer = 0

                ' Comma-separated codes of the companies the user may access. A blank string keeps
                ' the full list built above.
                Dim strEmpresasUsuario As String = objNegUsuario.fnConsultaEmpresaUsuario(objUsuarioAtual.Codusr, True)

                If strEmpresasUsuario.Trim = "" Then
                    blnContinuaEmpresa = False

                End If

                If blnContinuaEmpresa = True Then
                    cmbEmpresa.Items.Clear()

                    Dim intCodEmp As Integer

                    For Each empresa As sa_cad_Empresa.basEmpresa In objNegocio.Empresas

                        ' Codes are compared as exact text pieces of the comma list. For example,
                        ' with "1,3" and companies 1, 2 and 3, only 1 and 3 are listed.
                        If strEmpresasUsuario.Split(","c).Contains(CStr(empresa.Empresa)) Then
                            ' The first allowed company becomes the active one: the lock is
                            ' dropped, Config.Empresa is switched, and the lock is taken again for
                            ' the new code.
                            If intContEmpresa = 0 Then
                                Config.IN_CodEmpresa = empresa.Empresa
                                intCodEmp = empresa.Empresa

                                Config.sbForcarDesativarLock()

                                Config.Empresa = Config.IN_CodEmpresa

                                Config.fnAtivarLock()

                            End If

                            cmbEmpresa.Items.Add(empresa.Empresa & " - " & empresa.Razsocial)

                            intContEmpresa += 1

                        End If

                    Next

                    ' Index 0 is the first allowed company, the one just made active.
                    ' sbAlteraEmpresa is then called directly with intCodEmp, besides the call
                    ' through SelectionChanged. If no company is allowed, startup ends.
                    If intContEmpresa > 0 Then
                        cmbEmpresa.SelectedIndex = 0

                        objNegocio.sbAlteraEmpresa(intCodEmp)
                    Else
                        blnContinua = False
                        sbSair(True)
                    End If

                End If

                ' Recent entries are pruned against the new tree before they are drawn, so entries
                ' for menus the user no longer has disappear and the pruned list is saved.
                If objUsuarioAtual IsNot Nothing Then
                    sbFiltraRecentes()
                    sbCarregaRecentes()

                Else
                    sbLimparRecentes()

                End If

            End If

            'Joga a versao atual do Sistema
            If blnContinua Then
                ' Status line built from the formatted current time, the version from the check
                ' above and the login name.
                lblMensagem.Content = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Now) & "  |  " & "Versão: " & strVersao & "  |  " & "Usuário: " & strLogin

            End If

            'Verifica a licença
            If blnContinua Then

                strLicenca = objNegocio.fnVerificaLicencaLocal()

                ' The licence string starts with a two-character status. "00" lets startup go on;
                ' any other status shows the text from index 3 onward and closes the window, so
                ' "01 message" shows "message". A string shorter than two characters throws, and
                ' the error reaches the Loaded handler.
                If strLicenca.Substring(0, 2) <> "00" Then

                    Mensagem.MostraMsg.sbMsgOk(strLicenca.Substring(3), sa_glo_ElroroGold.negElroroGold.NomeAplicacao, Mensagem.ImagemMsg.Informacao)
                    blnContinua = False

                    sbSair(True)

                End If

            End If

            If blnContinua Then
                'Carrega os menus
                sbCarregaMenusIniciais()

            End If

        Catch ex As Exception
            ' The inner Try keeps a failure in closing the wait message from hiding the original
            ' exception, which is wrapped and rethrown.
            Try
                Mensagem.MostraMsg.sbFinalizaMsgAguarde()
            Catch

            End Try
            Throw New Exception("Erro ao carregar a tela.", ex)

        Finally
            Mensagem.MostraMsg.sbFinalizaMsgAguarde()

        End Try

    End Sub

    ''' <summary>
    ''' Shows the top level of objMenu. It empties both wrap panels, puts back only the Recentes
    ''' entry in the mini menu, and adds one frmMenu tile per root submenu, each wired to
    ''' sbChamadaMenu.
    ''' </summary>
    Private Sub sbCarregaMenusIniciais()
        Dim frmMenu As frmMenu

        Try

            'Limpa os menus principal e miniMenu
            Me.wrpMenu.Children.Clear()
            Me.wrpMiniMenu.Children.Clear()

            ' A mini menu with exactly one child is the sign sbAbreMenu uses to know that the full
            ' mini menu still has to be built.
            sbAdicionaMiniMenuRecentes()

            objMenuAmostra = objMenu

            ' Needs objMenu to be set; a Nothing tree throws here, and the error is wrapped.
            For intCont As Integer = 0 To objMenu.SubMenus.Count - 1
                frmMenu = New frmMenu(objMenu.SubMenus.Item(intCont))
                frmMenu.Margin = New System.Windows.Thickness(10, 10, 10, 10)

                Me.wrpMenu.Children.Add(frmMenu)

                AddHandler frmMenu.evChamada, AddressOf sbChamadaMenu

            Next

            'Seta o foco no primeiro da lista
            If Me.wrpMenu.Children.Count > 0 Then
                ' Putting focus on the first tile lets keyboard navigation start at once.
                Me.wrpMenu.Children.Item(0).Focus()

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao carregar os menus.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Lays out one level of the tree. Only a root level resets the mini menu, so deeper levels
    ''' keep Home, Voltar and the root shortcuts.
    ''' </summary>
    Private Sub sbCarregaMenus(p_objMenu As sa_glo_MenuElroro.clsMenu)
        Dim frmMenu As frmMenu

        Try

            'Limpa os menus principal, começa sempre um menu principal
            Me.wrpMenu.Children.Clear()

            If p_objMenu.MenuPai Is Nothing Then
                Me.wrpMiniMenu.Children.Clear()

                sbAdicionaMiniMenuRecentes()

            End If

            ' Recording the shown level here is what later lets sbVoltar and Escape find MenuPai.
            objMenuAmostra = p_objMenu

            For intCont As Integer = 0 To p_objMenu.SubMenus.Count - 1
                frmMenu = New frmMenu(p_objMenu.SubMenus.Item(intCont))
                frmMenu.Margin = New System.Windows.Thickness(10, 10, 10, 10)

                Me.wrpMenu.Children.Add(frmMenu)

                AddHandler frmMenu.evChamada, AddressOf sbChamadaMenu

            Next

            'Seta o foco no primeiro da lista
            If Me.wrpMenu.Children.Count > 0 Then
                Me.wrpMenu.Children.Item(0).Focus()

            End If

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Appends Home, Voltar and one entry per root submenu to the mini menu. It does not clear the
    ''' panel, so these follow the Recentes entry already there. Home and Voltar are built here as
    ''' menus whose Chamada values sbAbreMenu recognises.
    ''' </summary>
    Private Sub sbCarregaMiniMenus()
        Dim frmMiniMenu As frmMiniMenu
        Dim mnuInicial As sa_glo_MenuElroro.clsMenu

        Try

            'Função de home
            mnuInicial = New sa_glo_MenuElroro.clsMenu
            With mnuInicial
                .Nome = "Home"
                .Chamada = "Home"
                .NomeImagem = "Home_Azul"
                .Imagem = My.Resources.Resources.Home_Azul
                .Atalho = "Home"

            End With

            frmMiniMenu = New frmMiniMenu(mnuInicial)
            frmMiniMenu.Margin = New System.Windows.Thickness(3, 3, 3, 3)
            frmMiniMenu.Name = "Home"
            Me.wrpMiniMenu.Children.Add(frmMiniMenu)
            AddHandler frmMiniMenu.evChamada, AddressOf sbChamadaMenu

            mnuInicial = New sa_glo_MenuElroro.clsMenu
            With mnuInicial
                .Nome = "Voltar"
                .Chamada = "Voltar"
                .NomeImagem = "Voltar_Azul"
                .Imagem = My.Resources.Resources.Voltar_Azul
                .Atalho = "voltar"

            End With

            frmMiniMenu = New frmMiniMenu(mnuInicial)
            frmMiniMenu.Margin = New System.Windows.Thickness(3, 3, 3, 3)
            frmMiniMenu.Name = "Voltar"
            Me.wrpMiniMenu.Children.Add(frmMiniMenu)
            AddHandler frmMiniMenu.evChamada, AddressOf sbChamadaMenu

            For intCont As Integer = 0 To objMenu.SubMenus.Count - 1
                frmMiniMenu = New frmMiniMenu(objMenu.SubMenus.Item(intCont))
                frmMiniMenu.Margin = New System.Windows.Thickness(3, 3, 3, 3)
                Me.wrpMiniMenu.Children.Add(frmMiniMenu)
                AddHandler frmMiniMenu.evChamada, AddressOf sbChamadaMenu

            Next

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Builds the Recentes entry; its Chamada "RECENTES" routes sbAbreMenu to the most-used panel.
    ''' </summary>
    Private Sub sbAdicionaMiniMenuRecentes()
        Dim frmMiniMenu As frmMiniMenu
        Dim mnuInicial As sa_glo_MenuElroro.clsMenu

        Try

            mnuInicial = New sa_glo_MenuElroro.clsMenu
            With mnuInicial
                .Nome = "Recentes"
                .Chamada = "RECENTES"
                .NomeImagem = "Favoritos_Azul"
                .Imagem = My.Resources.Resources.Favoritos_Azul
                .Atalho = "Recentes"

            End With

            frmMiniMenu = New frmMiniMenu(mnuInicial)
            frmMiniMenu.Margin = New System.Windows.Thickness(3, 3, 3, 3)
            frmMiniMenu.Name = "Recentes"
            Me.wrpMiniMenu.Children.Add(frmMiniMenu)
            AddHandler frmMiniMenu.evChamada, AddressOf sbChamadaMenu

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Handles every menu activation. Fixed Chamada values (HOME, VOLTAR, SAIR, LOGOFF, RECENTES
    ''' and two named commands) run local actions. A blank Chamada means a submenu to lay out, and
    ''' any other value opens a screen through objNegocio.sbChamaMenu and counts as a recent use.
    ''' blnOculpado blocks re-entry until the Finally clears it, even on error.
    ''' </summary>
    Private Sub sbAbreMenu(p_objMenu As sa_glo_MenuElroro.clsMenu)
        'Função de carregar menus, informações e janelas

        Try

            ' Set before any work, so activations raised while this call is running are dropped by
            ' sbChamadaMenu.
            blnOculpado = True

            'Fechamento da pesquisa
            If pnlPesquisa.Width <> 0 Then

                sbFecharTelaBusca()

            End If

            ' Home rebuilds the root level, and the mini menu shrinks back to Recentes alone until
            ' the next navigation.
            If p_objMenu.Chamada.Trim.ToUpper = "HOME" Then
                sbCarregaMenusIniciais()
                sbExibeCaminho(objMenuAmostra)

            ElseIf p_objMenu.Chamada.Trim.ToUpper = "VOLTAR" Then
                sbVoltar()

            ElseIf p_objMenu.Chamada.Trim.ToUpper = "SAIR" Then
                sbSair(False)

            ElseIf p_objMenu.Chamada.Trim.ToUpper = "LOGOFF" Then
                sbLogOut()

            ElseIf p_objMenu.Chamada.Trim.ToUpper = "RECENTES" Then
                sbAbreTelaMaisUtilizados()

            ElseIf p_objMenu.Chamada.Trim.ToUpper = "MNUARQ_CONFINI" Then
                Config.fnTelaConfigInicial()

            ElseIf p_objMenu.Chamada.Trim.ToUpper = "MNUATUALIZA_VERSAO" Then
                sbAtualizaVersao()

            Else
                'Checa o miniMenu
                If wrpMiniMenu.Children.Count = 1 Then
                    ' Builds the full mini menu the first time the user leaves the root: Recentes
                    ' alone (a count of 1) becomes Recentes, Home, Voltar and the root entries.
                    sbCarregaMiniMenus()

                End If

                'Troca de menus
                If p_objMenu.Chamada.Trim.ToUpper = "" Then
                    ' A blank Chamada marks a node with children; sbCarregaMenus shows them and
                    ' updates objMenuAmostra.
                    sbCarregaMenus(p_objMenu)

                    'Seta o foco no primeiro da lista
                    If Me.wrpMenu.Children.Count > 0 Then
                        Me.wrpMenu.Children.Item(0).Focus()

                    End If

                    'Chamada de telas
                Else

                    If p_objMenu.Chamada.Trim.ToUpper = "MNUPDV_NFCE" Then
                        ' This one screen starts with the launcher minimized. WindowState goes
                        ' back to Normal once sbChamaMenu returns, for every screen call.
                        Me.WindowState = WindowState.Minimized

                    End If

                    SetWindowPos(objWinInteropHelper.Handle, 1, Me.Left, Me.Top, Me.Width, Me.Height, SetWindowPosFlags.SWP_SHOWWINDOW)
                    ' Counted before the screen opens, so the count rises even if opening the
                    ' screen then fails.
                    sbSomaRecente(p_objMenu)

                    'Carrega o menu principal
                    objNegocio.sbChamaMenu(p_objMenu.Chamada)

                    Me.WindowState = WindowState.Normal

                End If

                ' The path follows objMenuAmostra, which changes only for submenus, so after a
                ' screen call it still shows the current level.
                sbExibeCaminho(objMenuAmostra)

            End If

            Me.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao abrir os menus.", ex)

        Finally
            blnOculpado = False

        End Try

    End Sub

    ''' <summary>
    ''' Saves the current user's recent entries before discarding the tree, then reruns the full
    ''' startup, login included.
    ''' </summary>
    Private Sub sbLogOut()

        Try

            sbSalvarRecentes()

            'Cria janela
            Me.wrpMenu.Children.Clear()
            Me.wrpMiniMenu.Children.Clear()

            objMenu = Nothing

            lblCaminho.Content = ""

            'Carrega a tela inteira
            sbCarregaTela()

        Catch ex As Exception
            Throw New Exception("Erro ao executar o logout.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Goes up one level when the shown menu has a parent; at the root it only refreshes the path
    ''' label.
    ''' </summary>
    Private Sub sbVoltar()

        Try

            If objMenuAmostra IsNot Nothing Then

                If objMenuAmostra.MenuPai IsNot Nothing Then

                    sbCarregaMenus(objMenuAmostra.MenuPai)

                End If

            End If

            sbExibeCaminho(objMenuAmostra)

        Catch ex As Exception
            Throw New Exception("Erro ao voltar.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Parses the code from the "code - name" text: "12 - X" splits at each "-", and CInt of the
    ''' trimmed first piece gives 12. Only piece 0 is used, so a name that contains "-" does not
    ''' change the result.
    ''' </summary>
    Private Sub sbAlteraEmpresa()
        Try

            If cmbEmpresa.SelectedIndex <> -1 Then
                objNegocio.sbAlteraEmpresa(CInt(cmbEmpresa.SelectedItem.ToString.Split("-"c)(0).Trim))

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar a empresa.", ex)

        End Try
    End Sub

    ''' <summary>
    ''' p_blnForcar skips the confirmation. Both paths save recent entries first, and
    ''' sbSalvarRecentes swallows its own errors, so saving cannot stop the close.
    ''' </summary>
    Private Sub sbSair(p_blnForcar As Boolean)

        Try

            If Not p_blnForcar Then

                If Mensagem.MostraMsg.sbMsgSimNao("Tem certeza que deseja sair? ", sa_glo_ElroroGold.negElroroGold.NomeAplicacao, 1) = MsgBoxResult.Yes Then
                    sbSalvarRecentes()
                    Me.Close()
                End If

            Else
                sbSalvarRecentes()
                Me.Close()

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Timer version of the startup licence check. Any error, including a licence string too short
    ''' for Substring, is swallowed, so a tick never shows an error.
    ''' </summary>
    Private Sub sbChecagemLicencaTempo()
        Dim strLicenca As String

        Try

            strLicenca = objNegocio.fnVerificaLicencaLocal

            If strLicenca.Substring(0, 2) <> "00" Then
                Mensagem.MostraMsg.sbMsgOk(strLicenca.Substring(3), sa_glo_ElroroGold.negElroroGold.NomeAplicacao, Mensagem.ImagemMsg.Informacao)
                sbSair(True)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub sbExibeCaminho(p_objMenu As sa_glo_MenuElroro.clsMenu)

        Try

            lblCaminho.Content = p_objMenu.fnExibeCaminho()

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Opens the search overlay: it closes the most-used panel, disables and dims the menus,
    ''' company combo and path, clears and focuses the box, and runs the opening storyboard. If
    ''' search is already open, it only refocuses the box, so repeated typing keys do not restart
    ''' the animation.
    ''' </summary>
    Private Sub sbAbreTelaBusca()
        Try

            If pnlPesquisa.Width = 0 Then

                If pnlMaisUtilizados.Width <> 0 Then

                    sbFecharTelaMaisUtilizados()

                End If

                Me.pnlPesquisa.IsEnabled = True

                Me.wrpMiniMenu.IsEnabled = False
                Me.wrpMenu.IsEnabled = False
                Me.cmbEmpresa.IsEnabled = False

                Me.wrpMenu.Opacity = 0.6
                Me.wrpMiniMenu.Opacity = 0.6
                Me.cmbEmpresa.Opacity = 0.6
                Me.lblCaminho.Opacity = 0.6

                ' Clearing the text raises TextChanged, but sbBuscar ignores empty text, so
                ' earlier results stay in stkResultadoBusca until a new search of three or more
                ' characters.
                txtPesquisa.Text = ""
                txtPesquisa.Focus()

                Dim _storyBoardAnimacaoBuscaAbrir As System.Windows.Media.Animation.Storyboard = DirectCast(Me.FindResource("stbAnimacaoBuscaAbrir"), System.Windows.Media.Animation.Storyboard)
                _storyBoardAnimacaoBuscaAbrir.Begin(pnlPesquisa)

            Else

                If Not txtPesquisa.IsFocused Then

                    txtPesquisa.Focus()

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de busca.", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Reverses sbAbreTelaBusca; the Width check makes a second call do nothing.
    ''' </summary>
    Private Sub sbFecharTelaBusca()

        Try

            If pnlPesquisa.Width <> 0 Then

                Me.pnlPesquisa.IsEnabled = False

                Me.wrpMiniMenu.IsEnabled = True
                Me.wrpMenu.IsEnabled = True
                Me.cmbEmpresa.IsEnabled = True

                Me.wrpMenu.Opacity = 1
                Me.wrpMenu.Opacity = 1
                Me.wrpMiniMenu.Opacity = 1
                Me.lblCaminho.Opacity = 1
                Me.cmbEmpresa.Opacity = 1

                Dim _storyBoardAnimacaoBuscaFechar As System.Windows.Media.Animation.Storyboard = DirectCast(Me.FindResource("stbAnimacaoBuscaFechar"), System.Windows.Media.Animation.Storyboard)
                _storyBoardAnimacaoBuscaFechar.Begin(pnlPesquisa)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de busca.", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the next element in tab order after whatever holds focus; nothing
    ''' happens when no element has keyboard focus.
    ''' </summary>
    Private Sub sbSelecionaProximo()
        Try


            Dim tRequest As New TraversalRequest(FocusNavigationDirection.Next)
            Dim elementoFocado As UIElement = Keyboard.FocusedElement

            If elementoFocado IsNot Nothing Then

                elementoFocado.MoveFocus(tRequest)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao selecionar o proximo.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Needs at least three non-blank characters: "ab" does nothing, while "abc" replaces the
    ''' result list with the matches from fnBuscaNome, each wired to sbChamadaMenu. Ultimo is set on
    ''' the last result added; with no matches, the list is left empty and nothing is flagged.
    ''' </summary>
    Private Sub sbBuscar()
        Dim lstMenus As List(Of sa_glo_MenuElroro.clsMenu)
        Dim frmREsultadoBusca As frmREsultadoBusca

        Try

            If txtPesquisa.Text.Trim.Length >= 3 Then

                If objMenu IsNot Nothing Then

                    lstMenus = objMenu.fnBuscaNome(txtPesquisa.Text.Trim)
                    Me.stkResultadoBusca.Children.Clear()

                    frmREsultadoBusca = Nothing

                    For Each menu As sa_glo_MenuElroro.clsMenu In lstMenus

                        frmREsultadoBusca = New frmREsultadoBusca(menu)
                        AddHandler frmREsultadoBusca.evAtivado, AddressOf sbChamadaMenu
                        frmREsultadoBusca.HorizontalAlignment = HorizontalAlignment.Center

                        Me.stkResultadoBusca.Children.Add(frmREsultadoBusca)

                    Next

                    If frmREsultadoBusca IsNot Nothing Then
                        frmREsultadoBusca.Ultimo = True

                    End If

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao buscar.", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Opens only when neither overlay is open. It also clears and focuses the search box, whose
    ''' empty text makes sbBuscar do nothing.
    ''' </summary>
    Private Sub sbAbreTelaMaisUtilizados()
        Try

            If pnlMaisUtilizados.Width = 0 And pnlPesquisa.Width = 0 Then

                Me.pnlMaisUtilizados.IsEnabled = True

                Me.wrpMiniMenu.IsEnabled = False
                Me.wrpMenu.IsEnabled = False
                Me.cmbEmpresa.IsEnabled = False

                Me.wrpMenu.Opacity = 0.6
                Me.wrpMiniMenu.Opacity = 0.6
                Me.cmbEmpresa.Opacity = 0.6
                Me.lblCaminho.Opacity = 0.6

                txtPesquisa.Text = ""
                txtPesquisa.Focus()

                Dim _storyBoardAnimacaoMaisUtilizadosAbrir As System.Windows.Media.Animation.Storyboard = DirectCast(Me.FindResource("stbAnimacaoMaisUtilizadosAbrir"), System.Windows.Media.Animation.Storyboard)
                _storyBoardAnimacaoMaisUtilizadosAbrir.Begin(pnlMaisUtilizados)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de busca.", ex)

        End Try
    End Sub

    Private Sub sbFecharTelaMaisUtilizados()

        Try

            If pnlMaisUtilizados.Width <> 0 Then

                Me.pnlMaisUtilizados.IsEnabled = False

                Me.wrpMiniMenu.IsEnabled = True
                Me.wrpMenu.IsEnabled = True
                Me.cmbEmpresa.IsEnabled = True

                Me.wrpMenu.Opacity = 1
                Me.wrpMenu.Opacity = 1
                Me.wrpMiniMenu.Opacity = 1
                Me.lblCaminho.Opacity = 1
                Me.cmbEmpresa.Opacity = 1

                Dim _storyBoardAnimacaoMaisUtilizadosFechar As System.Windows.Media.Animation.Storyboard = DirectCast(Me.FindResource("stbAnimacaoMaisUtilizadosFechar"), System.Windows.Media.Animation.Storyboard)
                _storyBoardAnimacaoMaisUtilizadosFechar.Begin(pnlMaisUtilizados)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de busca.", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Returns False and tells the user when more than one process with that name is running; the
    ''' count includes this process if its name matches.
    ''' </summary>
    Private Function fnVerificaInstancia() As Boolean
        Dim blnDeuCerto As Boolean

        Try

            blnDeuCerto = True
            'Checa se já tem uma instancia do Elroro Go kit em execução
            If System.Diagnostics.Process.GetProcessesByName("Pjexeplus").Count > 1 Then
                Mensagem.MostraMsg.sbMsgOk("Já existe uma instância do Elroro em execução.", "Elroro", Mensagem.ImagemMsg.Informacao)
                blnDeuCerto = False
            End If

            Return blnDeuCerto

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' After confirmation, replaces the whole list with a fresh ROOT node, saves it and redraws the
    ''' now empty panel.
    ''' </summary>
    Private Sub sbLimparRecentes()

        Try

            If Mensagem.MostraMsg.sbMsgSimNao("Tem certeza que deseja limpar a lista de mais utilizados? ", sa_glo_ElroroGold.negElroroGold.NomeAplicacao, 1) = MsgBoxResult.Yes Then
                objUsuarioAtual.MenusMaisUtilizados = New sa_glo_MenuElroro.clsMenu
                objUsuarioAtual.MenusMaisUtilizados.Nome = "ROOT"
                objUsuarioAtual.MenusMaisUtilizados.Chamada = "ROOT"

                sbSalvarRecentes()
                sbCarregaRecentes()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao limpar mais utilizados.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Sorts the user's entries by QtdUsos, highest first, then looks each one up by ID in objMenu
    ''' so the tile shows the menu from the current tree. intCont counts entries examined, not tiles
    ''' shown: with 25 entries the loop stops after the 21st, and if 2 of those 21 are not found,
    ''' only 19 tiles appear.
    ''' </summary>
    Private Sub sbCarregaRecentes()
        Dim objResultadoBusca As frmREsultadoBusca
        Dim menu As sa_glo_MenuElroro.clsMenu
        Dim intCont As Integer

        Try

            If objUsuarioAtual IsNot Nothing Then

                ' The sort works on the stored list itself, so the saved order also follows usage.
                objUsuarioAtual.MenusMaisUtilizados.SubMenus.Sort(Function(menu1 As sa_glo_MenuElroro.clsMenu, menu2 As sa_glo_MenuElroro.clsMenu) menu2.QtdUsos.CompareTo(menu1.QtdUsos))
                Me.stkListaMaisUtilizados.Children.Clear()

                objResultadoBusca = Nothing

                intCont = 0

                For Each menuBusca As sa_glo_MenuElroro.clsMenu In objUsuarioAtual.MenusMaisUtilizados.SubMenus

                    intCont += 1
                    menu = objMenu.fnBuscaMenu(menuBusca.ID)

                    If menu IsNot Nothing Then

                        objResultadoBusca = New frmREsultadoBusca(menu)
                        AddHandler objResultadoBusca.evAtivado, AddressOf sbChamadaMenu
                        objResultadoBusca.HorizontalAlignment = HorizontalAlignment.Center

                        Me.stkListaMaisUtilizados.Children.Add(objResultadoBusca)

                    End If

                    If intCont >= 21 Then

                        Exit For

                    End If

                Next

                If objResultadoBusca IsNot Nothing Then
                    objResultadoBusca.Ultimo = True

                End If

            End If


        Catch ex As Exception
            Throw New Exception("Erro ao caregar mais utilizados.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Drops entries whose menu is no longer in objMenu and saves the result. Removal runs in a
    ''' second loop because removing from a List while For Each walks it throws
    ''' InvalidOperationException.
    ''' </summary>
    Private Sub sbFiltraRecentes()
        Dim lstMenusRemover As List(Of sa_glo_MenuElroro.clsMenu)

        Try

            lstMenusRemover = New List(Of sa_glo_MenuElroro.clsMenu)

            If objUsuarioAtual IsNot Nothing Then

                For Each menu As sa_glo_MenuElroro.clsMenu In objUsuarioAtual.MenusMaisUtilizados.SubMenus

                    If objMenu.Exists(menu) = False Then
                        lstMenusRemover.Add(menu)

                    End If

                Next

                For Each menu As sa_glo_MenuElroro.clsMenu In lstMenusRemover
                    objUsuarioAtual.MenusMaisUtilizados.SubMenus.Remove(menu)
                Next

                sbSalvarRecentes()

            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Entries match on trimmed, case-insensitive Nome and Chamada. An existing entry gets QtdUsos
    ''' + 1; a new one is stored as a Clone under the ROOT node with QtdUsos 1. The panel is then
    ''' redrawn in the new order, while saving waits for exit, logoff or filtering.
    ''' </summary>
    Private Sub sbSomaRecente(p_objMenu As sa_glo_MenuElroro.clsMenu)
        Dim chmMenu As sa_glo_MenuElroro.clsMenu = p_objMenu

        Try

            Dim menu As sa_glo_MenuElroro.clsMenu = objUsuarioAtual.MenusMaisUtilizados.SubMenus.Find(Function(obj As sa_glo_MenuElroro.clsMenu) obj.Nome.Trim.ToUpper = chmMenu.Nome.Trim.ToUpper And obj.Chamada.Trim.ToUpper = chmMenu.Chamada.Trim.ToUpper)

            If menu IsNot Nothing Then
                menu.QtdUsos += 1

            Else
                menu = chmMenu.Clone

                menu.MenuPai = objUsuarioAtual.MenusMaisUtilizados
                menu.QtdUsos = 1

                objUsuarioAtual.MenusMaisUtilizados.SubMenus.Add(menu)

            End If

            sbCarregaRecentes()

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    Private Sub sbSalvarRecentes()

        Try

            If objUsuarioAtual IsNot Nothing Then
                ' Writes MenusMaisUtilizados for Config.Usuario through a new negUsuario. This
                ' local objNegocio hides the window's field of the same name inside this method. A
                ' Nothing user skips the write, and any error is swallowed so exit and logoff
                ' still go ahead.
                Dim objNegocio As New sa_seg_Seguranca.negUsuario(Config.Empresa, Config.Usuario)
                'Atualiza o usuario
                objNegocio.sbAlteraMenusMaisUtilizados(1, Config.Usuario, objUsuarioAtual.MenusMaisUtilizados)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Calls the version routine with True under a wait message. On a non-blank version, it
    ''' refreshes the status line, this time showing Config.Usuario as the user.
    ''' </summary>
    Private Sub sbAtualizaVersao()

        Try

            Mensagem.MostraMsg.sbIniciaMsgAguarde(-1, -1, "Atualizando Banco de Dados.")
            Dim strVersao As String = objNegocio.fnVerificaVersao(True)
            Mensagem.MostraMsg.sbFinalizaMsgAguarde()

            If strVersao.Trim <> "" Then
                lblMensagem.Content = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Now) & "  |  " & "Versão: " & strVersao & "  |  " & "Usuário: " & Config.Usuario

                Mensagem.MostraMsg.sbMsgOk("Banco de dados atualizado.", sa_glo_ElroroGold.negElroroGold.NomeAplicacao, Mensagem.ImagemMsg.Sucesso)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar a versão do banco de dados.", ex)

        End Try

    End Sub

    Private Sub sbMinimizar()
        Try

            Me.WindowState = WindowState.Minimized

        Catch ex As Exception
            Throw New Exception("Erro ao minimizar.", ex)
        End Try
    End Sub

#End Region

End Class
