' A WPF dialog for recording cash withdrawals from a point-of-sale terminal. It loads the
' available balances per transaction code for a terminal, turn and movement date, and lets the
' user move amounts between an available-values panel and a withdrawal panel. On OK it saves each
' withdrawal, prints a receipt and closes. objListValoresCaixa and objListValoresSangria hold all
' the state: every move edits the lists first and then rebuilds both panels from them, so panel
' row N matches list item N. The constructor fills the balances before Loaded builds the first
' grid, and the caller reads SangriaRealizada after the window closes.
Imports System.Windows
Imports System.Windows.Controls
Imports Configuracao
Imports sa_cad_Empresa
Imports sa_glo_Componentes
Imports sa_pdv_Recebimento
Imports sa_glo_FuncoesGlobais
Imports System.Windows.Input

''' <summary>
''' Interaction logic for frmSangria.xaml
''' </summary>
Public Class frmSangria

    ''' <summary>
    ''' Terminal and turn stamped on each entry the move methods create, and passed to the receipt
    ''' printer.
    ''' </summary>
    Private intPDV As Integer
    Private intTurno As Integer
    ''' <summary>
    ''' When True, OK is refused while any available balance row remains, so the whole amount must
    ''' leave at turn closing.
    ''' </summary>
    Private blnFechamento As Boolean
    Private objNegCaixa As negCAIXA
    ''' <summary>
    ''' Movement date as yyyyMMdd. It is compared with today's date in sbInicializarValores and
    ''' stamped on balances recreated by the remove methods.
    ''' </summary>
    Private strDataMovimento As String

    ''' <summary>
    ''' Balances still available, one per row of stkValores in the same order. The move methods
    ''' index this list with the panel row index, so re-sorting it and rebuilding the panel must
    ''' always happen together.
    ''' </summary>
    Private objListValoresCaixa As List(Of basCaixa)
    ''' <summary>
    ''' Withdrawals queued for saving, one per row of stkSangria. It holds at most one entry per
    ''' Codigotransacao, because moves merge into an existing entry with the same code.
    ''' </summary>
    Private objListValoresSangria As List(Of basCaixa)

    ''' <summary>
    ''' objNegCaixa is created before sbInicializarValores runs because that method queries through
    ''' it. Any error reaches the code creating the form, so a failed load opens no window.
    ''' </summary>
    Sub New(ByVal p_intPDV As Integer, ByVal p_intTurno As Integer, ByVal p_strDataMovimento As String,
            ByVal p_blnFechamento As Boolean, ByVal p_strCaminhoLogo As String, ByVal p_objEmpresa As basEmpresa, p_blnVerificacaoTurno As Boolean)
        Try
            InitializeComponent()

            objEmpresa = p_objEmpresa
            strLogotipo = p_strCaminhoLogo
            Me.intPDV = p_intPDV
            Me.intTurno = p_intTurno
            Me.blnFechamento = p_blnFechamento
            Me.strDataMovimento = p_strDataMovimento
            blnSangriaRealizada = False
            objNegCaixa = New negCAIXA(Config.Empresa, Config.Usuario)

            Me.sbInicializarValores(p_blnVerificacaoTurno)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Escape closes without saving, leaving SangriaRealizada False.
    ''' </summary>
    Private Sub frmSangria_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Key = Key.Escape Then
                Call Me.sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The rows are built only once the window has loaded, from the list the constructor already
    ''' filled.
    ''' </summary>
    Private Sub frmSangria_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try

            Me.sbCarregarGridValores()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Each button handler shows errors in a message box instead of letting them escape the event,
    ''' so the window stays open after a failure.
    ''' </summary>
    Private Sub btnAdicionarTodos_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnAdicionarTodos.Click
        Try
            Me.sbAdicionarTodos()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnRemoverTodos_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnRemoverTodos.Click
        Try
            Me.sbRemoverTodos()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnAdicionarSelecionado_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnAdicionarSelecionado.Click
        Try
            Me.sbAdicionarSelecionado()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnRemoverSelecionado_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnRemoverSelecionado.Click
        Try
            Me.sbRemoverSelecionado()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' OK saves, prints and closes; if any step fails, the message is shown and the window remains.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnOk.Click
        Try
            Me.sbGerarSangria()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnCancelar.Click
        Try
            Me.sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the custom title area drag the window; DragMove throws unless the left mouse button is
    ''' down, so the exception is ignored.
    ''' </summary>
    Private Sub grdTitulo_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles grdTitulo.MouseDown
        Try
            DragMove()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Chooses which balances the dialog starts with. The choice depends on whether the movement
    ''' date is today and whether the caller is only verifying the turn.
    ''' </summary>
    Private Sub sbInicializarValores(p_blnVerificacaoTurno As Boolean)

        Try
            Dim strDataInformada As String = Me.strDataMovimento

            ' A movement date equal to today starts with an empty list, so only a date from an
            ' earlier day can produce pending balances at this point. That earlier day's balances
            ' are queried directly.
            Select Case strDataInformada
                Case Now.ToString("yyyyMMdd")
                    Me.objListValoresCaixa = New List(Of basCaixa)
                    Me.strDataMovimento = Now.ToString("yyyyMMdd")
                Case Else
                    Me.objListValoresCaixa = objNegCaixa.fnConsultaValorAtualCaixa(Config.Empresa, intPDV, Me.strDataMovimento, Me.intTurno)
            End Select


            Me.objListValoresSangria = New List(Of basCaixa)

            ' Without turn verification, pending balances from the earlier date take priority. If
            ' there are none, the balances for strDataMovimento are queried so the normal
            ' withdrawal runs.
            If Not p_blnVerificacaoTurno Then
                If Me.objListValoresCaixa.Count > 0 Then
                    For Each CaixaVerifica As basCaixa In Me.objListValoresCaixa
                        ' Each balance carries the date it belongs to; the add methods copy that
                        ' date onto the withdrawal, so pending amounts are recorded on their own
                        ' day.
                        CaixaVerifica.Data = strDataInformada
                    Next
                    MostraMsg.sbMsgOk("Há sangrias pendentes do dia anterior, será necessário realizá-las.", "Sangria", ImagemMsg.Alerta)
                Else
                    Me.objListValoresCaixa = objNegCaixa.fnConsultaValorAtualCaixa(Config.Empresa, intPDV, Me.strDataMovimento, Me.intTurno)
                    Me.objListValoresSangria = New List(Of basCaixa)
                    For Each CaixaVerifica As basCaixa In Me.objListValoresCaixa
                        CaixaVerifica.Data = Me.strDataMovimento
                    Next
                End If
            Else
                ' With turn verification, only pending balances from an earlier date are loaded.
                ' For today the list stays empty and the panel shows no rows.
                If Me.objListValoresCaixa.Count > 0 Then
                    For Each CaixaVerifica As basCaixa In Me.objListValoresCaixa
                        CaixaVerifica.Data = strDataInformada
                    Next
                    MostraMsg.sbMsgOk("Há sangrias pendentes do dia anterior, será necessário realizá-las.", "Sangria", ImagemMsg.Alerta)
                End If
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the available panel from objListValoresCaixa. Each row is a WrapPanel whose
    ''' children are, in order, CheckBox (0), Label (1) and TextBox (2), and the move methods read
    ''' them by those positions.
    ''' </summary>
    Private Sub sbCarregarGridValores()
        Dim grdLinha As WrapPanel
        Dim lblTurno As Label
        Dim txtValor As TextBox
        Dim chkSelecao As CheckBox

        Try
            Me.stkValores.Children.Clear()

            ' The list itself is replaced by its sorted copy before the rows are built, so row
            ' order and list order stay identical for the index-based move methods.
            Me.objListValoresCaixa = Me.objListValoresCaixa.OrderBy(Function(item) item.Turno).ToList()

            For Each Caixa As basCaixa In Me.objListValoresCaixa
                grdLinha = New WrapPanel

                chkSelecao = New CheckBox
                lblTurno = New Label
                txtValor = New TextBox

                chkSelecao.Width = 16
                chkSelecao.Height = 16
                chkSelecao.HorizontalContentAlignment = HorizontalAlignment.Center
                chkSelecao.VerticalAlignment = VerticalAlignment.Center
                chkSelecao.BorderThickness = New Thickness(1, 1, 1, 1)
                chkSelecao.Margin = New Thickness(8, 0, 1, 0)

                lblTurno.Width = 210.0
                lblTurno.Height = 30.0
                lblTurno.HorizontalContentAlignment = HorizontalAlignment.Left
                lblTurno.VerticalAlignment = VerticalAlignment.Center
                lblTurno.FontSize = 11
                lblTurno.BorderThickness = New Thickness(1, 1, 1, 1)
                lblTurno.Margin = New Thickness(7, 1, 1, 1)

                txtValor.Width = 95
                txtValor.Height = 22
                txtValor.HorizontalContentAlignment = HorizontalAlignment.Right
                txtValor.VerticalAlignment = VerticalAlignment.Center
                txtValor.FontSize = 11
                txtValor.Margin = New Thickness(7, 1, 1, 1)

                ' Only transaction type "5" lets the user type an amount, allowing a partial
                ' withdrawal. Other rows show the full balance read-only, so they always move
                ' whole.
                If Caixa.Tipotransacao = "5" Then
                    txtValor.IsReadOnly = False
                    txtValor.BorderThickness = New Thickness(7, 1, 1, 1)
                Else
                    txtValor.IsReadOnly = True
                    txtValor.BorderThickness = New Thickness(7, 1, 1, 1)
                End If

                chkSelecao.IsChecked = False
                lblTurno.Content = "Turno : " & Caixa.Turno & " - " & Caixa.Descricao

                ' In blind mode a type "5" row starts blank. The move methods read blank text as 0
                ' and skip it, so the user must type an amount, which is then checked against the
                ' balance the screen does not show.
                If Config.IN_UtilizaSangriaCega = "SIM" Then
                    If Caixa.Tipotransacao <> "5" Then
                        txtValor.Text = FormatNumber(Caixa.Valortransacao, 2)
                    Else
                        'deixar em branco
                    End If
                Else
                    'caso a sangria cega não esteja sendo utilizada, todos os valores devem aparecer para sangria, inclusive os informados pelo usuário
                    txtValor.Text = FormatNumber(Caixa.Valortransacao, 2)
                End If

                grdLinha.Children.Add(chkSelecao)
                grdLinha.Children.Add(lblTurno)
                grdLinha.Children.Add(txtValor)

                Me.stkValores.Children.Add(grdLinha)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the withdrawal panel with the same child order as the available panel, in list
    ''' order without sorting. Values are read-only, so removing always moves the whole queued
    ''' amount back.
    ''' </summary>
    Private Sub sbCarregarGridSangrias()
        Dim grdLinha As WrapPanel
        Dim lblTurno As Label
        Dim txtValor As TextBox
        Dim chkSelecao As CheckBox

        Try

            Me.stkSangria.Children.Clear()

            For Each Caixa As basCaixa In Me.objListValoresSangria
                grdLinha = New WrapPanel

                chkSelecao = New CheckBox
                lblTurno = New Label
                txtValor = New TextBox

                chkSelecao.Width = 16
                chkSelecao.Height = 16
                chkSelecao.HorizontalContentAlignment = HorizontalAlignment.Center
                chkSelecao.VerticalAlignment = VerticalAlignment.Center
                chkSelecao.BorderThickness = New Thickness(1, 1, 1, 1)
                chkSelecao.Margin = New Thickness(8, 0, 1, 0)

                lblTurno.Width = 210.0
                lblTurno.Height = 30.0
                lblTurno.HorizontalContentAlignment = HorizontalAlignment.Left
                lblTurno.VerticalAlignment = VerticalAlignment.Center
                lblTurno.FontSize = 11
                lblTurno.BorderThickness = New Thickness(1, 1, 1, 1)
                lblTurno.Margin = New Thickness(0, 1, 1, 1)

                txtValor.Width = 95
                txtValor.Height = 22
                txtValor.HorizontalContentAlignment = HorizontalAlignment.Right
                txtValor.VerticalAlignment = VerticalAlignment.Center
                txtValor.FontSize = 11
                txtValor.Margin = New Thickness(1, 1, 1, 1)
                txtValor.IsReadOnly = True
                txtValor.BorderThickness = New Thickness(0, 0, 0, 0)

                chkSelecao.IsChecked = False
                lblTurno.Content = Caixa.Descricao
                txtValor.Text = FormatNumber(Caixa.Valortransacao, 2)

                grdLinha.Children.Add(chkSelecao)
                grdLinha.Children.Add(lblTurno)
                grdLinha.Children.Add(txtValor)

                Me.stkSangria.Children.Add(grdLinha)
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Moves each checked row's amount from its balance into the withdrawal queue. The amount must
    ''' be above 0 and not above the balance. Example: with a balance of 100, typing 40 leaves 60
    ''' available and queues 40, while 150 or non-numeric text is skipped without any message.
    ''' </summary>
    Private Sub sbAdicionarSelecionado()
        Try
            Dim grdLinha As WrapPanel

            Dim dblValorTela As Double

            Dim CaixaSangria As basCaixa

            For intIndex = 0 To Me.stkValores.Children.Count - 1
                grdLinha = stkValores.Children(intIndex)

                If CType(grdLinha.Children(0), CheckBox).IsChecked = True Then

                    dblValorTela = 0
                    If IsNumeric((CType(grdLinha.Children(2), TextBox).Text)) Then
                        dblValorTela = CType(grdLinha.Children(2), TextBox).Text
                    End If

                    ' objListValoresCaixa(intIndex) is the balance shown in this row only because
                    ' the list was sorted and the panel rebuilt from it.
                    If dblValorTela > 0 AndAlso dblValorTela <= objListValoresCaixa(intIndex).Valortransacao Then

                        Dim CaixaSelecao = New basCaixa
                        CaixaSelecao.Valortransacao = dblValorTela
                        CaixaSelecao.Empresa = Config.Empresa
                        CaixaSelecao.Numeropdv = Me.intPDV
                        ' The entry takes the form's turn but the balance's own date, not
                        ' strDataMovimento.
                        CaixaSelecao.Turno = Me.intTurno
                        CaixaSelecao.Data = objListValoresCaixa(intIndex).Data
                        CaixaSelecao.Operacao = "C"
                        CaixaSelecao.Descricao = objListValoresCaixa(intIndex).Descricao
                        CaixaSelecao.Codigotransacao = objListValoresCaixa(intIndex).Codigotransacao

                        objListValoresCaixa(intIndex).Valortransacao = objListValoresCaixa(intIndex).Valortransacao - dblValorTela

                        ' Merging by Codigotransacao keeps one queued entry per code. Example:
                        ' moving 40 and then 30 of the same code gives one entry of 70.
                        CaixaSangria = objListValoresSangria.Find(Function(caixa As basCaixa) caixa.Codigotransacao = CaixaSelecao.Codigotransacao)
                        If CaixaSangria IsNot Nothing Then
                            CaixaSangria.Valortransacao += CaixaSelecao.Valortransacao
                        Else
                            Me.objListValoresSangria.Add(CaixaSelecao)
                        End If
                    End If
                End If
            Next

            'Removendo itens com valor zerado
            For Index As Integer = Me.objListValoresCaixa.Count - 1 To 0 Step -1
                ' Removal waits until after the loop so intIndex keeps matching the rows being
                ' read, and the backward walk keeps a removal from skipping the next item. Only
                ' balances moved in full reach exactly 0.
                If objListValoresCaixa(Index).Valortransacao = 0 Then
                    objListValoresCaixa.Remove(objListValoresCaixa(Index))
                End If
            Next

            ' Both panels are rebuilt, which also clears every check box and realigns rows with
            ' the changed lists.
            Me.sbCarregarGridValores()
            Me.sbCarregarGridSangrias()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors sbAdicionarSelecionado in the other direction: checked withdrawal rows go back to
    ''' the balances, merged by Codigotransacao. Because the withdrawal text box is read-only, the
    ''' whole queued amount returns.
    ''' </summary>
    Private Sub sbRemoverSelecionado()
        Try
            Dim grdLinha As WrapPanel
            Dim dblValorTela As Double
            Dim CaixaSangria As basCaixa

            For intIndex = 0 To Me.stkSangria.Children.Count - 1
                grdLinha = stkSangria.Children(intIndex)

                If CType(grdLinha.Children(0), CheckBox).IsChecked = True Then

                    dblValorTela = 0
                    If IsNumeric((CType(grdLinha.Children(2), TextBox).Text)) Then
                        dblValorTela = CType(grdLinha.Children(2), TextBox).Text
                    End If

                    If dblValorTela > 0 AndAlso dblValorTela <= objListValoresSangria(intIndex).Valortransacao Then

                        Dim CaixaSelecao = New basCaixa
                        CaixaSangria = New basCaixa

                        CaixaSelecao.Valortransacao = dblValorTela
                        CaixaSelecao.Empresa = Config.Empresa
                        CaixaSelecao.Numeropdv = Me.intPDV
                        CaixaSelecao.Turno = Me.intTurno
                        ' A balance recreated here gets strDataMovimento, not the date of the
                        ' withdrawal it came from.
                        CaixaSelecao.Data = Me.strDataMovimento
                        CaixaSelecao.Operacao = "C"
                        CaixaSelecao.Descricao = objListValoresSangria(intIndex).Descricao
                        CaixaSelecao.Codigotransacao = objListValoresSangria(intIndex).Codigotransacao

                        objListValoresSangria(intIndex).Valortransacao = objListValoresSangria(intIndex).Valortransacao - dblValorTela

                        ' If the code still has a balance, the amount is added to it. Otherwise a
                        ' new row appears, placed by turn when the available panel is re-sorted.
                        CaixaSangria = objListValoresCaixa.Find(Function(caixa As basCaixa) caixa.Codigotransacao = CaixaSelecao.Codigotransacao)
                        If CaixaSangria IsNot Nothing Then
                            CaixaSangria.Valortransacao += CaixaSelecao.Valortransacao
                        Else
                            Me.objListValoresCaixa.Add(CaixaSelecao)
                        End If

                    End If
                End If
            Next

            'Removendo itens com valor zerado
            For Index As Integer = Me.objListValoresSangria.Count - 1 To 0 Step -1
                If Me.objListValoresSangria(Index).Valortransacao = 0 Then
                    objListValoresSangria.Remove(objListValoresSangria(Index))
                End If
            Next

            Me.sbCarregarGridValores()
            Me.sbCarregarGridSangrias()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Works like sbAdicionarSelecionado but for every row, ignoring the check boxes. Rows with
    ''' blank or zero text, such as type "5" rows in blind mode, stay behind.
    ''' </summary>
    Private Sub sbAdicionarTodos()
        Try
            Dim grdLinha As WrapPanel

            Dim dblValorTela As Double

            Dim CaixaSelecao As basCaixa
            Dim CaixaSangria As basCaixa

            For intIndex = 0 To Me.stkValores.Children.Count - 1
                grdLinha = stkValores.Children(intIndex)

                dblValorTela = 0
                If IsNumeric((CType(grdLinha.Children(2), TextBox).Text)) Then
                    dblValorTela = CType(grdLinha.Children(2), TextBox).Text
                End If

                If dblValorTela > 0 AndAlso dblValorTela <= objListValoresCaixa(intIndex).Valortransacao Then

                    CaixaSelecao = New basCaixa
                    CaixaSelecao.Valortransacao = dblValorTela
                    CaixaSelecao.Empresa = Config.Empresa
                    CaixaSelecao.Numeropdv = Me.intPDV
                    CaixaSelecao.Turno = Me.intTurno
                    CaixaSelecao.Data = objListValoresCaixa(intIndex).Data
                    CaixaSelecao.Operacao = "C"
                    CaixaSelecao.Descricao = objListValoresCaixa(intIndex).Descricao
                    CaixaSelecao.Codigotransacao = objListValoresCaixa(intIndex).Codigotransacao

                    objListValoresCaixa(intIndex).Valortransacao = objListValoresCaixa(intIndex).Valortransacao - dblValorTela

                    CaixaSangria = objListValoresSangria.Find(Function(caixa As basCaixa) caixa.Codigotransacao = CaixaSelecao.Codigotransacao)
                    If CaixaSangria IsNot Nothing Then
                        CaixaSangria.Valortransacao += CaixaSelecao.Valortransacao
                    Else
                        Me.objListValoresSangria.Add(CaixaSelecao)
                    End If

                End If

            Next

            'Removendo itens com valor zerado
            For Index As Integer = Me.objListValoresCaixa.Count - 1 To 0 Step -1
                If objListValoresCaixa(Index).Valortransacao = 0 Then
                    objListValoresCaixa.Remove(objListValoresCaixa(Index))
                End If
            Next

            Me.sbCarregarGridValores()
            Me.sbCarregarGridSangrias()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns every queued withdrawal to the balances with the same per-code merging, leaving the
    ''' withdrawal panel empty.
    ''' </summary>
    Private Sub sbRemoverTodos()
        Try
            Dim grdLinha As WrapPanel

            Dim dblValorTela As Double

            Dim CaixaValor As basCaixa
            Dim CaixaSangria As basCaixa

            For intIndex = 0 To Me.stkSangria.Children.Count - 1
                grdLinha = stkSangria.Children(intIndex)

                dblValorTela = 0
                If IsNumeric((CType(grdLinha.Children(2), TextBox).Text)) Then
                    dblValorTela = CType(grdLinha.Children(2), TextBox).Text
                End If

                If dblValorTela > 0 AndAlso dblValorTela <= objListValoresSangria(intIndex).Valortransacao Then

                    CaixaValor = New basCaixa
                    CaixaSangria = New basCaixa

                    CaixaValor.Valortransacao = dblValorTela
                    CaixaValor.Empresa = Config.Empresa
                    CaixaValor.Numeropdv = Me.intPDV
                    CaixaValor.Turno = Me.intTurno
                    CaixaValor.Data = Me.strDataMovimento
                    CaixaValor.Operacao = "C"
                    CaixaValor.Descricao = objListValoresSangria(intIndex).Descricao
                    CaixaValor.Codigotransacao = objListValoresSangria(intIndex).Codigotransacao

                    objListValoresSangria(intIndex).Valortransacao = objListValoresSangria(intIndex).Valortransacao - dblValorTela

                    CaixaSangria = objListValoresCaixa.Find(Function(caixa As basCaixa) caixa.Codigotransacao = CaixaValor.Codigotransacao)
                    If CaixaSangria IsNot Nothing Then
                        CaixaSangria.Valortransacao += CaixaValor.Valortransacao
                    Else
                        Me.objListValoresCaixa.Add(CaixaValor)
                    End If

                End If
            Next

            'Removendo itens com valor zerado
            For Index As Integer = Me.objListValoresSangria.Count - 1 To 0 Step -1
                If objListValoresSangria(Index).Valortransacao = 0 Then
                    objListValoresSangria.Remove(objListValoresSangria(Index))
                End If
            Next

            Me.sbCarregarGridValores()
            Me.sbCarregarGridSangrias()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Saves each queued withdrawal through objNegCaixa and prints one receipt for the whole list.
    ''' It then sets SangriaRealizada and closes.
    ''' </summary>
    Private Sub sbGerarSangria()
        Try
            ' At turn closing, any row left in the available panel blocks saving. Example: with
            ' balances of 100 and 50 and only 100 moved, one row remains, so the warning shows and
            ' nothing is saved.
            If blnFechamento AndAlso stkValores.Children.Count > 0 Then
                MostraMsg.sbMsgOk("É necessário executar a sangria total no fechamento do turno.", "AVISO", ImagemMsg.Alerta)
            Else

                If Me.objListValoresSangria Is Nothing OrElse Me.objListValoresSangria.Count = 0 Then
                    MostraMsg.sbMsgOk("Nenhum valor selecionado para sangria.", "AVISO", ImagemMsg.Alerta)
                Else

                    For Each Caixa As basCaixa In Me.objListValoresSangria

                        'informando que é o primeiro lançamnento deste codigo de transação para esta data
                        Caixa.Sequencial = 1
                        ' This changes the queued entries themselves, so the receipt gets the
                        ' prefixed code as well; a code "12" is saved and printed as "912", "1" as "901"
                        ' (the cash reports take withdrawals from 900 up).
                        Caixa.Codigotransacao = "9" & Format(Caixa.Codigotransacao, "00")
                        ' The time is stored as digits only, with the colons removed from the
                        ' formatted hour.
                        Caixa.Hora = Globais.fnFormatarHora(Now).Replace(":", "")

                        ' Entries are persisted one at a time. An exception stops the loop and
                        ' reaches btnOk_Click, so entries earlier in the list are already saved
                        ' while the form stays open.
                        objNegCaixa.fnPersistir(Caixa)

                    Next

                    ' Printing runs only after every entry was saved, and it receives the entries
                    ' with their prefixed codes.
                    Call Me.sbImprimirSangria(Me.objListValoresSangria)

                    MostraMsg.sbMsgOk("Sangria Realizada.", "AVISO", ImagemMsg.Sucesso)
                    ' Set before closing so the caller sees True once the window has returned.
                    Me.blnSangriaRealizada = True
                    Me.sbSair()

                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Passes the whole list to negImpNFCE together with the terminal and turn for the receipt.
    ''' </summary>
    Private Sub sbImprimirSangria(p_objCaixas As List(Of basCaixa))
        Try
            Dim negImpSangria As New negImpNFCE
            negImpSangria.sbImprimirSangria(p_objCaixas, Me.intPDV, Me.intTurno)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Single exit used by Escape, Cancel and a completed withdrawal.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private objEmpresa As basEmpresa
    Private strLogotipo As String

    ''' <summary>
    ''' True only after sbGerarSangria has saved and printed. Cancelling or closing the window keeps
    ''' the False set in the constructor.
    ''' </summary>
    Public ReadOnly Property SangriaRealizada As Boolean
        Get
            Return blnSangriaRealizada
        End Get
    End Property

    Private blnSangriaRealizada As Boolean
End Class
