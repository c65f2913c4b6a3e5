' Splits an order total into installments (duplicatas) and lets the user edit each one's due date
' and value before the caller reads the arrays back. The constructor receives the installment
' array, the order total and the emission date. The quantity and periodicity fields drive
' sbRecalculaDuplicatas, which rebuilds both parallel arrays and the grid. Selecting a grid row
' loads its date, day count and value into editors that write changes back to the same array
' entry. Due dates are kept as yyyyMMdd text, and a quantity of zero collapses everything into one
' entry marked with DataParc "88888888". Enter moves focus from quantity to periodicity, days,
' date and value, then on to the next grid row, and the form closes only when the installments add
' up to the order total.
Imports sa_glo_Componentes

Friend Class frmDuplicatas

    ''' <summary>
    ''' Installments being edited. Index 0 is read without a bounds check throughout, so the array
    ''' must hold at least one entry. ReDim Preserve in recalculation puts a new array here, so
    ''' callers must read the result through Duplicatas, not through the array they passed in.
    ''' </summary>
    Dim oDuplicatas() As clsTbCre
    ''' <summary>
    ''' Target total the installments must add up to; it seeds the even split and the comparison in
    ''' sbSomaTotal.
    ''' </summary>
    Dim dValorTotalPedido As Double
    ''' <summary>
    ''' Emission date that all day counts are measured from and the picker's lowest date;
    ''' recalculation lowers it when the initial date is earlier.
    ''' </summary>
    Dim oHoje As DateTime
    ''' <summary>
    ''' Index of the row being edited, or -1 when none. Every editor routine checks it before
    ''' touching oDuplicatas, and recalculation resets it because the rows are rebuilt.
    ''' </summary>
    Dim iDuplicataSelecionada As Integer
    ''' <summary>
    ''' Last accepted periodicity in days, used to put the field back when a new value is rejected.
    ''' </summary>
    Dim iPeriodo As Integer
    ''' <summary>
    ''' Kept the same length as oDuplicatas; sbCarregaGrid fills each entry from the matching
    ''' installment and its grid day count.
    ''' </summary>
    Dim objDuplicatasDt() As basTbCreDt
    Dim intEmpresa As Integer
    Dim strUsuario As String


    ''' <summary>
    ''' Builds one empty basTbCreDt per incoming installment so the parallel array matches in length
    ''' before the first grid load. The configuration is cleared with the given company and user
    ''' unless LockAtivo is set, in which case zero and an empty user are passed.
    ''' </summary>
    Public Sub New(ByVal p_Empresa As Integer, ByVal p_Usuario As String, ByVal p_Duplicatas() As clsTbCre, ByVal p_ValorTotalPedido As Double,
                   ByVal p_DataPedido As DateTime, ByVal p_DuplicatasDt() As basTbCreDt)

        ' Chamada necessária para o designer.
        Try
            InitializeComponent()

            ' Adicione qualquer inicialização após a chamada InitializeComponent().
            oDuplicatas = p_Duplicatas
            dValorTotalPedido = p_ValorTotalPedido
            oHoje = p_DataPedido
            iDuplicataSelecionada = -1
            ReDim objDuplicatasDt(p_Duplicatas.Count - 1)
            For i As Integer = 0 To p_Duplicatas.Count - 1
                objDuplicatasDt(i) = New basTbCreDt()
            Next
            intEmpresa = p_Empresa
            strUsuario = p_Usuario

            If Not Configuracao.Config.LockAtivo Then
                Configuracao.Config.sbLimparConfig(p_Empresa, p_Usuario)
            Else
                Configuracao.Config.sbLimparConfig(0, "")
            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "Eventos"

#Region "Fomulário"

    ''' <summary>
    ''' Only a bare Escape tries to close; sbSair still refuses while the totals differ.
    ''' </summary>
    Private Sub frmDuplicatas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape And Not e.Shift And Not e.Alt And Not e.Control Then
                sbSair()
            End If
        Catch Exc As Exception
            MostraMsg.sbMsgErro(Exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub frmDuplicatas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            sbCarregaTela()

        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try

    End Sub

#End Region

#Region "Botão Toolbar"

    ''' <summary>
    ''' The grid is rebuilt first because date edits in sbMudaDataDuplicata update the cells and
    ''' DataParc but not objDuplicatasDt; sbCarregaGrid copies the current day counts into it before
    ''' the form closes.
    ''' </summary>
    Private Sub btSair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSair.Click
        Try

            sbCarregaGrid()
            sbSair()

        Catch Exc As Exception
            MostraMsg.sbMsgErro(Exc, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Controle Quantidade de Parcelas da Duplicata"

    Private Sub txQtdParcelas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txQtdParcelas.KeyDown
        Try

            If e.KeyCode = Keys.Enter And Not e.Alt And Not e.Control And Not e.Shift Then
                txPeriodicidade.Focus()
            End If

        Catch Exc As Exception
            MostraMsg.sbMsgErro(Exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' Runs as focus leaves the quantity field, so a changed count rebuilds the installments before
    ''' the periodicity is edited.
    ''' </summary>
    Private Sub txQtdParcelas_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txQtdParcelas.Validating
        Try
            sbTrataEntradaQtdDuplicatas()
        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Controle Seleção Grid"

    ''' <summary>
    ''' RowIndex is -1 for header cells, and sbSelecionaDuplicata ignores negative indexes.
    ''' </summary>
    Private Sub grdDuplicatas_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdDuplicatas.CellEnter
        Try
            sbSelecionaDuplicata(e.RowIndex)
        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' Suppressing the key press stops the grid's own Enter handling from moving to the next row,
    ''' so Enter lands in the value editor for the current row.
    ''' </summary>
    Private Sub grdDuplicatas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdDuplicatas.KeyDown
        Try
            If e.KeyCode = Keys.Enter And Not e.Shift And Not e.Control And Not e.Alt Then
                sbFocoNoValor()
                e.SuppressKeyPress() = True
            End If
        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Controle Entrada Valor"

    ''' <summary>
    ''' Enter commits and moves to the next row; the key press is suppressed so the Enter character
    ''' never reaches the KeyPress filter.
    ''' </summary>
    Private Sub txValorDuplicata_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txValorDuplicata.KeyDown
        Try

            If e.KeyCode = Keys.Enter And Not e.Shift And Not e.Control And Not e.Alt Then
                sbFocoNaGrid()
                e.SuppressKeyPress() = True
            End If

        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub txValorDuplicata_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txValorDuplicata.KeyPress
        Try

            ' fnTrataEntradaValor changes KeyChar on the same event object it returns, so the
            ' filtering takes effect through e.
            e = fnTrataEntradaValor(e)

        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' Commits the typed value to the selected installment and refreshes the totals.
    ''' </summary>
    Private Sub txValorDuplicata_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txValorDuplicata.LostFocus
        Try

            sbFormataEntradaValor()

        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub txValorTotalPedido_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txValorTotalPedido.TextChanged
        Try
            ' Text that CDbl cannot parse throws inside the Try, and the empty Catch leaves the
            ' field as typed.
            txValorTotalPedido.Text = Format(CDbl(txValorTotalPedido.Text), "0.00")
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Controle Entrada data"

    Private Sub dpDataDuplicata_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dpDataDuplicata.KeyDown
        Try
            If e.KeyCode = Keys.Enter And Not e.Alt And Not e.Control And Not e.Shift Then
                txValorDuplicata.Focus()
            End If
        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' The date is written back when the picker is left, so the grid and DataParc change once per
    ''' edit, not on every change of the picker value.
    ''' </summary>
    Private Sub dpDataDuplicata_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpDataDuplicata.LostFocus
        Try
            sbMudaDataDuplicata()
        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Validando Entrada Dias"

    Private Sub txDiasDuplicata_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txDiasDuplicata.KeyDown
        Try

            If e.KeyCode = Keys.Enter And Not e.Alt And Not e.Control And Not e.Shift Then
                dpDataDuplicata.Focus()
            End If

        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub txPeriodicidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txPeriodicidade.KeyDown
        Try

            If e.KeyCode = Keys.Enter And Not e.Alt And Not e.Control And Not e.Shift Then
                txDiasDuplicata.Focus()
            End If

        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' Validation of the periodicity happens when the field is left, not per keystroke.
    ''' </summary>
    Private Sub txPeriodicidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txPeriodicidade.LostFocus
        Try
            sbTrataEntradaPeriodo()
        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub


    ''' <summary>
    ''' Typed days are turned into a due date when the field is left.
    ''' </summary>
    Private Sub txDiasDuplicata_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txDiasDuplicata.LostFocus
        Try

            sbCalculaDias()

        Catch exc As Exception
            MostraMsg.sbMsgErro(exc, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

    Private Sub txValorTotalDuplicatas_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txValorTotalDuplicatas.TextChanged
        Try
            ' sbSomaTotal writes an unformatted number here; this handler adds the two decimals,
            ' and unparseable text is left as is.
            txValorTotalDuplicatas.Text = Format(CDbl(txValorTotalDuplicatas.Text), "0.00")
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Métodos"


    ''' <summary>
    ''' The order total is written before sbSomaTotal runs because that routine compares against it.
    ''' Periodicity starts at 30 in both the field and iPeriodo, so a later periodicity edit
    ''' recalculates only if it differs from 30. With the "88888888" entry, quantity shows 0 and the
    ''' installments total is set straight to the order total instead of being summed.
    ''' </summary>
    Private Sub sbCarregaTela()
        Try
            txValorTotalPedido.Text = dValorTotalPedido
            txPeriodicidade.Text = "30"
            iPeriodo = 30
            If oDuplicatas(0).DataParc <> "88888888" Then
                Dim DataDefault As DateTime
                DataDefault = oHoje
                sbSomaTotal()
                txQtdParcelas.Text = oDuplicatas.Length
                dpDataInicial.Value = DataDefault
            Else
                txQtdParcelas.Text = 0
                dpDataInicial.Value = oHoje
                txValorTotalDuplicatas.Text = dValorTotalPedido
            End If
            sbCarregaGrid()
            txQtdParcelas.Focus()
        Catch exc As Exception
            Throw New Exception("Erro ao carregar tela de duplicatas.", exc)
        End Try
    End Sub


    ''' <summary>
    ''' With p_CalculaValor True the total is split evenly: each share is cut to two decimals and
    ''' the last takes the remainder, so 100 over 3 gives 33.33, 33.33 and 33.34. With False, each
    ''' position keeps the value it already had while its due date is recomputed.
    ''' </summary>
    Private Sub sbRecalculaDuplicatas(Optional ByVal p_CalculaValor As Boolean = True)
        Dim i As Integer
        Dim dValor, dParcela As Double
        Dim dDataAux, dData As DateTime
        Dim dValorAux As Double

        Try
            ' Val gives 0 for empty or non-numeric text, which takes the single-entry branch.
            If Val(txQtdParcelas.Text) <> 0 Then
                iPeriodo = Val(txPeriodicidade.Text)
                dValor = dValorTotalPedido
                dParcela = fnTruncar(dValorTotalPedido / Val(txQtdParcelas.Text))
                dData = dpDataInicial.Value
                ' Lowering oHoje keeps the picker's lowest date, which is oHoje, from excluding
                ' the new due dates.
                If dData < oHoje Then oHoje = dData
                ' Preserve keeps the old entries so their values can be read when p_CalculaValor
                ' is False; slots beyond the old length start as Nothing.
                ReDim Preserve oDuplicatas(0 To Val(txQtdParcelas.Text) - 1)
                ReDim Preserve objDuplicatasDt(0 To Val(txQtdParcelas.Text) - 1)
                For i = 0 To Val(txQtdParcelas.Text) - 1
                    ' An entry that is Nothing leaves dValorAux holding the value read on an
                    ' earlier pass, or 0 on the first.
                    If p_CalculaValor = False And oDuplicatas(i) IsNot Nothing Then
                        dValorAux = oDuplicatas(i).ValParc
                    End If
                    oDuplicatas(i) = New clsTbCre()
                    objDuplicatasDt(i) = New basTbCreDt()
                    ' The first due date is one full period after the initial date: with period 30
                    ' the parcels fall 30, 60 and 90 days after it.
                    dDataAux = DateAdd(DateInterval.Day, (i + 1) * iPeriodo, dData)
                    ' Zero-padded yyyyMMdd text, so sbCarregaGrid and the other readers can cut
                    ' day, month and year at fixed offsets.
                    oDuplicatas(i).DataParc = Format(dDataAux.Year, "0000") + Format(dDataAux.Month, "00") + Format(dDataAux.Day, "00")
                    oDuplicatas(i).Empresa = Configuracao.Config.Empresa
                    oDuplicatas(i).NumParc = i + 1
                    oDuplicatas(i).NumPed = 0
                    oDuplicatas(i).TipoPed = 1
                    oDuplicatas(i).NumDup = ""
                    If p_CalculaValor = True Then
                        ' Every parcel but the last gets the truncated share; the last gets what
                        ' dValor still holds, absorbing the truncation remainder.
                        If i <> Val(txQtdParcelas.Text) - 1 Then
                            oDuplicatas(i).ValParc = dParcela
                        Else
                            oDuplicatas(i).ValParc = dValor
                        End If
                        dValor -= dParcela
                    Else
                        oDuplicatas(i).ValParc = dValorAux
                    End If
                Next

            Else

                'Encerrando todos os pagamentos na primeira parcela:
                ReDim Preserve oDuplicatas(0 To 0)
                ' Rebuilt without Preserve, so the single parallel entry is always new.
                ReDim objDuplicatasDt(0 To 0)
                objDuplicatasDt(0) = New basTbCreDt()
                If p_CalculaValor = False And oDuplicatas(0) IsNot Nothing Then
                    dValorAux = oDuplicatas(0).ValParc
                End If
                oDuplicatas(0) = New clsTbCre()
                oDuplicatas(0).Empresa = Configuracao.Config.Empresa
                ' Marker tested by sbCarregaTela, sbCarregaGrid and sbTrataEntradaQtdDuplicatas;
                ' the grid shows no rows for it.
                oDuplicatas(0).DataParc = "88888888"
                oDuplicatas(0).NumParc = 1
                oDuplicatas(0).NumPed = 0
                oDuplicatas(0).TipoPed = 1
                oDuplicatas(0).NumDup = ""
                If p_CalculaValor = True Then
                    oDuplicatas(0).ValParc = dValorTotalPedido
                Else
                    oDuplicatas(0).ValParc = dValorAux
                End If

            End If
            ' Rows are rebuilt, so an old index could point at a different installment.
            iDuplicataSelecionada = -1
            sbCarregaGrid()
            sbSomaTotal()
        Catch Exc As Exception
            Throw New Exception("Erro ao calcular duplicatas", Exc)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds every row from oDuplicatas and refills objDuplicatasDt. Column 1 adds the
    ''' initial-date offset to the days from the initial date, giving days from emission: emission
    ''' 10 days before the initial date and a due date 30 days after it give 40. For the "88888888"
    ''' entry the grid stays empty and objDuplicatasDt is not filled.
    ''' </summary>
    Private Sub sbCarregaGrid()
        Dim i As Integer
        Dim dDataInicial As DateTime
        Dim iDiferencaHoje As Integer

        Try

            dDataInicial = dpDataInicial.Value
            iDiferencaHoje = DateDiff(DateInterval.Day, oHoje, dDataInicial)

            grdDuplicatas.Rows.Clear()
            If oDuplicatas(0).DataParc <> "88888888" Then

                grdDuplicatas.Rows.Add(oDuplicatas.Length)

                For i = 0 To oDuplicatas.Length - 1
                    grdDuplicatas.Rows(i).Cells(0).Value = oDuplicatas(i).NumParc
                    ' DataParc is cut into day, month and year text and converted to DateTime
                    ' before the difference is taken.
                    grdDuplicatas.Rows(i).Cells(1).Value = DateDiff(DateInterval.Day, dDataInicial,
                                                                          CType(oDuplicatas(i).DataParc.Substring(6, 2) + "/" + oDuplicatas(i).DataParc.Substring(4, 2) + "/" + oDuplicatas(i).DataParc.Substring(0, 4), DateTime)) +
                                                                          +iDiferencaHoje
                    grdDuplicatas.Rows(i).Cells(2).Value = oDuplicatas(i).DataParc.Substring(6, 2) + "/" + oDuplicatas(i).DataParc.Substring(4, 2) + "/" + oDuplicatas(i).DataParc.Substring(0, 4)
                    grdDuplicatas.Rows(i).Cells(3).Value = oDuplicatas(i).ValParc
                    grdDuplicatas.Rows(i).Cells(4).Value = fnBuscaDiaDaSemana(CType(oDuplicatas(i).DataParc.Substring(6, 2) + "/" + oDuplicatas(i).DataParc.Substring(4, 2) + "/" + oDuplicatas(i).DataParc.Substring(0, 4), DateTime).DayOfWeek)
                    objDuplicatasDt(i).Empresa = oDuplicatas(i).Empresa
                    objDuplicatasDt(i).Numped = oDuplicatas(i).NumPed
                    objDuplicatasDt(i).Numparc = oDuplicatas(i).NumParc
                    objDuplicatasDt(i).Tipo = oDuplicatas(i).TipoPed
                    ' Qtddias comes from column 1, so it holds days counted from the emission
                    ' date.
                    objDuplicatasDt(i).Qtddias = grdDuplicatas.Rows(i).Cells(1).Value
                Next
            End If
        Catch exc As Exception
            Throw exc
        End Try
    End Sub


    ''' <summary>
    ''' Filters each key typed into the value field and returns the same event object it was given.
    ''' </summary>
    Private Function fnTrataEntradaValor(ByVal p_e As System.Windows.Forms.KeyPressEventArgs) As System.Windows.Forms.KeyPressEventArgs
        Try
            fnTrataEntradaValor = p_e

            With fnTrataEntradaValor
                ' When the whole text is selected, as sbFocoNoValor leaves it, the field is
                ' cleared so the key replaces the old value and the single-comma check below sees
                ' empty text.
                If txValorDuplicata.SelectedText.Trim() = txValorDuplicata.Text.Trim() Then
                    txValorDuplicata.Text = ""
                End If
                ' Period and comma both enter a comma as the decimal separator.
                If .KeyChar = "." Then
                    .KeyChar = ","
                End If

                ' Allowed keys are digits, control keys such as Backspace, and the comma; any
                ' other key is blanked.
                If Not [Char].IsNumber(.KeyChar) And Not [Char].IsControl(.KeyChar) And .KeyChar <> "," Then
                    .KeyChar = Nothing
                End If

                ' A second comma is blanked, so at most one separator is accepted.
                If .KeyChar = "," AndAlso InStr(txValorDuplicata.Text, ",") > 0 Then
                    .KeyChar = Nothing
                End If
            End With

        Catch exc As Exception
            Throw New Exception("Erro no tratamento da entrada do valor", exc)
        End Try

    End Function


    ''' <summary>
    ''' Normalises the typed value when the field is left: ",5" becomes "0,5" and then "0,50", and
    ''' "12," becomes "12,0" and then "12,00". Empty text or a zero amount puts back the stored
    ''' value, so this editor cannot set an installment to zero.
    ''' </summary>
    Private Sub sbFormataEntradaValor()
        Try
            If iDuplicataSelecionada <> -1 Then
                If txValorDuplicata.Text.Trim() = "" Then
                    txValorDuplicata.Text = Format(oDuplicatas(iDuplicataSelecionada).ValParc, "0.00")
                End If
                If txValorDuplicata.Text.Trim.Substring(0, 1) = "," Then
                    txValorDuplicata.Text = "0" + txValorDuplicata.Text.Trim()
                End If
                If txValorDuplicata.Text.Trim.Substring(txValorDuplicata.Text.Length - 1, 1) = "," Then
                    txValorDuplicata.Text = txValorDuplicata.Text.Trim() + "0"
                End If

                If txValorDuplicata.Text.Trim() = "" Then
                    txValorDuplicata.Text = Format(oDuplicatas(iDuplicataSelecionada).ValParc, "0.00")
                End If

                txValorDuplicata.Text = Format(CDbl(txValorDuplicata.Text.Trim()), "0.00")

                If CDbl(txValorDuplicata.Text.Trim()) = 0 Then
                    txValorDuplicata.Text = Format(oDuplicatas(iDuplicataSelecionada).ValParc, "0.00")
                End If
                txValorDuplicata.Text = Format(CDbl(txValorDuplicata.Text.Trim()), "0.00")
                ' The value goes into the array and column 3 together, then the totals are
                ' recomputed.
                oDuplicatas(iDuplicataSelecionada).ValParc = CDbl(txValorDuplicata.Text)
                grdDuplicatas.Rows(iDuplicataSelecionada).Cells(3).Value = oDuplicatas(iDuplicataSelecionada).ValParc
                sbSomaTotal()
            End If
        Catch exc As Exception
            Throw New Exception("Erro na formatação da entrada do valor", exc)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the row's date, day count and value into the editors and limits the picker to the
    ''' dates between its neighbours.
    ''' </summary>
    Private Sub sbSelecionaDuplicata(ByVal p_Indice As Integer)
        Dim DataAux As DateTime
        Dim DataDuplicataDefault As DateTime

        Try
            If p_Indice >= 0 Then
                ' Bounds are widened first so assigning the new row's date is not refused or
                ' clamped by the previous row's limits.
                dpDataDuplicata.MinDate = oHoje
                dpDataDuplicata.MaxDate = New DateTime(9998, 12, 31)
                iDuplicataSelecionada = p_Indice
                DataDuplicataDefault = CType(oDuplicatas(iDuplicataSelecionada).DataParc.Substring(6, 2) + "/" + oDuplicatas(iDuplicataSelecionada).DataParc.Substring(4, 2) + "/" + oDuplicatas(iDuplicataSelecionada).DataParc.Substring(0, 4), DateTime)
                ' A due date before emission only raises a warning; the picker keeps whatever
                ' value it held.
                If DataDuplicataDefault < oHoje Then
                    MostraMsg.sbMsgOk("Data de vencimento do pagamento da nota é menor que a data de emissão.", "", ImagemMsg.Alerta)
                Else
                    dpDataDuplicata.Value = DataDuplicataDefault
                End If

                ' Bounds are tightened to the previous and next due dates so the picker and the
                ' days field cannot reorder installments; a date equal to a neighbour's is still
                ' allowed.
                If iDuplicataSelecionada > 0 Then
                    DataAux = CType(oDuplicatas(iDuplicataSelecionada - 1).DataParc.Substring(6, 2) + "/" + oDuplicatas(iDuplicataSelecionada - 1).DataParc.Substring(4, 2) + "/" + oDuplicatas(iDuplicataSelecionada - 1).DataParc.Substring(0, 4), DateTime)
                    dpDataDuplicata.MinDate = DataAux
                    txDiasDuplicata.Text = DateDiff(DateInterval.Day, oHoje, DataDuplicataDefault)
                Else
                    txDiasDuplicata.Text = DateDiff(DateInterval.Day, oHoje, DataDuplicataDefault)
                End If
                If iDuplicataSelecionada < oDuplicatas.Length - 1 Then
                    DataAux = CType(oDuplicatas(iDuplicataSelecionada + 1).DataParc.Substring(6, 2) + "/" + oDuplicatas(iDuplicataSelecionada + 1).DataParc.Substring(4, 2) + "/" + oDuplicatas(iDuplicataSelecionada + 1).DataParc.Substring(0, 4), DateTime)
                    dpDataDuplicata.MaxDate = DataAux
                End If

                txValorDuplicata.Text = Format(oDuplicatas(iDuplicataSelecionada).ValParc, "0.00")
            End If
        Catch exc As Exception
            Throw New Exception("Erro ao selecionar duplicata.", exc)
        End Try
    End Sub


    ''' <summary>
    ''' Sums the values, paints the installments total red on white-text when it differs from the
    ''' order total, and shows the difference. For 33.33 + 33.33 + 33.34 against 100 the colours are
    ''' white and navy and the difference is 0,00.
    ''' </summary>
    Private Sub sbSomaTotal()
        Dim i As Integer
        Dim dValor As Double
        Try
            dValor = 0
            For i = 0 To oDuplicatas.Length - 1
                dValor += oDuplicatas(i).ValParc
            Next
            txValorTotalDuplicatas.Text = CDbl(Format(dValor, "0.00"))

            If CDbl(txValorTotalDuplicatas.Text.Trim()) <> CDbl(txValorTotalPedido.Text.Trim()) Then
                txValorTotalDuplicatas.BackColor = Color.Red
                txValorTotalDuplicatas.ForeColor = Color.White
            Else
                txValorTotalDuplicatas.BackColor = Color.White
                txValorTotalDuplicatas.ForeColor = Color.Navy
            End If

            ' Positive when the installments exceed the order total, negative when they fall
            ' short.
            txDiferenca.Text = Format(CDbl(txValorTotalDuplicatas.Text.Trim()) - CDbl(txValorTotalPedido.Text.Trim()), "0.00")
        Catch exc As Exception
            Throw exc
        End Try
    End Sub


    ''' <summary>
    ''' Writes the picker date into the selected installment's DataParc and into grid columns 1, 2
    ''' and 4; the day count is measured from emission, as in sbCarregaGrid.
    ''' </summary>
    Private Sub sbMudaDataDuplicata()
        Dim dData As DateTime

        Try
            If iDuplicataSelecionada <> -1 Then
                dData = dpDataDuplicata.Value
                grdDuplicatas.Rows(iDuplicataSelecionada).Cells(2).Value = dData
                oDuplicatas(iDuplicataSelecionada).DataParc = Format(dData.Year, "0000") + Format(dData.Month, "00") + Format(dData.Day, "00")
                txDiasDuplicata.Text = DateDiff(DateInterval.Day, oHoje, dData)
                grdDuplicatas.Rows(iDuplicataSelecionada).Cells(1).Value = txDiasDuplicata.Text
                grdDuplicatas.Rows(iDuplicataSelecionada).Cells(4).Value = fnBuscaDiaDaSemana(dData.DayOfWeek)
                dpDataDuplicata.Value = dData
            End If
        Catch exc As Exception
            Throw New Exception("Erro ao mudar a data da duplicata.", exc)
        End Try
    End Sub


    Private Sub sbFocoNoValor()
        Try
            If iDuplicataSelecionada <> -1 Then
                txValorDuplicata.Focus()
                ' Selecting all makes the next keystroke replace the value through the
                ' whole-selection check in fnTrataEntradaValor.
                txValorDuplicata.SelectAll()
            End If
        Catch exc As Exception
            Throw New Exception("Erro ao selecionar valor da parcela.", exc)
        End Try
    End Sub


    Private Sub sbFocoNaGrid()
        Try
            If iDuplicataSelecionada <> -1 Then
                grdDuplicatas.ClearSelection()
                ' Focus leaves the value field before the index advances, so its LostFocus commit
                ' applies to the row that was being edited.
                grdDuplicatas.Focus()

                ' On the last row the selection stays where it is.
                If iDuplicataSelecionada < grdDuplicatas.Rows.Count - 1 Then
                    iDuplicataSelecionada = iDuplicataSelecionada + 1
                Else
                    iDuplicataSelecionada = iDuplicataSelecionada
                End If

                grdDuplicatas.Rows(iDuplicataSelecionada).Cells(3).Selected = True
                grdDuplicatas.CurrentCell = grdDuplicatas.Rows(iDuplicataSelecionada).Cells(3)
                ' Called explicitly so the editors reload for the new row.
                sbSelecionaDuplicata(iDuplicataSelecionada)
            End If
        Catch exc As Exception
            Throw New Exception("Erro ao selecionar valor da parcela.", exc)
        End Try
    End Sub


    ''' <summary>
    ''' Zero, negative or non-numeric input puts back iPeriodo. A quantity times periodicity above
    ''' 9999, such as 12 parcels every 900 days (10800), is rejected with a warning. A valid change
    ''' recalculates with p_CalculaValor False, so dates move and values stay.
    ''' </summary>
    Private Sub sbTrataEntradaPeriodo()
        Try
            If Val(txPeriodicidade.Text.Trim()) <= 0 Then
                txPeriodicidade.Text = iPeriodo
            Else
                If fnVerificaMaximoDeDias() Then

                    MostraMsg.sbMsgOk("A quantidade de dias da ultima parcela não pode ultrapassar 9999 dias.", "Importador de NF-e", ImagemMsg.Alerta)
                    txPeriodicidade.Text = iPeriodo
                ElseIf Val(txPeriodicidade.Text.Trim()) <> iPeriodo Then

                    iPeriodo = Val(txPeriodicidade.Text.Trim())
                    sbRecalculaDuplicatas(False)

                End If
            End If
        Catch exc As Exception
            Throw New Exception("Erro ao tratar entrada de períodicidade.", exc)
        End Try
    End Sub


    ''' <summary>
    ''' Portuguese weekday names for grid column 4; a value outside the seven cases gives an empty
    ''' string.
    ''' </summary>
    Private Function fnBuscaDiaDaSemana(ByVal p_dia As System.DayOfWeek) As String
        Try
            Dim dia As String

            dia = ""
            Select Case p_dia
                Case DayOfWeek.Sunday
                    dia = "Domingo"
                Case DayOfWeek.Monday
                    dia = "Segunda-Feira"
                Case DayOfWeek.Tuesday
                    dia = "Terça-Feira"
                Case DayOfWeek.Wednesday
                    dia = "Quarta-Feira"
                Case DayOfWeek.Thursday
                    dia = "Quinta-Feira"
                Case DayOfWeek.Friday
                    dia = "Sexta-Feira"
                Case DayOfWeek.Saturday
                    dia = "Sábado"
            End Select
            Return dia

        Catch Exc As Exception
            Throw Exc
        End Try
    End Function


    Private Sub sbTrataEntradaQtdDuplicatas()
        Try
            ' And binds tighter than Or: recalculation runs when the typed count differs from the
            ' array length, or when the array holds the "88888888" entry and a positive count is
            ' typed. Typing 1 over that entry matches the length of 1, but the second condition
            ' still turns it into one real installment.
            If Val(txQtdParcelas.Text) <> oDuplicatas.Count Or oDuplicatas(0).DataParc = "88888888" And Val(txQtdParcelas.Text) > 0 Then
                If fnVerificaMaximoDeDias() Then
                    MostraMsg.sbMsgOk("A quantidade de dias da ultima parcela não pode ultrapassar 9999 dias.", "Importador de NF-e", ImagemMsg.Alerta)
                    ' The field goes back to the current count, or to 0 for the "88888888" entry.
                    If oDuplicatas(0).DataParc <> "88888888" Then
                        txQtdParcelas.Text = oDuplicatas.Length
                    Else
                        txQtdParcelas.Text = 0
                    End If

                Else
                    ' Default argument splits the total evenly, discarding values edited by hand.
                    sbRecalculaDuplicatas()
                End If

            End If
        Catch exc As Exception
            Throw New Exception("Erro ao tratar entrada da quantidade de duplicatas", exc)
        End Try
    End Sub


    ''' <summary>
    ''' Typing 45 gives the emission date plus 45 days; inside the neighbour bounds the picker takes
    ''' that date and sbMudaDataDuplicata writes it back. Non-numeric text counts as 0 days.
    ''' </summary>
    Private Sub sbCalculaDias()
        Dim dDataCalculada As DateTime

        Try
            ' Typed days are added to the emission date. A result outside the picker's neighbour
            ' bounds puts back the days of the current date instead.
            dDataCalculada = DateAdd(DateInterval.Day, Val(txDiasDuplicata.Text), oHoje)
            If dDataCalculada > dpDataDuplicata.MaxDate Or dDataCalculada < dpDataDuplicata.MinDate Then
                txDiasDuplicata.Text = DateDiff(DateInterval.Day, oHoje, dpDataDuplicata.Value)
            Else
                dpDataDuplicata.Value = dDataCalculada
                sbMudaDataDuplicata()
            End If
        Catch exc As Exception
            Throw New Exception("Erro ao calcular os dias.", exc)
        End Try
    End Sub


    ''' <summary>
    ''' Cuts, without rounding, a number to two decimals by working on its text at the comma:
    ''' 33,3333333 becomes "33,33" and then 33.33, and 33,339 also becomes 33.33. With one decimal,
    ''' or when the text has no comma, the value comes back unchanged.
    ''' </summary>
    Private Function fnTruncar(ByVal p_Valor As Double) As Double
        Dim i As Integer
        Dim sString As String
        Try
            fnTruncar = p_Valor
            sString = fnTruncar
            i = sString.IndexOf(",")
            If sString.Substring(i + 1).Trim.Length > 1 AndAlso i <> -1 Then
                sString = sString.Substring(0, i + 3)
                fnTruncar = CDbl(sString)
            End If
        Catch Exc As Exception
            Throw Exc
        End Try
    End Function


    ''' <summary>
    ''' Checks the last parcel's offset, quantity times periodicity, against 9999 days. Val returns
    ''' Double, so the product cannot overflow an integer.
    ''' </summary>
    Private Function fnVerificaMaximoDeDias() As Boolean
        Try
            fnVerificaMaximoDeDias = False

            If (Val(txQtdParcelas.Text) * Val(txPeriodicidade.Text)) > 9999 Then
                fnVerificaMaximoDeDias = True
            End If

        Catch Exc As Exception
            Throw Exc
        End Try
    End Function
    ''' <summary>
    ''' Compares the date, formatted as yyyyMMdd, with DataParc of entries from p_Index down to 0
    ''' and stops at the first match. An index of 0 or less returns False without comparing.
    ''' </summary>
    Private Function fnVerificaConcorrenciaDeDatas(ByVal p_Index As Integer, ByVal p_Data As DateTime) As Boolean
        Try
            fnVerificaConcorrenciaDeDatas = False
            If p_Index > 0 Then
                For i As Integer = p_Index To 0 Step -1
                    If Format(p_Data.Year, "0000") + Format(p_Data.Month, "00") + Format(p_Data.Day, "00") = oDuplicatas(i).DataParc Then
                        fnVerificaConcorrenciaDeDatas = True
                        Exit For
                    End If
                Next
            End If
        Catch exc As Exception
            Throw exc
        End Try
    End Function

    ''' <summary>
    ''' Compares the two total fields as displayed, both at two decimals; while they differ a
    ''' warning is shown and the form stays open.
    ''' </summary>
    Private Sub sbSair()
        Try

            If CDbl(txValorTotalDuplicatas.Text.Trim()) <> CDbl(txValorTotalPedido.Text.Trim()) Then
                MostraMsg.sbMsgOk("Valor da(s) duplicata(s) divergente do valor total da nota fiscal.", "Importador de NF-e", ImagemMsg.Alerta)
            Else
                Me.Close()
            End If
        Catch exc As Exception
            Throw New Exception("Erro ao sair.", exc)
        End Try
    End Sub


    ''' <summary>
    ''' Current installment array, which may be a different instance from the one passed to the
    ''' constructor after recalculation.
    ''' </summary>
    Public ReadOnly Property Duplicatas() As clsTbCre()
        Get
            Return oDuplicatas
        End Get
    End Property


    ''' <summary>
    ''' Parallel array, the same length as Duplicatas; its Qtddias values reflect the last
    ''' sbCarregaGrid run.
    ''' </summary>
    Public ReadOnly Property DuplicatasDt() As basTbCreDt()
        Get
            Return objDuplicatasDt
        End Get
    End Property

#End Region

End Class
