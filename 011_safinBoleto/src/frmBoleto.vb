' A Windows Forms screen where an operator filters receivable titles (duplicatas), ticks some of
' them in a grid, and has negFinBoleto generate boletos for them into a chosen folder, either as
' PDF or not. The constructor binds grdTitulos to one BindingSource. Each search builds a
' clsFiltrosBoleto from the controls and swaps the BindingSource's DataSource for a new list of
' clsDuplicataResumo. The "printed" checkbox decides whether searches and generation pass True or
' False to fnConsultarDuplicatas and re-search the matching way. Each row's Selecao property is
' the only record of what is ticked; the selected labels and the generation list are both rebuilt
' from it.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Configuracao

Public Class frmBoleto
    ''' <summary>
    ''' Filled in the same order as the combo items that follow the placeholder, so combo index n
    ''' maps to item n - 1 of this list.
    ''' </summary>
    Private objListaBancos As List(Of sa_cad_banco.basbanco)
    ''' <summary>
    ''' Bound to grdTipoTitulo, so the user's ticks land in each item's Selecao, which
    ''' fnMontarFiltro reads.
    ''' </summary>
    Private objListaTiposDuplicatas As List(Of clsTipoDuplicata)
    ''' <summary>
    ''' Holds the current search result behind objDataBind. It is replaced with a new list on every
    ''' search or reset, not edited in place.
    ''' </summary>
    Private objListaDuplicatas As List(Of clsDuplicataResumo)
    Private objNegocio As negFinBoleto
    ''' <summary>
    ''' Only read and written through the BoletoSelecionado property.
    ''' </summary>
    Private objBoletoSelecionado As clsDuplicata
    ''' <summary>
    ''' Rebuilt by sbCapturar on every grid click and used only for the "selected" labels.
    ''' </summary>
    Private objBoletosSelecionadas As List(Of clsDuplicata)
    ''' <summary>
    ''' The same instance for the form's whole life; only its DataSource changes, so the grid never
    ''' has to be rebound to a new source.
    ''' </summary>
    Private objDataBind As BindingSource

    ''' <summary>
    ''' Creates the business object for the given company and user. The grid starts bound to an
    ''' empty list, so Load and the checkbox handlers can run before any search.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Call InitializeComponent()
            objNegocio = New negFinBoleto(p_intEmpresa, p_strUsuario)
            objListaDuplicatas = New List(Of clsDuplicataResumo)
            objBoletosSelecionadas = New List(Of clsDuplicata)
            objDataBind = New BindingSource()
            objDataBind.DataSource = objListaDuplicatas
            grdTitulos.DataSource = objDataBind

        Catch Exception As Exception
            Throw
        End Try
    End Sub

#Region "Eventos"

    ''' <summary>
    ''' A failure while loading shows the error and then closes the form, so no half-filled screen
    ''' is left open.
    ''' </summary>
    Private Sub frmBoleto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call sbCarregar()

        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
            Call sbSair()
        End Try
    End Sub

    Private Sub frmBoleto_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Escape and Ctrl+S both close the form. Ctrl+P runs the same search as the button,
            ' printed or pending according to the checkbox, but without the wait message.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                Call sbSair()
            ElseIf e.KeyCode = Keys.S And e.Modifiers = Keys.Control Then
                Call sbSair()
            ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                If chkBoletosImpressos.Checked = True Then
                    Call sbPesquisarImpressos()
                Else
                    Call sbPesquisar()
                End If

            End If
        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            ' The wait message closes whether the search returns normally or fails.
            Call MostraMsg.sbIniciaMsgAguarde(-1, -1, "")

            If chkBoletosImpressos.Checked = True Then
                Call sbPesquisarImpressos()
            Else
                Call sbPesquisar()
            End If

            Call MostraMsg.sbFinalizaMsgAguarde()

        Catch Exception As Exception
            Call MostraMsg.sbFinalizaMsgAguarde()
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' False reaches sbGerarBoleto as the save-as-PDF flag; btnPdf_Click takes the same path with
    ''' True.
    ''' </summary>
    Private Sub btnGerar_Click(sender As Object, e As EventArgs) Handles btnGerar.Click
        Try
            If chkBoletosImpressos.Checked = True Then
                Call sbGerarImpressos(False)
            Else
                Call sbGerar(False)
            End If


        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Call sbSair()

        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' fnMontarFiltro uses the emission range only when this box is checked, so the pickers are
    ''' enabled to match it. The two handlers below do the same for their own filters.
    ''' </summary>
    Private Sub chkEmissao_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmissao.CheckedChanged
        Try
            dtpEmissaoIni.Enabled = chkEmissao.Checked
            dtpEmissaoFim.Enabled = chkEmissao.Checked

        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    Private Sub chkVencimento_CheckedChanged(sender As Object, e As EventArgs) Handles chkVencimento.CheckedChanged
        Try
            dtpVencimentoIni.Enabled = chkVencimento.Checked
            dtpVencimentoFim.Enabled = chkVencimento.Checked

        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    Private Sub chkDuplicata_CheckedChanged(sender As Object, e As EventArgs) Handles chkDuplicata.CheckedChanged
        Try
            txtDuplicataIni.Enabled = chkDuplicata.Checked
            txtDuplicataFim.Enabled = chkDuplicata.Checked

        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' CommitEdit pushes a pending checkbox edit into the bound item's Selecao before sbCapturar
    ''' reads the list; without it the tick just made would not yet be counted. RowIndex -1 is the
    ''' header row and is ignored.
    ''' </summary>
    Private Sub grdTitulos_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdTitulos.CellMouseUp
        Try
            If e.RowIndex >= 0 Then
                grdTitulos.CommitEdit(DataGridViewDataErrorContexts.Commit)
                Call sbCapturar(e.RowIndex)
            End If
        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelecionaTodos.CheckedChanged
        Try
            Call sbSelecionarTodosBoletos()
        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    Private Sub btnPdf_Click(sender As Object, e As EventArgs) Handles btnPdf.Click
        Try
            If chkBoletosImpressos.Checked = True Then
                Call sbGerarImpressos(True)
            Else
                Call sbGerar(True)
            End If
        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Checking the box runs a printed search at once; unchecking it clears the grid until the next
    ''' pending search.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkBoletosImpressos.CheckedChanged
        Try
            Call carregaBoletosImpressos()

        Catch Exception As Exception
            Call MostraMsg.sbMsgErro(Exception, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' The bank combo and the type grid must be filled before any search, because fnMontarFiltro
    ''' indexes objListaBancos and walks objListaTiposDuplicatas. Title slots 1 and 2 show the
    ''' assembly's file version and the operator.
    ''' </summary>
    Public Sub sbCarregar()
        Try
            Call Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Call Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)

            Titulo.Empresa = Config.Empresa
            Call sbCarregarComboBancos()
            Call sbCarregarGridTipoTitulos()
            Call sbCarregarGridTitulos()

        Catch Exception As Exception
            Throw New Exception("Erro ao carregar a tela.", Exception)
        End Try
    End Sub

    Private Sub sbCarregarComboBancos()
        Try
            ' Asks the bank business object for the accounts of the configured company; these
            ' become the combo's choices.
            objListaBancos = objNegocio.NegocioBanco.fnConsultaEmpresa(Config.Empresa)
            cbxBanco.Items.Clear()
            ' Placeholder at index 0. fnMontarFiltro and both generate routines compare
            ' cbxBanco.Text with this exact string, so any change here must be made there too.
            cbxBanco.Items.Add("SELECIONE UM BANCO")

            For Each Banco In objListaBancos
                cbxBanco.Items.Add(Banco.Codbco & "-" & Banco.Nombco & " - ag. " & Banco.Codage & " " & Banco.Nomage & " - cta." & Banco.Codcta)
            Next
            ' Starting on the placeholder means a search has no bank filter by default.
            cbxBanco.SelectedIndex = 0

        Catch Exception As Exception
            Throw
        End Try

    End Sub

    Private Sub sbCarregarGridTipoTitulos()
        Try
            objListaTiposDuplicatas = objNegocio.fnConsultarTiposDeDuplicatas()
            grdTipoTitulo.DataSource = objListaTiposDuplicatas
            ' Columns are addressed by position, so this depends on clsTipoDuplicata's property
            ' order: 0 the selection box, 1 the code, 2 the description.
            grdTipoTitulo.Columns(0).HeaderText = "Sel"
            grdTipoTitulo.Columns(1).HeaderText = "Cod."
            grdTipoTitulo.Columns(0).Width = 30
            grdTipoTitulo.Columns(1).Width = 35
            grdTipoTitulo.Columns(2).Width = 270
            grdTipoTitulo.RowHeadersVisible = False

        Catch Exception As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Pending search: passes False to fnConsultarDuplicatas. The "selected" labels are reset to
    ''' zero because the grid now shows a fresh list.
    ''' </summary>
    Private Sub sbPesquisar()
        Try
            Dim objFiltro As clsFiltrosBoleto
            Dim objListaDuplicatasBusca As List(Of clsDuplicata)

            objFiltro = fnMontarFiltro()

            objListaDuplicatasBusca = objNegocio.fnConsultarDuplicatas(objFiltro, False)

            If objListaDuplicatasBusca.Count > 0 Then
                ' Each result is wrapped in clsDuplicataResumo, the row type the grid shows.
                objListaDuplicatas = (From Duplicata As clsDuplicata In objListaDuplicatasBusca
                                      Select New clsDuplicataResumo(Duplicata)).ToList()

                objDataBind.DataSource = objListaDuplicatas

                grdTitulos.AutoResizeColumns()

                lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  " & objListaDuplicatas.Count
                ' ValorLiquido values are converted to Double, summed, then passed through
                ' fnTruncar; for example 10.005 and 20.10 give 30.105 before fnTruncar is applied.
                lblValorTotalEncontrados.Text = "Valor Total Encontrados:  " & fnTruncar((From item In objListaDuplicatas Select CDbl(item.ValorLiquido)).Sum)
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"

            Else
                ' On an empty result an empty list is rebound so the old rows disappear; unlike
                ' the printed search, no message is shown.
                lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  0"
                lblValorTotalEncontrados.Text = "Valor Total Encontrados:  0"
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                objListaDuplicatas = New List(Of clsDuplicataResumo)
                objDataBind.DataSource = objListaDuplicatas
                Call grdTitulos.AutoResizeColumns()

            End If
        Catch Exception As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Same as sbPesquisar, but it passes True to fnConsultarDuplicatas and shows "Sem dados." when
    ''' nothing is found.
    ''' </summary>
    Private Sub sbPesquisarImpressos()
        Try
            Dim objFiltro As clsFiltrosBoleto
            Dim objListaDuplicatasBusca As List(Of clsDuplicata)

            objFiltro = fnMontarFiltro()

            objListaDuplicatasBusca = objNegocio.fnConsultarDuplicatas(objFiltro, True)

            If objListaDuplicatasBusca.Count > 0 Then
                objListaDuplicatas = (From Duplicata As clsDuplicata In objListaDuplicatasBusca
                                      Select New clsDuplicataResumo(Duplicata)).ToList()

                objDataBind.DataSource = objListaDuplicatas

                grdTitulos.AutoResizeColumns()

                lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  " & objListaDuplicatas.Count
                lblValorTotalEncontrados.Text = "Valor Total Encontrados:  " & fnTruncar((From item In objListaDuplicatas Select CDbl(item.ValorLiquido)).Sum)
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"

            Else
                lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  0"
                lblValorTotalEncontrados.Text = "Valor Total Encontrados:  0"
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                Call MostraMsg.sbMsgOk("Sem dados.", "AVISO", ImagemMsg.Informacao)
                objListaDuplicatas = New List(Of clsDuplicataResumo)
                objDataBind.DataSource = objListaDuplicatas
                Call grdTitulos.AutoResizeColumns()
            End If
        Catch Exception As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Each criterion is set only when its control is active; the rest keep clsFiltrosBoleto's
    ''' defaults.
    ''' </summary>
    Private Function fnMontarFiltro() As clsFiltrosBoleto
        Try
            Dim objFiltroResult As clsFiltrosBoleto

            objFiltroResult = New clsFiltrosBoleto

            If cbxBanco.Text <> "SELECIONE UM BANCO" Then
                ' SelectedIndex minus one skips the placeholder: combo index 3 maps to
                ' objListaBancos(2).
                objFiltroResult.CodigoBanco = objListaBancos.Item(cbxBanco.SelectedIndex - 1).Codbco
            End If

            ' Blank or non-numeric text leaves the customer code unset instead of making CInt
            ' fail.
            If IsNumeric(txtCliente.Text.Trim) Then
                objFiltroResult.CodigoCliente = CInt(txtCliente.Text.Trim)
            End If

            ' Every ticked type is added; if none is ticked the filter gets an empty list, not
            ' Nothing.
            objFiltroResult.TiposDuplicata = New List(Of clsTipoDuplicata)
            For Each tipo As clsTipoDuplicata In objListaTiposDuplicatas
                If tipo.Selecao Then
                    objFiltroResult.TiposDuplicata.Add(tipo)
                End If
            Next

            If chkEmissao.Checked Then
                ' Dates are sent as eight-digit year-month-day strings, so their text order is the
                ' same as their date order.
                objFiltroResult.DataEmissaoIni = Format(dtpEmissaoIni.Value, "yyyyMMdd")
                objFiltroResult.DataEmissaoFim = Format(dtpEmissaoFim.Value, "yyyyMMdd")
            End If

            If chkVencimento.Checked Then
                objFiltroResult.DataVencimentoIni = Format(dtpVencimentoIni.Value, "yyyyMMdd")
                objFiltroResult.DataVencimentoFim = Format(dtpVencimentoFim.Value, "yyyyMMdd")
            End If

            If chkDuplicata.Checked Then
                ' The title bounds are passed as typed, without trimming or checks.
                objFiltroResult.DuplicataIni = txtDuplicataIni.Text
                objFiltroResult.DuplicataFim = txtDuplicataFim.Text
            End If

            Return objFiltroResult
        Catch Exception As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reattaches the grid to the shared BindingSource and hides row headers; runs at load and when
    ''' printed mode is switched off.
    ''' </summary>
    Private Sub sbCarregarGridTitulos()
        Try
            grdTitulos.DataSource = objDataBind

            Call grdTitulos.AutoResizeColumns()
            grdTitulos.RowHeadersVisible = False

        Catch Exception As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Pending-title generation asks for the folder first and checks the bank second. Ticked
    ''' summaries are turned back into clsDuplicata for sbGerarBoleto, and the pending search is
    ''' then rerun so the grid and labels reflect the new state.
    ''' </summary>
    Private Sub sbGerar(ByVal p_blnsalvarEmPdf As Boolean)
        Try
            Dim objFolder As New FolderBrowserDialog()
            Dim objListaBoletoSelecionados As List(Of clsDuplicata)
            Dim objBanco As sa_cad_banco.basbanco

            objFolder.Description = "Selecione a pasta para salvar os boletos."

            If objFolder.ShowDialog() = DialogResult.OK Then
                ' Only rows whose Selecao is set are taken; with none ticked, an empty list still
                ' goes to sbGerarBoleto.
                objListaBoletoSelecionados = (From Duplicata In objListaDuplicatas
                                 Where Duplicata.Selecao
                                 Select New clsDuplicata(Duplicata)).ToList()

                If cbxBanco.Text <> "SELECIONE UM BANCO" Then
                    Call MostraMsg.sbIniciaMsgAguarde(-1, -1, "")

                    ' Same offset of one as in fnMontarFiltro, to skip the placeholder.
                    objBanco = objListaBancos.Item(cbxBanco.SelectedIndex - 1)
                    objNegocio.sbGerarBoleto(objBanco.Codbco, objBanco.Codage, objBanco.Codcta, objListaBoletoSelecionados, p_blnsalvarEmPdf, objFolder.SelectedPath)
                    ' Reruns the search with the current filter controls, which refreshes the rows
                    ' and sets the selected labels back to zero.
                    Call sbPesquisar()

                    Call MostraMsg.sbFinalizaMsgAguarde()
                    Call MostraMsg.sbMsgOk("Boleto(s) gerados com sucesso,", "Elroro", ImagemMsg.Sucesso)
                Else
                    Call MostraMsg.sbFinalizaMsgAguarde()
                    Call MostraMsg.sbMsgOk("Selecione um Banco", "AVISO", ImagemMsg.Alerta)
                End If

            End If

        Catch Exception As Exception
            Throw

        Finally
            Call MostraMsg.sbFinalizaMsgAguarde()

        End Try

    End Sub

    ''' <summary>
    ''' Printed variant: checks the bank before asking for a folder, and refreshes with the printed
    ''' search afterwards.
    ''' </summary>
    Private Sub sbGerarImpressos(ByVal p_blnsalvarEmPdf As Boolean)
        Try
            Dim objFolder As New FolderBrowserDialog()
            Dim objListaBoletoSelecionados As List(Of clsDuplicata)
            Dim objBanco As sa_cad_banco.basbanco

            ' -1 means no combo item is chosen; it and the placeholder give the same warning.
            If cbxBanco.SelectedIndex <> -1 Then
                If cbxBanco.Text <> "SELECIONE UM BANCO" Then
                    objFolder.Description = "Selecione a pasta para salvar os boletos."

                    If objFolder.ShowDialog() = DialogResult.OK Then
                        objListaBoletoSelecionados = (From Duplicata In objListaDuplicatas
                                               Where Duplicata.Selecao
                                               Select New clsDuplicata(Duplicata)).ToList()

                        objBanco = objListaBancos.Item(cbxBanco.SelectedIndex - 1)

                        Call MostraMsg.sbIniciaMsgAguarde(-1, -1, "")

                        objNegocio.sbGerarBoleto(objBanco.Codbco, objBanco.Codage, objBanco.Codcta, objListaBoletoSelecionados, p_blnsalvarEmPdf, objFolder.SelectedPath)

                        Call sbPesquisarImpressos()

                        Call MostraMsg.sbFinalizaMsgAguarde()
                        Call MostraMsg.sbMsgOk("Boleto(s) gerados com sucesso,", "Elroro", ImagemMsg.Sucesso)
                    End If
                Else
                    Call MostraMsg.sbMsgOk("Selecione um Banco.", "AVISO", ImagemMsg.Alerta)
                End If
            Else
                Call MostraMsg.sbMsgOk("Selecione um Banco.", "AVISO", ImagemMsg.Alerta)
            End If

        Catch Exception As Exception
            Throw

        Finally
            Call MostraMsg.sbFinalizaMsgAguarde()

        End Try
    End Sub

    ''' <summary>
    ''' Shared by Escape, Ctrl+S, the Sair button and a failed load.
    ''' </summary>
    Public Sub sbSair()
        Try
            Me.Close()

        Catch Exception As Exception
            Throw New Exception("Erro ao Sair", Exception)
        End Try
    End Sub

    ''' <summary>
    ''' Recounts the selection from the whole list, not just the clicked row, so the labels always
    ''' match every ticked item; the index only acts as a guard.
    ''' </summary>
    Private Sub sbCapturar(p_intIndex As Integer)
        Try
            If p_intIndex > -1 Then
                objBoletosSelecionadas = (From Duplicata In objListaDuplicatas
                                          Where Duplicata.Selecao
                                          Select New clsDuplicata(Duplicata)).ToList()

                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  " & objBoletosSelecionadas.Count
                ' The selected total uses the same Double sum and fnTruncar as the found total, so
                ' ticking every row gives equal figures.
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  " & fnTruncar((From item In objBoletosSelecionadas Select CDbl(item.ValorLiquido)).Sum)
            Else
                objListaDuplicatas = Nothing
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                MostraMsg.sbMsgOk("Nenhuma Remessa selecionada.", "Remessa", ImagemMsg.Alerta)
            End If

        Catch Exception As Exception
            Throw New Exception("Erro ao capturar.", Exception)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing on an empty list, so the labels stay as the caller left them.
    ''' </summary>
    Private Sub sbSelecionarTodosBoletos()
        Try
            If objListaDuplicatas.Count > 0 Then

                ' Writes go through the column bound to the item's Selecao property. The labels
                ' below are computed from objListaDuplicatas, so when "select all" is on, the
                ' selected count and total equal the found count and total.
                For Each item As DataGridViewRow In grdTitulos.Rows
                    ' The column is found by DataPropertyName on each pass, so column order does
                    ' not matter; First throws if no column is bound to Selecao.
                    item.Cells.Item(grdTitulos.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "Selecao").Index).Value = chkSelecionaTodos.Checked
                Next

                If chkSelecionaTodos.Checked Then
                    lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  " & objListaDuplicatas.Count
                    lblValorTotalEncontrados.Text = "Valor Total Encontrados:  " & fnTruncar((From item In objListaDuplicatas Select CDbl(item.ValorLiquido)).Sum)
                    lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  " & objListaDuplicatas.Count
                    lblValorTotalSelecionados.Text = "Valor Total Selecionados:  " & fnTruncar((From item In objListaDuplicatas Select CDbl(item.ValorLiquido)).Sum)
                Else
                    lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  " & objListaDuplicatas.Count
                    lblValorTotalEncontrados.Text = "Valor Total Encontrados:  " & fnTruncar((From item In objListaDuplicatas Select CDbl(item.ValorLiquido)).Sum)
                    lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                    lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                End If
            End If

        Catch Exception As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every toggle of the printed box. It ends with sbSelecionarTodosBoletos so that an
    ''' already checked "select all" is applied to the new rows and their labels.
    ''' </summary>
    Private Sub carregaBoletosImpressos()
        Try
            If chkBoletosImpressos.Checked = True Then
                Call sbPesquisarImpressos()
            Else
                objListaDuplicatas = New List(Of clsDuplicataResumo)
                objDataBind.DataSource = objListaDuplicatas
                Call sbCarregarGridTitulos()
                lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  0"
                lblValorTotalEncontrados.Text = "Valor Total Encontrados:  0"
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
            End If

            Call sbSelecionarTodosBoletos()

        Catch Exception As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Exposes objBoletoSelecionado to callers; nothing in this form sets it.
    ''' </summary>
    Public Property BoletoSelecionado As clsDuplicata
        Get
            Return objBoletoSelecionado
        End Get
        Set

            objBoletoSelecionado = Value
        End Set
    End Property

#End Region

End Class
