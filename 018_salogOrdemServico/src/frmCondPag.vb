Imports sa_glo_FuncoesGlobais
Imports sa_log_Documento


Partial Friend Class frmCondPag
    Inherits System.Windows.Forms.Form

    Private objNegOrdemServico As negordemServico
    ''' <summary>
    ''' Bound as the DataSource of CbmQtdParc, so SelectedIndex is always the installment count
    ''' minus one: choosing "3" gives index 2, and every loop "For i = 0 To
    ''' CbmQtdParc.SelectedIndex" then visits rows 0, 1 and 2.
    ''' </summary>
    Dim strParcelas As String() = New String() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"}
    ''' <summary>
    ''' These five lists are filled in the same row order by sbCarregarCbmQtd, so index i in each
    ''' one refers to installment i+1; the shared handlers find their row with IndexOf on the
    ''' sender.
    ''' </summary>
    Dim objParc As List(Of Label)
    Dim objmtbQtdDias As List(Of MaskedTextBox)
    Dim objmtbDtPag As List(Of MaskedTextBox)
    Dim objtxtValor As List(Of TextBox)
    Dim objlblDiaSem As List(Of Label)
    ''' <summary>
    ''' Order value passed in as p_CondPag; sbCarregaParcelas divides it into the installments and
    ''' writes it into both total labels.
    ''' </summary>
    Dim dblValorPedido As Double
    Dim dblValor As Double
    Dim strDataOS As String
    Dim dblDataAux2 As Double
    ''' <summary>
    ''' Now is turned into text once, when the form is created, and every days-to-date and
    ''' date-to-days conversion measures from this value, so day counts are relative to the moment
    ''' the form opened.
    ''' </summary>
    Dim strDataAtual As String = Now
    Dim blnPagRelaziado As Boolean

    ''' <summary>
    ''' Output read by the caller: "Avista" or "Parcelado" after a successful save; an empty value
    ''' means no option was accepted.
    ''' </summary>
    Public strTpSelecionado As String
    Public intQtdParc As Integer
    ''' <summary>
    ''' Value of each accepted installment, indexes 0 to 9, matching the ten rows.
    ''' </summary>
    Public dblValParc(9) As Double

    ''' <summary>
    ''' Set to a fixed string by sbSalva for cash payment and emptied by sbLimpar.
    ''' </summary>
    Public strGuardaData As String
    Dim strTpCondPag As String
    ''' <summary>
    ''' Written directly by sbValidarDtParcelas and read by sbSalva right after the call.
    ''' </summary>
    Dim blnValidParc As Boolean
    Dim intGuardaQtdDias As Integer
    ''' <summary>
    ''' True for an already paid order: sbCarregaTela shows the stored installments read-only, the
    ''' OK button is disabled and Enter does not save.
    ''' </summary>
    Dim blnPago As Boolean
    ''' <summary>
    ''' Per-row copies of the days and dates captured by sbSalva for the caller.
    ''' </summary>
    Dim intListGuardaQtdDias(9) As Integer
    Dim strGuardaDatas(9) As String
    ''' <summary>
    ''' Shared counter: sbPreecheValorParcPgs and sbLimpar declare no local i, so their loops use
    ''' and leave their value in this field.
    ''' </summary>
    Dim i As Integer
    Dim intSeq As Integer

#Region "Eventos"


    ''' <summary>
    ''' Leaves the order data at defaults, so the order value is 0 and the terms type empty when the
    ''' form loads.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        Try
            ' Chamada exigida pelo Windows Form Designer.
            InitializeComponent()
            'Instanciando objeto de negocio
            objNegOrdemServico = New negordemServico(p_intEmpresa, p_strUsuario)
        Catch ex As Exception


            Throw
        End Try


    End Sub

    ''' <summary>
    ''' p_CondPag carries the order value as text and p_intSeq selects the stored installments shown
    ''' when p_blnPago is True.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_CondPag As String, ByVal p_tpCondPag As String, ByVal p_blnPago As Boolean, ByVal p_intSeq As Integer)

        Try
            ' Chamada exigida pelo Windows Form Designer.
            InitializeComponent()

            'Instanciando objeto de negocio
            objNegOrdemServico = New negordemServico(p_intEmpresa, p_strUsuario)


            ' Implicit String-to-Double conversion; text that is not a number raises here and the
            ' Catch below rethrows it to the code creating the form.
            dblValorPedido = p_CondPag
            ' Outputs start empty, so a caller that reads them after the form was closed without
            ' saving sees no option and zero installments.
            strTpSelecionado = ""
            intQtdParc = 0
            strTpCondPag = p_tpCondPag
            blnPago = p_blnPago
            intSeq = p_intSeq
            ' The terms type is also shown as the form title.
            Titulo.Texto = p_tpCondPag

        Catch ex As Exception


            Throw
        End Try


    End Sub

    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            ' sbSair catches and shows its own errors, so this wrapper only sees failures raised
            ' outside it.
            sbSair()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' sbSalva handles its own errors the same way; the OK button is disabled for paid
            ' orders by sbCarregaTela.
            sbSalva()
        Catch ex As Exception
            Throw New Exception("Erro ao Salva", ex)
        End Try
    End Sub


    Private Sub frmCondPag_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape goes through sbSair, which asks for confirmation when not in cash mode.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then 'Cancelar
                sbSair()

            End If

            If e.KeyCode = Keys.Return And e.Modifiers = Keys.None Then
                'Salva
                If Not blnPago Then
                    sbSalva()
                End If


            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub frmCondPag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Builds the row lists before anything else touches them, then puts the cursor in the
            ' first days field.
            sbCarregaTela(strTpCondPag)
            mtbQtdDias.Focus()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub CbxQtdParc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbmQtdParc.SelectedIndexChanged
        Try
            ' In cash mode the count stays fixed at one and the rows are not rebuilt here;
            ' cbxVista_Click rebuilds them itself.
            If cbxVista.Checked Then
                CbmQtdParc.Enabled = False
            Else
                CbmQtdParc.Enabled = True
                sbCarregaParcelas()
            End If


        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Checking cash forces the count back to "1" and clears the first row's days, which through
    ''' mtbQtdDias_TextChanged also clears its date and weekday; the rows are then rebuilt with the
    ''' whole value in row one.
    ''' </summary>
    Private Sub cbxVista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxVista.Click

        If cbxVista.Checked Then
            CbmQtdParc.Enabled = False
            ' Setting SelectedIndex raises CbxQtdParc_SelectedIndexChanged, which does nothing
            ' more because cash is already checked, so the rebuild happens only once, at the end
            ' of this method.
            CbmQtdParc.SelectedIndex = 0
            mtbQtdDias.Text = ""
        Else
            CbmQtdParc.Enabled = True
            CbmQtdParc.Focus()
        End If

        sbCarregaParcelas()
    End Sub

    Private Sub mtbDtPag_GotFocus(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles _
                                  mtbDtPag.GotFocus, mtbDtPag2.GotFocus, mtbDtPag3.GotFocus, mtbDtPag4.GotFocus, _
                                  mtbDtPag5.GotFocus, mtbDtPag6.GotFocus, mtbDtPag7.GotFocus, mtbDtPag8.GotFocus, _
                                  mtbDtPag9.GotFocus, mtbDtPag10.GotFocus
        ' Finds which of the ten rows raised the event by its position in the list built by
        ' sbCarregarCbmQtd.
        Dim i As Integer = objmtbDtPag.IndexOf(CType(sender, MaskedTextBox))

        Try

            ' Selecting the whole text makes typing replace the old date instead of inserting into
            ' the mask.
            objmtbDtPag(i).SelectionStart = 0
            objmtbDtPag(i).SelectionLength = Len(objmtbDtPag(i).Text)


        Catch ex As Exception
            Throw New Exception("Erro ao gotfocus da data", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Converts a typed date back into days: a date 30 days after the form opened writes 30 into
    ''' the row's days field, and that write raises mtbQtdDias_TextChanged, which recomputes the
    ''' date from the days in dd/MM/yyyy form.
    ''' </summary>
    Private Sub mtbDtPag_LostFocus(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles mtbDtPag.LostFocus, mtbDtPag2.LostFocus, _
                                   mtbDtPag3.LostFocus, mtbDtPag4.LostFocus, mtbDtPag5.LostFocus, _
                                   mtbDtPag6.LostFocus, mtbDtPag7.LostFocus, mtbDtPag8.LostFocus, _
                                   mtbDtPag9.LostFocus, mtbDtPag10.LostFocus
        Dim i As Integer = objmtbDtPag.IndexOf(CType(sender, MaskedTextBox))
        Try

            Dim strDataCliente As String = objmtbDtPag(i).Text.Trim
            Dim strDataAtual As String = Me.strDataAtual

            ' Skips an empty field and one holding only the mask's separators.
            If objmtbDtPag(i).Text.Trim <> "" And objmtbDtPag(i).Text.Trim <> " / / " Then
                If IsDate(strDataCliente) Then

                    ' DateDiff with "d" counts calendar day boundaries and ignores the time held
                    ' in strDataAtual, so the date of opening or any earlier date gives 0 or less
                    ' and is refused.
                    If DateDiff("d", strDataAtual, strDataCliente) > 0 Then

                        objlblDiaSem(i).Text = fnDiaSemana(Weekday(CDate(strDataCliente)))
                        objmtbQtdDias(i).Text = DateDiff("d", strDataAtual, strDataCliente)


                    Else
                        mtbDtPag.Focus()
                        sa_glo_Componentes.MostraMsg.sbMsgOk("Data invalida", "AVISO", sa_glo_Componentes.ImagemMsg.Alerta, sa_glo_Componentes.ImagemMsg.Nenhuma)
                    End If

                End If
            End If

        Catch ex As Exception

            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub mtbQtdDias_GotFocus(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles mtbQtdDias.GotFocus, mtbQtdDias2.GotFocus, mtbQtdDias3.GotFocus, _
                                    mtbQtdDias4.GotFocus, mtbQtdDias5.GotFocus, mtbQtdDias6.GotFocus, _
                                    mtbQtdDias7.GotFocus, mtbQtdDias8.GotFocus, mtbQtdDias9.GotFocus, mtbQtdDias10.GotFocus
        ' Same row lookup as the date handlers, but against the days list.
        Dim i As Integer = objmtbQtdDias.IndexOf(CType(sender, MaskedTextBox))
        Try
            objmtbQtdDias(i).SelectionStart = 0
            objmtbQtdDias(i).SelectionLength = Len(objmtbQtdDias(i).Text)


        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub mtbQtdDias_LostFocus(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles mtbQtdDias.LostFocus, mtbQtdDias2.LostFocus, mtbQtdDias3.LostFocus, _
                                     mtbQtdDias4.LostFocus, mtbQtdDias5.LostFocus, mtbQtdDias6.LostFocus, _
                                     mtbQtdDias7.LostFocus, mtbQtdDias8.LostFocus, _
                                     mtbQtdDias9.LostFocus, mtbQtdDias10.LostFocus
        Try

            ' Recomputes the average term each time a days field is left.
            sbMostrarPrazoMedio()

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Whenever any days field changes, every visible row is recalculated, not only the one that
    ''' changed: its date becomes the opening moment plus its days, and its weekday name follows
    ''' that date.
    ''' </summary>
    Private Sub mtbQtdDias_TextChanged(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles mtbQtdDias.TextChanged, mtbQtdDias2.TextChanged, _
                                       mtbQtdDias3.TextChanged, mtbQtdDias4.TextChanged, mtbQtdDias5.TextChanged, _
                                       mtbQtdDias5.TextChanged, _
                                       mtbQtdDias6.TextChanged, mtbQtdDias7.TextChanged, mtbQtdDias8.TextChanged, _
                                       mtbQtdDias9.TextChanged, mtbQtdDias10.TextChanged
        Try

            ' For paid orders the dates loaded by sbPreecheValorParcPgs must not be overwritten by
            ' values derived from days.
            If Not blnPago Then


                Dim i As Integer
                Dim strDataAtual As String
                Dim strData As String
                For i = 0 To CbmQtdParc.SelectedIndex
                    If objmtbQtdDias(i).Text.Trim <> "" Then
                        strDataAtual = Me.strDataAtual
                        dblDataAux2 = CDbl(objmtbQtdDias(i).Text.Trim)
                        ' DateAdd with "d" keeps the time of strDataAtual, and the Format call
                        ' drops it: 30 days gives the calendar date 30 days after opening.
                        strData = Format(DateAdd("d", dblDataAux2, strDataAtual), "dd/MM/yyyy")
                        objmtbDtPag(i).Text = strData
                        ' Reading the text back parses what the masked box actually holds.
                        strData = objmtbDtPag(i).Text
                        ' Weekday with its default first day returns 1 for Sunday through 7 for
                        ' Saturday, the range fnDiaSemana maps.
                        objlblDiaSem(i).Text = fnDiaSemana(Weekday(CDate(strData)))
                    Else
                        ' A row with blank days has no due date, so the date and weekday are
                        ' cleared together.
                        objmtbDtPag(i).Text = ""
                        objlblDiaSem(i).Text = ""
                    End If
                Next
            End If

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtValor_GotFocus(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles txtValor.GotFocus, txtValor2.GotFocus, txtValor3.GotFocus, txtValor4.GotFocus, _
                                  txtValor5.GotFocus, txtValor6.GotFocus, txtValor7.GotFocus, txtValor8.GotFocus, _
                                  txtValor9.GotFocus, txtValor10.GotFocus
        ' Same row lookup for the value boxes.
        Dim i As Integer = objtxtValor.IndexOf(CType(sender, TextBox))
        Try
            objtxtValor(i).SelectionStart = 0
            objtxtValor(i).SelectionLength = Len(objtxtValor(i).Text)


        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtValor_LostFocus(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles txtValor.LostFocus, txtValor2.LostFocus, txtValor3.LostFocus, _
                                   txtValor4.LostFocus, txtValor5.LostFocus, txtValor6.LostFocus, txtValor7.LostFocus, _
                                   txtValor8.LostFocus, txtValor9.LostFocus, txtValor10.LostFocus
        Dim i As Integer = objtxtValor.IndexOf(CType(sender, TextBox))
        Try


            ' A blank value or a lone comma becomes "0,00", the exact text sbSalva refuses as a
            ' zero installment.
            If objtxtValor(i).Text.Trim = "" Or objtxtValor(i).Text.Trim = "," Then
                objtxtValor(i).Text = "0,00"
            Else
                ' Other input is rewritten in the comma-decimal form used by every other value on
                ' this form.
                objtxtValor(i).Text = Globais.fnFormataValor(objtxtValor(i).Text)
            End If

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lblTotNota as the sum of the visible value boxes each time any of them changes,
    ''' including changes written by sbCarregaParcelas, so the label always follows the rows.
    ''' </summary>
    Private Sub txtValor_TextChanged(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles txtValor.TextChanged, txtValor2.TextChanged, _
                                     txtValor3.TextChanged, txtValor4.TextChanged, txtValor5.TextChanged, _
                                     txtValor6.TextChanged, txtValor7.TextChanged, txtValor8.TextChanged, _
                                     txtValor9.TextChanged, txtValor10.TextChanged
        Try
            Dim i As Integer
            ' Starting from 0 and adding each row to the current label keeps a running total:
            ' 33,33 + 33,33 + 33,34 gives 100,00.
            lblTotNota.Text = 0

            For i = 0 To CbmQtdParc.SelectedIndex

                ' Blank and comma-only boxes are skipped because CDbl cannot read them.
                If objtxtValor(i).Text.Trim <> "" And objtxtValor(i).Text.Trim <> "," Then
                    lblTotNota.Text = Globais.fnFormataValor(CDbl(objtxtValor(i).Text) + CDbl(lblTotNota.Text))
                End If
            Next

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Rotinas"

    Private Sub sbSair()

        Try


            ' Confirmation is asked only in installment mode; leaving cash mode closes at once,
            ' and the outputs keep whatever an earlier successful save set.
            If Not cbxVista.Checked Then
                If sa_glo_Componentes.MostraMsg.sbMsgOkCancel("Deseja Realmente sair da Condição de Pagamento..", "ORDEM SERVIÇO", sa_glo_Componentes.ImagemMsg.Alerta, 0) = MsgBoxResult.Ok Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub


    ''' <summary>
    ''' Cash mode skips validation and records a single payment; installment mode validates days,
    ''' then accepts rows one by one and stops at the first row that fails the totals or zero-value
    ''' rule, clearing all outputs through sbLimpar so the form stays open.
    ''' </summary>
    Private Sub sbSalva()
        Try
            Dim i As Integer
            Dim intString As Integer
            If cbxVista.Checked Then
                blnValidParc = True
            Else
                ' blnValidParc is passed by value, but the called method sets the field itself,
                ' which is what the next line reads.
                sbValidarDtParcelas(blnValidParc)
            End If

            If blnValidParc Then

                If cbxVista.Checked Then
                    ' i has not been assigned yet and is 0, so these lines work on the first row,
                    ' the only one visible in cash mode.
                    txtValor.Text = objtxtValor(i).Text.Trim
                    mtbQtdDias.Text = objmtbQtdDias(i).Text.Trim
                    mtbDtPag.Text = objmtbDtPag(i).Text.Trim
                    lblDiaSem.Text = objlblDiaSem(i).Text.Trim
                    strTpSelecionado = "Avista"
                    intQtdParc = 1
                    strGuardaData = "88888888"
                    If mtbQtdDias.Text <> "" Then
                        ' Implicit text-to-Integer conversion; cash mode clears the days field
                        ' when checked, so this is only reached if the user typed days afterwards.
                        intGuardaQtdDias = mtbQtdDias.Text
                    End If

                Else
                    ' Index of the last visible row, e.g. 2 for three installments.
                    intString = CbmQtdParc.SelectedIndex


                    For i = 0 To intString
                        ' The totals are compared as formatted text, so "100,00" against "100,00"
                        ' passes; a row valued "0,00" stops the loop even when the totals agree.
                        If lblTotItens.Text.Trim = lblTotNota.Text.Trim And objtxtValor(i).Text.Trim <> "0,00" Then
                            objtxtValor(i).Text = objtxtValor(i).Text.Trim
                            objmtbQtdDias(i).Text = objmtbQtdDias(i).Text.Trim
                            objmtbDtPag(i).Text = objmtbDtPag(i).Text.Trim
                            objlblDiaSem(i).Text = objlblDiaSem(i).Text.Trim
                            ' Counts only accepted rows, starting from the 0 set by the
                            ' constructor or by sbLimpar.
                            intQtdParc = intQtdParc + 1
                            If objmtbQtdDias(i).Text.Trim <> "" And objtxtValor(i).Text.Trim <> "" Then

                                intListGuardaQtdDias(i) = CInt(objmtbQtdDias(i).Text.Trim)
                                strGuardaDatas(i) = objmtbDtPag(i).Text.Trim
                                ' Implicit conversion of the formatted text, e.g. "33,34", into
                                ' the Double output for that row.
                                dblValParc(i) = objtxtValor(i).Text.Trim


                            End If
                            ' Set on every accepted row; if a later row fails, sbLimpar empties it
                            ' again so the check below does not close the form.
                            strTpSelecionado = "Parcelado"
                        Else

                            If lblTotItens.Text.Trim <> lblTotNota.Text.Trim Then
                                sa_glo_Componentes.MostraMsg.sbMsgOk("Os valores total do item e total da nota não podem ser diferente favor verificar se houve alteração das parcelas .", "CONDIÇÃO DE PAGAMENTO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                            End If

                            If objtxtValor(i).Text.Trim = "0,00" Then
                                sa_glo_Componentes.MostraMsg.sbMsgOk("Os valores das parcelas não podem ser zero,Veja a quantidade de parcelas mais cabiveis .", "CONDIÇÃO DE PAGAMENTO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)

                            End If

                            ' Undoes what the earlier rows of this loop stored, so a rejected save
                            ' leaves no partial result for the caller.
                            sbLimpar()

                            Exit For
                        End If

                    Next

                End If
                ' An empty type means either validation failed or a row was rejected, and the form
                ' stays open for corrections.
                If strTpSelecionado <> "" Then
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Opção de pagamento escolhida com sucesso.", "CONDIÇÃO DE PAGAMENTO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)

                    Me.Close()
                End If
            End If

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Average term: the days of the visible rows are added and divided by the count, Val reading a
    ''' blank field as 0; days 30, 60 and 90 give 180 / 3 = 60, and assigning to an Integer rounds
    ''' any fraction.
    ''' </summary>
    Private Sub sbMostrarPrazoMedio()
        Dim intPrazo As Integer

        Try
            ' Val reads the combo text, so an empty or non-numeric text skips the division and
            ' keeps the average at 0.
            If Val(CbmQtdParc.Text) >= 1 Then


                Dim i As Integer

                For i = 0 To CbmQtdParc.SelectedIndex
                    intPrazo = intPrazo + Val(objmtbQtdDias(i).Text)

                Next

                intPrazo = intPrazo / CbmQtdParc.Text

            Else

                intPrazo = 0
            End If


        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' Header texts come first; then the row lists are built before sbCarregaParcelas or
    ''' sbPreecheValorParcPgs index them, which is why sbCarregarCbmQtd is called in both branches.
    ''' </summary>
    Private Sub sbCarregaTela(p_tpCondPag As String)
        Dim i As Integer
        Try

            ' The version shown is the file version of the running assembly.
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.Empresa


            If Not blnPago Then

                btnOk.Enabled = True
                btnSair.Enabled = True

                sbCarregarCbmQtd()
                sbCarregaParcelas()
                ' i is never assigned in this method and is 0, so this targets the first row's
                ' value box.
                objtxtValor(i).Enabled = False

            Else
                btnOk.Enabled = False
                btnSair.Enabled = True
                cbxVista.Enabled = False
                cbxParc.Enabled = False
                sbCarregarCbmQtd()
                objtxtValor(i).Enabled = False
                lblTotItens.Enabled = False
                lblTotNota.Enabled = False
                ' Paid orders show the stored installments for the sequence given to the
                ' constructor instead of a fresh split.
                sbPreecheValorParcPgs(intSeq)


            End If


        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregarCbmQtd()
        Try
            ' Clearing Items before binding avoids mixing loose items with the bound array;
            ' SelectedIndex 0 then selects "1".
            CbmQtdParc.Items.Clear()
            CbmQtdParc.DataSource = strParcelas

            CbmQtdParc.SelectedIndex = 0

            ' The lists are rebuilt on each call and filled in row order, keeping index i of all
            ' five lists on the same installment row.
            objParc = New List(Of Label)
            objlblDiaSem = New List(Of Label)
            objmtbDtPag = New List(Of MaskedTextBox)
            objmtbQtdDias = New List(Of MaskedTextBox)
            objtxtValor = New List(Of TextBox)

            objParc.Add(lblParc)
            objParc.Add(lblParc2)
            objParc.Add(lblParc3)
            objParc.Add(lblParc4)
            objParc.Add(lblParc5)
            objParc.Add(lblParc6)
            objParc.Add(lblParc7)
            objParc.Add(lblParc8)
            objParc.Add(lblParc9)
            objParc.Add(lblParc10)

            objlblDiaSem.Add(lblDiaSem)
            objlblDiaSem.Add(lblDiaSem2)
            objlblDiaSem.Add(lblDiaSem3)
            objlblDiaSem.Add(lblDiaSem4)
            objlblDiaSem.Add(lblDiaSem5)
            objlblDiaSem.Add(lblDiaSem6)
            objlblDiaSem.Add(lblDiaSem7)
            objlblDiaSem.Add(lblDiaSem8)
            objlblDiaSem.Add(lblDiaSem9)
            objlblDiaSem.Add(lblDiaSem10)

            objmtbDtPag.Add(mtbDtPag)
            objmtbDtPag.Add(mtbDtPag2)
            objmtbDtPag.Add(mtbDtPag3)
            objmtbDtPag.Add(mtbDtPag4)
            objmtbDtPag.Add(mtbDtPag5)
            objmtbDtPag.Add(mtbDtPag6)
            objmtbDtPag.Add(mtbDtPag7)
            objmtbDtPag.Add(mtbDtPag8)
            objmtbDtPag.Add(mtbDtPag9)
            objmtbDtPag.Add(mtbDtPag10)

            objmtbQtdDias.Add(mtbQtdDias)
            objmtbQtdDias.Add(mtbQtdDias2)
            objmtbQtdDias.Add(mtbQtdDias3)
            objmtbQtdDias.Add(mtbQtdDias4)
            objmtbQtdDias.Add(mtbQtdDias5)
            objmtbQtdDias.Add(mtbQtdDias6)
            objmtbQtdDias.Add(mtbQtdDias7)
            objmtbQtdDias.Add(mtbQtdDias8)
            objmtbQtdDias.Add(mtbQtdDias9)
            objmtbQtdDias.Add(mtbQtdDias10)
            ' Mono's MaskedTextBox gives its Text with the prompt characters ("6__" for 6 days), which CDbl refuses:
            ' blank prompts leave text that Trim and CDbl read, as Windows gives it.
            objmtbQtdDias.ForEach(Sub(m) m.PromptChar = " "c)

            ' Value boxes keep the default prompt handling because they are plain TextBox
            ' controls.
            objtxtValor.Add(txtValor)
            objtxtValor.Add(txtValor2)
            objtxtValor.Add(txtValor3)
            objtxtValor.Add(txtValor4)
            objtxtValor.Add(txtValor5)
            objtxtValor.Add(txtValor6)
            objtxtValor.Add(txtValor7)
            objtxtValor.Add(txtValor8)
            objtxtValor.Add(txtValor9)
            objtxtValor.Add(txtValor10)

        Catch ex As Exception

            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes both totals, shows rows 0 to SelectedIndex and hides and clears the rest, writes
    ''' an even split into the visible rows and then moves the rounding difference into one row so
    ''' the rows add up to the order value.
    ''' </summary>
    Private Sub sbCarregaParcelas()
        Dim i As Integer
        Dim dblVlParc As Double
        Dim dblResultPar As Double

        Try

            ' An empty items-total label zeroes the order value, so every installment is written
            ' as zero and the labels stay empty.
            If lblTotItens.Text.Trim = "" Then

                dblValorPedido = 0
            Else
                lblTotItens.Text = Globais.fnFormataValor(dblValorPedido)
                lblTotNota.Text = Globais.fnFormataValor(dblValorPedido)
            End If

            For i = 0 To 9
                If i <= CbmQtdParc.SelectedIndex Then

                    objParc(i).Visible = True
                    objtxtValor(i).Visible = True
                    objmtbQtdDias(i).Visible = True
                    objmtbDtPag(i).Visible = True
                    objlblDiaSem(i).Visible = True

                    objmtbQtdDias(i).Enabled = True
                    objtxtValor(i).Enabled = True
                    objmtbDtPag(i).Enabled = True
                Else

                    ' Clearing hidden rows keeps stale values out of the loops over 0 to
                    ' SelectedIndex and out of lblTotNota.
                    objlblDiaSem(i).Text = ""
                    objmtbQtdDias(i).Text = ""
                    objtxtValor(i).Text = ""
                    objmtbDtPag(i).Text = ""
                    objParc(i).Visible = False
                    objtxtValor(i).Visible = False
                    objmtbQtdDias(i).Visible = False
                    objmtbDtPag(i).Visible = False
                    objlblDiaSem(i).Visible = False

                    objmtbQtdDias(i).Enabled = False
                    objtxtValor(i).Enabled = False
                    objmtbDtPag(i).Enabled = False
                End If

            Next
            ' The combo text is never 0 because its list starts at "1", so this division always
            ' has a divisor of 1 to 10.
            dblVlParc = dblValorPedido / CDbl(CbmQtdParc.Text)
            Dim dblAux2 As Double

            For i = 0 To CbmQtdParc.SelectedIndex
                objtxtValor(i).Text = Globais.fnFormataValor(dblVlParc)
                ' dblResultPar accumulates the values as displayed, after formatting, so it holds
                ' the rounded sum: three rows of 100 / 3 shown as 33,33 sum to 99,99.
                dblResultPar = Globais.fnFormataValor(dblResultPar + CDbl(objtxtValor(i).Text))


            Next

            'ultima alteração
            If cbxVista.Checked = False Then
                ' The labels are compared as text, not numbers: with an order of 100 split in
                ' three, lblTotNota reads "99,99" and "100,00" sorts before it, so the ElseIf
                ' branch adds the 0,01 difference to the last row, giving 33,34.
                If lblTotItens.Text.Trim > lblTotNota.Text.Trim Then
                    dblAux2 = CDbl(objtxtValor(0).Text)
                    objtxtValor(0).Text = ""
                    ' Clearing the box first makes the following assignment raise TextChanged even
                    ' if the new text matches, so lblTotNota is rebuilt.
                    objtxtValor(0).Text = Globais.fnFormataValor(dblAux2 + CDbl(lblTotItens.Text) - dblResultPar)
                ElseIf lblTotItens.Text.Trim < lblTotNota.Text.Trim Then
                    dblAux2 = CDbl(objtxtValor(CbmQtdParc.SelectedIndex).Text)
                    objtxtValor(CbmQtdParc.SelectedIndex).Text = ""
                    objtxtValor(CbmQtdParc.SelectedIndex).Text = Globais.fnFormataValor(dblAux2 + (CDbl(lblTotItens.Text) - dblResultPar))

                End If
            End If

        Catch ex As Exception

            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Maps Weekday results 1 (Sunday) to 7 (Saturday) to Portuguese names; any other number leaves
    ''' strDia unset and returns Nothing, and sbValidarDtParcelas compares these exact names.
    ''' </summary>
    Private Function fnDiaSemana(ByVal intDiaAux As Integer) As String
        Dim strDia As String
        Try

            If intDiaAux = 1 Then
                strDia = "Domingo"
            ElseIf intDiaAux = 2 Then
                strDia = "Segunda-Feira"
            ElseIf intDiaAux = 3 Then
                strDia = "Terça-Feira"
            ElseIf intDiaAux = 4 Then
                strDia = "Quarta-Feira"
            ElseIf intDiaAux = 5 Then
                strDia = "Quinta-Feira"
            ElseIf intDiaAux = 6 Then
                strDia = "Sexta-Feira"
            ElseIf intDiaAux = 7 Then
                strDia = "Sábado"
            End If

            Return strDia

        Catch ex As Exception

            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Function

    ''' <summary>
    ''' Two passes over the visible rows: the first requires days on every row and moves weekend due
    ''' dates to Monday, the second asks before accepting terms beyond 90 days and refuses days that
    ''' do not grow from row to row; any refusal sets blnValidParc to False and returns at once.
    ''' </summary>
    Private Sub sbValidarDtParcelas(ByVal p_blnValidar As Boolean)
        Dim i As Integer
        Dim j As Integer

        Try
            blnValidParc = True
            For i = 0 To CbmQtdParc.SelectedIndex
                If objmtbQtdDias(i).Text.Trim = "" Then
                    sa_glo_Componentes.MostraMsg.sbMsgOk("É necessario informa o dia da " & i + 1 & "ª parcela.", "CONDIÇÃO DE PAGAMENTO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                    blnValidParc = False
                    objmtbQtdDias(i).Focus()
                    Exit Sub
                End If

                If objlblDiaSem(i).Text = "Domingo" Then
                    ' String + Integer converts numerically, so "5" + 1 writes "6"; the write
                    ' raises mtbQtdDias_TextChanged, which recalculates the date and weekday, so a
                    ' Sunday becomes Monday and a Saturday + 2 also lands on Monday.
                    objmtbQtdDias(i).Text = objmtbQtdDias(i).Text + 1
                ElseIf objlblDiaSem(i).Text = "Sábado" Then
                    objmtbQtdDias(i).Text = objmtbQtdDias(i).Text + 2
                End If
            Next


            For i = 0 To CbmQtdParc.SelectedIndex

                ' Only the first installment is measured from the opening date; later rows are
                ' measured against the row before them.
                If Val(objmtbQtdDias(i).Text) > 90 And i = 0 Then
                    If sa_glo_Componentes.MostraMsg.sbMsgOkCancel("O prazo da 1ª Parcela esta superior a 90 dias deseja continuar?", "ORDEM SERVIÇO", sa_glo_Componentes.ImagemMsg.Alerta, 0) = MsgBoxResult.Cancel Then
                        objmtbQtdDias(i).Focus()
                        blnValidParc = False
                        Exit Sub
                    End If
                End If

                For j = i + 1 To CbmQtdParc.SelectedIndex
                    ' Days must strictly increase: rows of 30 and 30 fail, 30 and 60 pass, and
                    ' every later row is compared with every earlier one.
                    If Val(objmtbQtdDias(j).Text.Trim) <= Val(objmtbQtdDias(i).Text.Trim) Then
                        mtbQtdDias.Focus()
                        sa_glo_Componentes.MostraMsg.sbMsgOk("A data da " & j + 1 & _
                                                    "ª parcela não pode ser maior que a " & i + 1 & _
                                                    "ª parcela.", "CONDIÇÃO DE PAGAMENTO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                        blnValidParc = False

                        Exit Sub
                    End If
                    ' Runs only while i is 0, so each consecutive gap is checked once: days 30 and
                    ' 150 give a gap of 120 and ask for confirmation.
                    If Val(objmtbQtdDias(j).Text.Trim) - Val(objmtbQtdDias(j - 1).Text.Trim) > 90 And i = 0 Then
                        If sa_glo_Componentes.MostraMsg.sbMsgOkCancel("O prazo da " & j + 1 & "ª Parcela esta superior a 90 dias em relação a parcela anterior,deseja continuar?.", "ORDEM SERVIÇO", sa_glo_Componentes.ImagemMsg.Alerta, 0) = MsgBoxResult.Cancel Then
                            objmtbQtdDias(i).Focus()
                            blnValidParc = False
                            Exit Sub
                        End If
                    End If
                Next

            Next

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the stored installments for the sequence through negCRE, hides all ten rows and then
    ''' shows one read-only row per record in the order returned, counting them into intQtdParc;
    ''' with no sequence or no records only the first row is shown.
    ''' </summary>
    Private Sub sbPreecheValorParcPgs(ByVal p_numSeq As Integer)

        Dim strData As String

        Try

            Dim objPagCRE As List(Of basCRE) = New negCRE(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsultaSEQ(Configuracao.Config.Empresa, p_numSeq)

            ' This loop leaves the shared i at 10, so it is reset before the rows are filled.
            For i = 0 To 9

                objParc(i).Visible = False
                objtxtValor(i).Visible = False
                objmtbQtdDias(i).Visible = False
                objmtbDtPag(i).Visible = False
                objlblDiaSem(i).Visible = False

            Next

            i = 0

            If p_numSeq <= 0 Or objPagCRE.Count = 0 Then

                sa_glo_Componentes.MostraMsg.sbMsgOk("Não foram salvas as opções de pagamento desta Ordem de Serviço.", "CONDIÇÃO DE PAGAMENTO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)

                objParc(0).Visible = True
                objtxtValor(0).Visible = True
                objmtbQtdDias(0).Visible = True
                objmtbDtPag(0).Visible = True
                objlblDiaSem(0).Visible = True
                objmtbQtdDias(0).Enabled = False

            Else


                ' Rows exist only for ten records; an eleventh would index past the lists and
                ' raise an error, caught and shown by the handler below.
                For Each objCRE As basCRE In objPagCRE

                    intQtdParc = intQtdParc + 1
                    objParc(i).Visible = True
                    objtxtValor(i).Visible = True
                    objmtbQtdDias(i).Visible = True
                    objmtbDtPag(i).Visible = True
                    objlblDiaSem(i).Visible = True
                    objmtbQtdDias(i).Enabled = False
                    objtxtValor(i).Enabled = False
                    objmtbDtPag(i).Enabled = False
                    objtxtValor(i).Text = Globais.fnFormataValor(objCRE.Valparc)
                    objmtbDtPag(i).Text = Globais.fnFormatarData(objCRE.Dataparc)

                    ' The days boxes are not filled on this path, so the test reduces to the saved
                    ' date not being "99/99/9999", which the message below calls generic; such a
                    ' row gets no date or weekday.
                    If (objmtbQtdDias(i).Text.Trim = "" OrElse CDbl(objmtbQtdDias(i).Text.Trim) <> 0) And objmtbDtPag(i).Text <> "99/99/9999" Then

                        strData = Globais.fnFormatarData(objCRE.Dataparc)

                        objlblDiaSem(i).Text = fnDiaSemana(Weekday(CDate(strData)))
                    Else
                        objmtbDtPag(i).Text = ""
                        objlblDiaSem(i).Text = ""
                        If i = 0 Then
                            sa_glo_Componentes.MostraMsg.sbMsgOk("Não foi possivel verificar a data do pagamento pois a data salva foi generica 99/99/9999.", "CONDIÇÃO DE PAGAMENTO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)

                        End If

                    End If

                    i = i + 1
                Next
            End If

            ' The totals show the order value given to the constructor, not a sum of the stored
            ' installments.
            lblTotItens.Text = Globais.fnFormataValor(dblValorPedido)
            lblTotNota.Text = Globais.fnFormataValor(dblValorPedido)

            ' Integer-to-text conversion puts the number of loaded records in the combo.
            CbmQtdParc.Text = intQtdParc

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the caller-visible outputs; the per-row arrays are cleared only for rows 0 to
    ''' SelectedIndex, while the scalar outputs are reset on each pass.
    ''' </summary>
    Sub sbLimpar()
        Try

            'Limpar objetos
            For i = 0 To CbmQtdParc.SelectedIndex
                strTpSelecionado = ""
                intQtdParc = 0
                dblValParc(i) = 0
                strGuardaData = ""
                intListGuardaQtdDias(i) = 0
                strGuardaDatas(i) = ""
            Next


        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ' Define a "TipoPagamento" do objeto.
    Public Property TpSelecionado() As String
        Get
            Return strTpSelecionado
        End Get
        Set(ByVal Value As String)
            strTpSelecionado = Value
        End Set
    End Property

    ''' <summary>
    ''' Number of installments accepted by sbSalva or loaded by sbPreecheValorParcPgs.
    ''' </summary>
    Public Property QtdParc() As Integer
        Get
            Return intQtdParc
        End Get
        Set(ByVal Value As Integer)
            intQtdParc = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property: frm(i) reads or writes dblValParc(i), so i must be 0 to 9.
    ''' </summary>
    Default Public Property ValParc(ByVal i) As Double
        Get
            Return dblValParc(i)
        End Get
        Set(ByVal Value As Double)
            dblValParc(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes strGuardaData, which only the cash path of sbSalva sets.
    ''' </summary>
    Public Property GuardaData() As String
        Get
            Return strGuardaData
        End Get
        Set(ByVal Value As String)
            strGuardaData = Value
        End Set
    End Property

    ''' <summary>
    ''' Days typed for a cash payment, 0 when none were given.
    ''' </summary>
    Public Property GuardaQtdDias() As Integer
        Get
            Return intGuardaQtdDias
        End Get
        Set(ByVal Value As Integer)
            intGuardaQtdDias = Value
        End Set
    End Property

    ''' <summary>
    ''' Days per accepted installment, indexes 0 to 9.
    ''' </summary>
    Public Property ListGuardaQtdDias(ByVal i) As Integer
        Get
            Return intListGuardaQtdDias(i)
        End Get
        Set(ByVal Value As Integer)
            intListGuardaQtdDias(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Due date text per accepted installment, indexes 0 to 9.
    ''' </summary>
    Public Property GuardaDatas(ByVal i) As String
        Get
            Return strGuardaDatas(i)
        End Get
        Set(ByVal Value As String)
            strGuardaDatas(i) = Value
        End Set
    End Property



#End Region


End Class
