' Dialog that asks for a discount on one NFC-e item or, in apportion mode, on the whole note, and
' returns the accepted amount through ValorDesconto. The user types either a value or a
' percentage. On each edit the text is reformatted and the other box and the discounted total are
' recalculated. Enter or the keypad OK button check the discount against the product, salesperson
' and configured limits from negNFCE, asking for a manager PIN where an override is allowed. Only
' an accepted discount closes the dialog with DialogResult True and a nonzero value; Escape or
' cancel closes it with False and zero.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_seg_Seguranca
Imports Configuracao

Class frmDesconto
    ''' <summary>
    ''' Business object that supplies the discount limits and looks up a manager's allowed
    ''' percentage from a PIN.
    ''' </summary>
    Private objNegogio As negNFCE
    ''' <summary>
    ''' Note being discounted; ValorBruto is the base for the whole-note percentage and for the
    ''' total after discount.
    ''' </summary>
    Private objNota As basNFCEExtendida
    ''' <summary>
    ''' Item being discounted; Nothing in apportion mode, which makes sbAtualizaValores use the note
    ''' total instead of Valortotal.
    ''' </summary>
    Private objItem As basNFCEITEM

    ''' <summary>
    ''' Result read by the caller through ValorDesconto; set only when sbVerificaDesconto accepts,
    ''' and reset to zero on cancel.
    ''' </summary>
    Private dblValorDesconto As Double
    ''' <summary>
    ''' True while the percentage box drives the calculation (F11), False while the value box does
    ''' (F12, the starting mode).
    ''' </summary>
    Private blnPercentual As Boolean
    ''' <summary>
    ''' True when the discount is spread over the whole note instead of applied to one item.
    ''' </summary>
    Private blnRateio As Boolean
    ''' <summary>
    ''' Computed once at construction; when any item already has a discount, apportioning is
    ''' refused.
    ''' </summary>
    Private blnItemComDesconto As Boolean


    ''' <summary>
    ''' Per-item constructor: the dialog starts in value mode with no discount, and blnRateio keeps
    ''' its default False.
    ''' </summary>
    Public Sub New(ByVal p_objNegocio As negNFCE, ByVal p_objNota As basNFCEExtendida, ByVal p_objItem As basNFCEITEM)
        Try
            ' Esta chamada é exigida pelo designer.
            InitializeComponent()
            Me.objNegogio = p_objNegocio
            Me.objNota = p_objNota
            Me.objItem = p_objItem
            dblValorDesconto = 0
            blnPercentual = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Whole-note constructor; objItem is left Nothing, which switches the recalculation to the
    ''' note total.
    ''' </summary>
    Public Sub New(ByVal p_objNegocio As negNFCE, ByVal p_objNota As basNFCEExtendida, ByVal p_blnRateio As Boolean)
        Try
            ' Esta chamada é exigida pelo designer.
            InitializeComponent()
            Me.objNegogio = p_objNegocio
            Me.objNota = p_objNota
            Me.objItem = Nothing
            dblValorDesconto = 0
            blnPercentual = False
            Me.blnRateio = p_blnRateio

            'Se algum item já teve desconto não será possível realizar o rateio
            blnItemComDesconto = p_objNota.Itens.Exists(Function(item) item.Valordesconto <> 0)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmDesconto_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try

            ' Each shortcut fires only with no modifier keys held, so Shift+Enter or Ctrl+F11 do
            ' nothing here.
            If (e.Key = Key.Return) And (e.KeyboardDevice.Modifiers = ModifierKeys.None) Then
                'Enter
                sbVerificaDesconto()
            ElseIf (e.Key = Key.Escape) And (e.KeyboardDevice.Modifiers = ModifierKeys.None) Then
                'Escape
                sbSair(False)
            ElseIf (e.Key = Key.F11) And (e.KeyboardDevice.Modifiers = ModifierKeys.None) Then
                'F11
                sbMudaModo(True)
            ElseIf (e.Key = Key.F12) And (e.KeyboardDevice.Modifiers = ModifierKeys.None) Then
                'F12
                sbMudaModo(False)
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Both boxes share this handler. Setting a box's text from code raises TextChanged for that
    ''' box again, so the values pass back through formatting and recalculation.
    ''' </summary>
    Private Sub txtGeral_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtPercentual.TextChanged, txtValor.TextChanged
        Try
            sbTrataEntradaNumerica(sender)
            sbAtualizaValores()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub frmDesconto_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try

            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

#Region "Eventos Componente Teclado"

    ''' <summary>
    ''' The on-screen keypad's cancel and OK buttons map to the same actions as Escape and Enter.
    ''' </summary>
    Private Sub uscTeclado_evCancelar(sender As Object, Texto As String) Handles uscTeclado.evCancelar
        Try
            sbSair(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub uscTeclado_evOk(sender As Object, Texto As String) Handles uscTeclado.evOk
        Try
            sbVerificaDesconto()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region
#Region "Métodos Privados"

    ''' <summary>
    ''' Treats typed digits as cents and shifts them left, like a cash-register entry. Example:
    ''' "1,234" after a new digit has three decimals, so the comma is removed and "1234"/100 becomes
    ''' "12,34". Removing a digit from "12,34" leaves "12,3", which becomes "1,23". Text without a
    ''' comma, "5", becomes "0,05". Text that already has exactly two decimals is left as it is,
    ''' which ends the chain of TextChanged events started by the assignments below. Text that is
    ''' not numeric, or is zero or negative, is reset to "0,00".
    ''' </summary>
    Private Sub sbTrataEntradaNumerica(p_objTextBox As TextBox)
        Dim strEntrada = ""
        Try
            If Not (IsNumeric(p_objTextBox.Text)) Then
                p_objTextBox.Text = "0,00"
            Else
                strEntrada = p_objTextBox.Text
                If CDbl(strEntrada) <= 0 Then
                    p_objTextBox.Text = "0,00"
                Else
                    If strEntrada.IndexOf(",") < 0 Then
                        p_objTextBox.Text = FormatNumber((CDbl(strEntrada) / 100), 2)
                    ElseIf (strEntrada.Split(","c)(1).Length <> 2) Then
                        strEntrada = strEntrada.Replace(",", "")
                        p_objTextBox.Text = FormatNumber((CDbl(strEntrada) / 100), 2)
                    End If
                End If
            End If

            ' The caret goes to the end so the next keystroke is appended after the last decimal,
            ' as the cents shifting expects.
            p_objTextBox.CaretIndex = p_objTextBox.Text.Length + 1

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregarTela()
        Try
            ' The keypad starts writing into the value box, matching the initial value mode and
            ' its highlight.
            Me.uscTeclado.ComponenteAlvo = txtValor

            Me.txtValorTotal.Text = Globais.fnFormataValorMonetario(Me.objNota.ValorBruto, False, False)
            Dim vardblValorDesconto = Me.objNota.Valordesconto
            txtValor.Background = Brushes.LightBlue
            txtValor.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao carrgar a tela.", ex)
        End Try
    End Sub

    Private Sub sbVerificaDesconto()
        Dim strRet = ""
        Try

            Dim blnLiberado As Boolean = False
            ' Thousands separators "." are removed before conversion, so "1.234,56" is read as
            ' 1234,56.
            Dim dblValor As Double = Globais.fnToDbl(txtValor.Text.Replace(".", ""))
            Dim dblPercentual As Double = Globais.fnToDbl(txtPercentual.Text.Replace(".", ""))
            Dim objDesconto As clsDescontosNFCE = Nothing

            ' The item path looks up the limits for this item's product; the apportion path below
            ' passes 0 as the product code.
            If Not blnRateio Then
                objDesconto = objNegogio.fnVerificaDescontos(Config.Empresa, objNota.Vendedor, objItem.Codmat)
            End If

            ' The current user is kept before any PIN prompt runs and is handed to
            ' Config.sbLimparConfig once all checks are done.
            strRet = Config.Usuario
            If blnRateio Then
                objDesconto = objNegogio.fnVerificaDescontos(Config.Empresa, objNota.Vendedor, 0)
                'Não pode verificar se o item tem algum desconto, somente pelo percentual já validado em tela verificar se ultrapassa do escolhido

                If blnItemComDesconto Then
                    MostraMsg.sbMsgOk("Já existe item com desconto, não é possível realizar o rateio", "NFC-e", ImagemMsg.Alerta)
                ElseIf dblValor < objNota.ValorBruto Then
                    ' The salesperson limit is checked before the configured limit. If neither is
                    ' above zero, blnLiberado stays False and the dialog stays open with no
                    ' message.
                    If objDesconto.DescontoVendedor > 0 Then
                        If dblPercentual <= objDesconto.DescontoVendedor Then
                            blnLiberado = True
                        Else
                            ' Repeats the PIN prompt until a manager allows the percentage or the
                            ' user answers No. Example: salesperson limit 10, requested 12,
                            ' manager limit 15 gives a release and a log entry of "12%" with that
                            ' PIN.
                            Do

                                ' Apportion overrides ask for the "DESCMAX" permission, while item
                                ' overrides below ask for "DESCIT".
                                Dim pin = negSeguranca.fnPermissaoUsuario("CALNOTEC", "DESCMAX")
                                ' An empty or blank PIN means no permission was given, so only the
                                ' retry question is shown.
                                If pin.Trim <> "" Then
                                    Dim dblPermissaoVendedor = objNegogio.fnBuscaDescontoGerente(Config.Empresa, pin)

                                    'Pega o valor de desconto permitido
                                    If dblPercentual <= dblPermissaoVendedor Then
                                        blnLiberado = True

                                        'Efetuar o log
                                        sa_glo_Componentes.negLogSistema.sbGravarLogLiberacao(Config.Empresa, Config.Usuario, 4, objNota.Id, "Desconto Rateado realizado com sucesso",
                                                                        dblPercentual & "%", pin)
                                        Exit Do
                                    Else
                                        If MostraMsg.sbMsgSimNao("Usuario sem permissão para este desconto deseja tentar novamente?", "NFC-e", 0) = MsgBoxResult.No Then
                                            Exit Do
                                        End If
                                    End If
                                Else
                                    If MostraMsg.sbMsgSimNao("Usuario sem permissão deseja tentar novamente?", "NFC-e", 0) = MsgBoxResult.No Then
                                        Exit Do
                                    End If
                                End If
                            Loop
                        End If
                    ElseIf objDesconto.DescontoConfigurado > 0 Then
                        If dblPercentual <= objDesconto.DescontoConfigurado Then
                            blnLiberado = True
                        Else
                            Do
                                Dim pin = negSeguranca.fnPermissaoUsuario("CALNOTEC", "DESCMAX")
                                If pin.Trim <> "" Then
                                    Dim dblPermissaoVendedor = objNegogio.fnBuscaDescontoGerente(Config.Empresa, pin)

                                    'Pega o valor de desconto permitido
                                    If dblPercentual <= dblPermissaoVendedor Then
                                        blnLiberado = True

                                        'Efetuar o log
                                        sa_glo_Componentes.negLogSistema.sbGravarLogLiberacao(Config.Empresa, Config.Usuario, 4, objNota.Id, "Desconto Rateado realizado com sucesso",
                                                                        dblPercentual & "%", pin)
                                        Exit Do
                                    Else
                                        If MostraMsg.sbMsgSimNao("Usuario sem permissão para este desconto deseja tentar novamente?", "NFC-e", 0) = MsgBoxResult.No Then
                                            Exit Do
                                        End If
                                    End If
                                Else
                                    If MostraMsg.sbMsgSimNao("Usuario sem permissão deseja tentar novamente?", "NFC-e", 0) = MsgBoxResult.No Then
                                        Exit Do
                                    End If
                                End If
                            Loop
                        End If
                    End If
                Else
                    MostraMsg.sbMsgOk("Desconto ultrapassa o valor total da nota", "NFC-e", ImagemMsg.Alerta)
                End If
            Else

                'O desconto se dará da maneira padrão, verificando primeiro se existe um desconto e permissão para o produto

                If objDesconto.DescontoProduto > 0 Then
                    If dblPercentual <= objDesconto.DescontoProduto Then
                        blnLiberado = True
                    Else
                        MostraMsg.sbMsgOk("Desconto ultrapassa o limite de desconto do produto.", "NFC-e", ImagemMsg.Alerta)
                    End If
                ElseIf objDesconto.DescontoVendedor > 0 Then
                    If dblPercentual <= objDesconto.DescontoVendedor Then
                        blnLiberado = True
                    Else
                        Do

                            Dim pin = negSeguranca.fnPermissaoUsuario("CALNOTEC", "DESCIT")
                            If pin.Trim <> "" Then
                                Dim dblPermissaoVendedor = objNegogio.fnBuscaDescontoGerente(Config.Empresa, pin)

                                'Pega o valor de desconto permitido
                                If dblPercentual <= dblPermissaoVendedor Then
                                    blnLiberado = True

                                    'Efetuar o log
                                    sa_glo_Componentes.negLogSistema.sbGravarLogLiberacao(Config.Empresa, Config.Usuario, 4, objNota.Id, "Desconto no item " & objItem.Sequencia & " de valor: " & objItem.Valortotal,
                                                                    dblPercentual & "%", pin)
                                    Exit Do
                                Else
                                    If MostraMsg.sbMsgSimNao("Usuario sem permissão para este desconto deseja tentar novamente?", "NFC-e", 0) = MsgBoxResult.No Then
                                        Exit Do
                                    End If
                                End If
                            Else
                                If MostraMsg.sbMsgSimNao("Usuario sem permissão deseja tentar novamente?", "NFC-e", 0) = MsgBoxResult.No Then
                                    Exit Do
                                End If
                            End If
                        Loop
                    End If
                ElseIf objDesconto.DescontoConfigurado > 0 Then
                    ' Above the configured limit the discount is refused outright, with no PIN
                    ' prompt.
                    If dblPercentual <= objDesconto.DescontoConfigurado Then
                        blnLiberado = True
                    Else
                        MostraMsg.sbMsgOk("Desconto ultrapassa o limite de desconto configurado para NFC-e.", "NFC-e", ImagemMsg.Alerta)
                    End If
                End If
            End If

            Config.sbLimparConfig(Config.Empresa, strRet)

            If blnLiberado Then
                ' The value from the value box is stored, not the percentage; in percentage mode
                ' sbAtualizaValores has already written the matching value into that box.
                dblValorDesconto = dblValor
                sbSair(True)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao verificar o desconto.", ex)
        End Try
    End Sub


    Private Sub sbAtualizaValores()
        Try
            ' With an item, percentages are taken from the item total and capped at 99. The
            ' remaining amount is still shown against the note's ValorBruto.
            If objItem IsNot Nothing Then
                If blnPercentual Then
                    'O valor
                    If Globais.fnToDbl(txtPercentual.Text) > 99 Then
                        txtPercentual.Text = "99.00"
                    End If

                    txtValor.Text = Globais.fnFormataValorMonetario(objItem.Valortotal * (Globais.fnToDbl(txtPercentual.Text) / 100), False, False)
                    txtValorComDesconto.Text = Globais.fnFormataValorMonetario(objNota.ValorBruto - Globais.fnToDbl(txtValor.Text), False, False)

                Else

                    ' Example: item total 50,00 and value 5,00 give 10%. A value of 60,00 gives
                    ' 120%, so the value is cut back to 99% of the item total, 49,50.
                    txtPercentual.Text = Globais.fnFormataValorMonetario((Globais.fnToDbl(txtValor.Text) / objItem.Valortotal) * 100, False, False)
                    If Globais.fnToDbl(txtPercentual.Text) > 99 Then
                        txtValor.Text = Globais.fnFormataValorMonetario(objItem.Valortotal * 0.99, False, False)

                    End If
                    txtValorComDesconto.Text = Globais.fnFormataValorMonetario(objNota.ValorBruto - Globais.fnToDbl(txtValor.Text), False, False)

                End If
            ElseIf objNota IsNot Nothing Then

                If blnPercentual Then
                    'O valor
                    txtValor.Text = Globais.fnFormataValorMonetario(objNota.ValorBruto * (Globais.fnToDbl(txtPercentual.Text) / 100), False, False)
                    txtValorComDesconto.Text = Globais.fnFormataValorMonetario(objNota.ValorBruto - Globais.fnToDbl(txtValor.Text), False, False)

                Else
                    txtPercentual.Text = Globais.fnFormataValorMonetario((Globais.fnToDbl(txtValor.Text) / objNota.ValorBruto) * 100, False, False)
                    txtValorComDesconto.Text = Globais.fnFormataValorMonetario(objNota.ValorBruto - Globais.fnToDbl(txtValor.Text), False, False)

                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao atualizar os valores.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the requested mode differs from the current one. It moves the keypad target,
    ''' the highlight and the focus to the box that now drives the calculation.
    ''' </summary>
    Private Sub sbMudaModo(p_blnPercentual As Boolean)
        Try
            If p_blnPercentual And Not blnPercentual Then
                'Alterar
                blnPercentual = p_blnPercentual
                Me.uscTeclado.ComponenteAlvo = txtPercentual
                grdPercentual.Background = Brushes.LightBlue

                txtValor.Background = Brushes.Transparent
                txtPercentual.Focus()

            ElseIf Not p_blnPercentual And blnPercentual Then
                'Alterar
                blnPercentual = p_blnPercentual

                Me.uscTeclado.ComponenteAlvo = txtValor
                txtValor.Background = Brushes.LightBlue

                grdPercentual.Background = Brushes.Transparent
                txtValor.Focus()
            End If
        Catch ex As Exception
            Throw New Exception("Erro mudar o modo da tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing with False also zeroes the stored value, so a caller reading ValorDesconto after a
    ''' cancel gets 0.
    ''' </summary>
    Private Sub sbSair(p_blnOk As Boolean)
        Try
            If p_blnOk Then
                Me.DialogResult = True
            Else
                Me.DialogResult = False
                dblValorDesconto = 0
            End If
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair da tela.", ex)
        End Try
    End Sub

#End Region

#Region "Propriedades Privadas"

    ''' <summary>
    ''' Read by the caller after the dialog closes. It is nonzero only when the dialog closed
    ''' through an accepted discount.
    ''' </summary>
    Public ReadOnly Property ValorDesconto As Double
        Get
            Return dblValorDesconto
        End Get
    End Property

#End Region
End Class
