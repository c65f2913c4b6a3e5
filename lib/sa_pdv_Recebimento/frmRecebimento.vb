' The control is a WPF panel built entirely in code. Each Adicionar click turns the typed value
' and the chosen kind into a basCaixa kept in objPagamentos. sbAtualizaRestante then shows what is
' still owed and proposes it as the next value. Once the rounded sum reaches the total, the whole
' list goes to fnReceber, and its result is raised through evConfirmar. Any failure empties the
' list so entry starts over.
Imports System.Windows
Imports System.Windows.Controls
Imports sa_glo_FuncoesGlobais

''' <summary>
''' The payment screen the sale shows in place of its product entry: the kind of payment and its value are added one by
''' one until they cover the note; then the payments are written (negRecebimento.fnReceber) and evConfirmar hands them
''' back with the change. evCancelar gives the payment up.
''' </summary>
Public Class frmRecebimento
    Inherits UserControl

    Public Event evConfirmar(ByVal p_objRetorno As clsRecebimentoRetorno)
    Public Event evCancelar()

    Private objNegocio As negRecebimento
    Private intNumeroPdv As Integer
    Private intIdNFCE As Integer
    Private dblValor As Double
    Private blnPermiteTroco As Boolean
    ''' <summary>
    ''' Holds the payments added so far, and both the remaining amount and the completion test are
    ''' computed from this list alone.
    ''' </summary>
    Private objPagamentos As New List(Of basCaixa)

    Private cmbTipo As New ComboBox
    Private txtValor As New TextBox With {.FontSize = 24}
    Private lstPagamentos As New ListBox
    Private lblRestante As New Label With {.FontSize = 24, .FontWeight = FontWeights.Bold}

    Public Sub New(ByVal p_objNegocio As negRecebimento, ByVal p_intNumeroPdv As Integer, ByVal p_intIdNFCE As Integer,
                   ByVal p_dblValor As Double, ByVal p_blnPermiteTroco As Boolean)
        objNegocio = p_objNegocio
        intNumeroPdv = p_intNumeroPdv
        intIdNFCE = p_intIdNFCE
        dblValor = p_dblValor
        blnPermiteTroco = p_blnPermiteTroco

        ' Both card entries map to kind 8, so only the Key text tells credit from debit when a
        ' payment is built.
        cmbTipo.ItemsSource = {New KeyValuePair(Of String, basCaixa.enmTipoTransacao)("DINHEIRO", basCaixa.enmTipoTransacao.rcvMoneyDinheiro),
                               New KeyValuePair(Of String, basCaixa.enmTipoTransacao)("CARTAO DE CREDITO", basCaixa.enmTipoTransacao.rcvMoneyCartaoCredito),
                               New KeyValuePair(Of String, basCaixa.enmTipoTransacao)("CARTAO DE DEBITO", basCaixa.enmTipoTransacao.rcvMoneyCartaoDebito),
                               New KeyValuePair(Of String, basCaixa.enmTipoTransacao)("CHEQUE", basCaixa.enmTipoTransacao.rcvMoneyCheque)}
        cmbTipo.DisplayMemberPath = "Key"
        cmbTipo.SelectedIndex = 0

        ' IsDefault and IsCancel bind Enter and Esc to these two buttons.
        Dim btnAdicionar As New Button With {.Content = "Adicionar (Enter)", .IsDefault = True, .Margin = New Thickness(2)}
        Dim btnCancelar As New Button With {.Content = "Cancelar (Esc)", .IsCancel = True, .Margin = New Thickness(2)}
        AddHandler btnAdicionar.Click, AddressOf btnAdicionar_Click
        AddHandler btnCancelar.Click, Sub() RaiseEvent evCancelar()

        Dim stkTela As New StackPanel With {.Margin = New Thickness(5)}
        stkTela.Children.Add(New Label With {.Content = "Total: " & Globais.fnFormataValorMonetario(dblValor, 2, False, False), .FontSize = 24})
        stkTela.Children.Add(lblRestante)
        stkTela.Children.Add(cmbTipo)
        stkTela.Children.Add(txtValor)
        stkTela.Children.Add(btnAdicionar)
        stkTela.Children.Add(btnCancelar)
        stkTela.Children.Add(lstPagamentos)
        Content = stkTela

        sbAtualizaRestante()
        AddHandler Loaded, Sub() txtValor.Focus()
    End Sub

    Private Sub sbAtualizaRestante()
        ' The remainder is rounded to two places and floored at 0, so a note that is paid or
        ' overpaid shows 0. For example, a total of 100.00 with payments of 60.00 and 50.00 gives
        ' -10, which is shown as 0.00.
        Dim dblRestante As Double = Math.Max(Globais.fnArredondar(dblValor - objPagamentos.Sum(Function(Pagamento) Pagamento.Valortransacao), 2), 0)
        lblRestante.Content = "Restante: " & Globais.fnFormataValorMonetario(dblRestante, 2, False, False)
        ' Proposing the remainder and selecting it lets Enter pay the rest, or lets typing replace
        ' it.
        txtValor.Text = Globais.fnFormataValorMonetario(dblRestante, 2, False, False)
        txtValor.SelectAll()
    End Sub

    Private Sub btnAdicionar_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim dblPagamento As Double = Globais.fnToDbl(txtValor.Text)
            ' A value that is not above 0 adds nothing and leaves the screen as it was.
            If dblPagamento <= 0 Then Exit Sub

            Dim objTipo As KeyValuePair(Of String, basCaixa.enmTipoTransacao) = cmbTipo.SelectedItem
            ' Both cards are of kind 8; a credit card is financed at sight ("A"), a debit card not at all.
            objPagamentos.Add(New basCaixa With {.Tipotransacao = CStr(CInt(objTipo.Value)), .Descricao = objTipo.Key, .Valortransacao = dblPagamento,
                                                 .Tipofinanciamento = If(objTipo.Key = "CARTAO DE CREDITO", "A", "")})
            lstPagamentos.Items.Add(objTipo.Key & "  " & Globais.fnFormataValorMonetario(dblPagamento, 2, False, False))

            ' Both sides are rounded to two places before comparing. For example, a total of 50.10
            ' paid as 30.00 and 20.10 completes, and an overpayment also completes, with
            ' blnPermiteTroco passed on to fnReceber.
            If Globais.fnArredondar(objPagamentos.Sum(Function(Pagamento) Pagamento.Valortransacao), 2) >= Globais.fnArredondar(dblValor, 2) Then
                RaiseEvent evConfirmar(objNegocio.fnReceber(intNumeroPdv, intIdNFCE, dblValor, blnPermiteTroco, objPagamentos))
            Else
                sbAtualizaRestante()
            End If
        Catch ex As Exception
            ' On any error, including one from fnReceber, every added payment is dropped and the
            ' remainder is reset to the full total before the message is shown.
            objPagamentos.Clear()
            lstPagamentos.Items.Clear()
            sbAtualizaRestante()
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

End Class
