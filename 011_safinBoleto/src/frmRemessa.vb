' Lets the user filter boletos, tick some of them and generate a remittance file for one of the
' company's bank accounts. On load, the bank combo and the duplicate-type grid are filled from
' negFinBoleto. A search turns the filter controls into a clsFiltrosRemessa, queries the business
' object and shows the results as clsBoletoRemessaResumo rows through a BindingSource. Ticking
' rows, one at a time or all at once, updates the selected count and total labels. Generating
' converts the ticked summaries back into clsBoletoRemessa, sends them with the chosen bank
' account and folder to sbGerarRemessa, then repeats the search silently. objBancos and the combo
' items are kept in step, offset by the placeholder entry at index 0.
Imports sa_glo_Componentes
Imports System.Windows.Forms
Imports sa_glo_FuncoesGlobais
Imports sa_cad_banco
Imports sa_fin_Boleto.CodigosBarras
Imports BD = BancoDados.ConexaoBD

Public Class frmRemessa
    ''' <summary>
    ''' Same order as the combo items from index 1 on, so the bank for combo position n is
    ''' objBancos(n - 1).
    ''' </summary>
    Private objBancos As List(Of basbanco)
    Private objTiposDuplicatas As List(Of clsTipoDuplicata)
    ''' <summary>
    ''' The list bound to the grid; each search replaces it with a new list and hands that list to
    ''' objDataBind instead of changing it in place.
    ''' </summary>
    Private objBoletos As List(Of clsBoletoRemessaResumo)
    ''' <summary>
    ''' Built once per form with the company and user given to the constructor; every query and the
    ''' file generation go through it.
    ''' </summary>
    Private objNegocio As negFinBoleto
    Private objDataBind As BindingSource
    Private objRemessaSelecionado As clsBoletoRemessa
    ''' <summary>
    ''' Rebuilt by sbCapturar on each click in the grid, holding the rows ticked at that moment.
    ''' </summary>
    Private objRemessasSelecionadas As List(Of clsBoletoRemessa)

    Public Sub New(p_intEmpresa As Int32, p_strUsuario As String)
        Try
            InitializeComponent()
            objNegocio = New negFinBoleto(p_intEmpresa, p_strUsuario)
            objBoletos = New List(Of clsBoletoRemessaResumo)
            objDataBind = New BindingSource
            ' The chain is grid to BindingSource to list, so later searches only need to swap
            ' objDataBind.DataSource for the grid to show new rows.
            objDataBind.DataSource = objBoletos
            grdBoletos.DataSource = objDataBind
            grdBoletos.AutoResizeColumns()
            objRemessasSelecionadas = New List(Of clsBoletoRemessa)
        Catch ex As Exception
            ' Rethrown unchanged, so a failed construction reaches whoever opens the form.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' If loading fails, the error is shown and the form closes instead of staying open
    ''' half-filled.
    ''' </summary>
    Private Sub frmBoleto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            sbSair()
        End Try
    End Sub

    Private Sub frmBoleto_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only a bare Escape closes the form; Escape with Ctrl, Shift or Alt is ignored.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            ' True makes an empty result show the "Sem dados" warning; sbGerar passes False for
            ' its silent refresh.
            sbPesquisar(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnGerar_Click(sender As Object, e As EventArgs) Handles btnGerar.Click
        Try
            sbGerar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkEmissao_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmissao.CheckedChanged
        Try
            ' Enabling the pickers is only visual; fnMontarFiltro reads chkEmissao.Checked, not
            ' Enabled, to decide whether the range is sent.
            dtpEmissaoIni.Enabled = chkEmissao.Checked
            dtpEmissaoFim.Enabled = chkEmissao.Checked
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkVencimento_CheckedChanged(sender As Object, e As EventArgs) Handles chkVencimento.CheckedChanged
        Try
            dtpVencimentoIni.Enabled = chkVencimento.Checked
            dtpVencimentoFim.Enabled = chkVencimento.Checked
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkDuplicata_CheckedChanged(sender As Object, e As EventArgs) Handles chkDuplicata.CheckedChanged
        Try
            txtDuplicataIni.Enabled = chkDuplicata.Checked
            txtDuplicataFim.Enabled = chkDuplicata.Checked
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdBoletos_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdBoletos.CellMouseUp
        Try
            ' A click on the header row gives RowIndex -1 and is ignored.
            If e.RowIndex >= 0 Then
                ' Commits the checkbox edit to the bound object first, so sbCapturar reads the
                ' Selecao value the click just set rather than the old one.
                Me.grdBoletos.CommitEdit(DataGridViewDataErrorContexts.Commit)
                sbCapturar(e.RowIndex)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkSelecionaTodos_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelecionaTodos.CheckedChanged
        Try
            sbSelecionarTodos()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#Region "Métodos"
    Sub sbCarregar()
        Try
            ' The version shown is the file version of the running assembly.
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.Empresa

            sbCarregarComboBancos()
            sbCarregarGridTipoTitulos()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela.", ex)
        End Try
    End Sub

    Private Sub sbCarregarComboBancos()
        Try
            objBancos = objNegocio.NegocioBanco.fnConsultaEmpresa(Configuracao.Config.Empresa)
            cbxBanco.Items.Clear()
            ' Placeholder at index 0; fnMontarFiltro and sbGerar compare the combo text with it
            ' and subtract 1 from SelectedIndex to reach objBancos.
            cbxBanco.Items.Add("SELECIONE UM BANCO")
            For Each Banco In objBancos
                cbxBanco.Items.Add(Banco.Codbco & "-" & Banco.Nombco & " - ag. " & Banco.Codage & " " & Banco.Nomage & " - cta." & Banco.Codcta)
            Next
            cbxBanco.SelectedIndex = 0
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub sbCarregarGridTipoTitulos()
        Try
            objTiposDuplicatas = objNegocio.fnConsultarTiposDeDuplicatas()
            grdTipoTitulo.DataSource = objTiposDuplicatas
            grdTipoTitulo.Columns(0).HeaderText = "Sel"
            grdTipoTitulo.Columns(1).HeaderText = "Cod."
            grdTipoTitulo.Columns(0).Width = 30
            grdTipoTitulo.Columns(1).Width = 35
            grdTipoTitulo.Columns(2).Width = 270
            grdTipoTitulo.RowHeadersVisible = False
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub sbPesquisar(exibirMensagem As Boolean)
        Try
            Dim filtros As clsFiltrosRemessa = fnMontarFiltro()
            ' The wait message is closed straight after the query so the "Sem dados" dialog is not
            ' hidden behind it; Finally closes it again if the query throws.
            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
            Dim boletosRemessa As List(Of clsBoletoRemessa) = objNegocio.fnConsultarBoletosRemessas(filtros)
            MostraMsg.sbFinalizaMsgAguarde()
            If boletosRemessa.Count > 0 Then
                ' Each result is wrapped in a summary row; the selected labels are set to 0
                ' without looking at the new rows' Selecao values.
                objBoletos = boletosRemessa.Select(Function(Boleto) New clsBoletoRemessaResumo(Boleto)).ToList()
                lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  " & objBoletos.Count
                ' Sums ValorLiquido as Double before fnTruncar formats it, for example 10.5 and
                ' 20.25 give 30.75.
                lblValorTotalEncontrados.Text = "Valor Total Encontrados:  " & fnTruncar(objBoletos.Sum(Function(item) CDbl(item.ValorLiquido)))
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                ' Assigning the new list to the BindingSource is what refreshes the grid.
                objDataBind.DataSource = objBoletos
                grdBoletos.AutoResizeColumns()
            Else
                lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  0"
                lblValorTotalEncontrados.Text = "Valor Total Encontrados:  0"
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                If exibirMensagem Then
                    MostraMsg.sbMsgOk("Sem dados.", "AVISO", ImagemMsg.Erro)
                End If
                objBoletos = New List(Of clsBoletoRemessaResumo)
                objDataBind.DataSource = objBoletos
                grdBoletos.AutoResizeColumns()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

    Private Function fnMontarFiltro() As clsFiltrosRemessa
        Try
            Dim filtros As New clsFiltrosRemessa
            ' Example: with the placeholder plus three banks, SelectedIndex 3 picks objBancos(2).
            If Not cbxBanco.Text = "SELECIONE UM BANCO" Then filtros.CodigoBanco = objBancos(cbxBanco.SelectedIndex - 1).Codbco
            ' Blank or non-numeric text leaves CodigoCliente unset; " 42 " is trimmed and becomes
            ' 42.
            If IsNumeric(txtCliente.Text.Trim) Then filtros.CodigoCliente = CInt(txtCliente.Text.Trim)
            ' Generation date is always sent as an eight-digit year-month-day string, unlike the
            ' optional ranges below.
            filtros.DataGeracao = Format(dtpDataGeracao.Value, "yyyyMMdd")
            filtros.TiposDuplicatas = New List(Of clsTipoDuplicata)
            ' Only ticked duplicate types are sent; with none ticked the list stays empty.
            For Each tipo As clsTipoDuplicata In objTiposDuplicatas
                If tipo.Selecao = True Then
                    filtros.TiposDuplicatas.Add(tipo)
                End If
            Next
            If chkEmissao.Checked = True Then
                filtros.DataEmissaoIni = Format(dtpEmissaoIni.Value, "yyyyMMdd")
                filtros.DataEmissaoFim = Format(dtpEmissaoFim.Value, "yyyyMMdd")
            End If
            If chkVencimento.Checked = True Then
                filtros.DataVencimentoIni = Format(dtpVencimentoIni.Value, "yyyyMMdd")
                filtros.DataVencimentoFim = Format(dtpVencimentoFim.Value, "yyyyMMdd")
            End If
            If chkDuplicata.Checked = True Then
                filtros.DuplicataIni = txtDuplicataIni.Text
                filtros.DuplicataFim = txtDuplicataFim.Text
            End If
            filtros.Situacoes = New List(Of Integer)
            ' Situation codes follow the checkboxes: 0 for not sent, 1 for sent; both unchecked
            ' gives an empty list.
            If chkNaoEnviados.Checked = True Then filtros.Situacoes.Add("0")
            If chkEnviados.Checked = True Then filtros.Situacoes.Add("1")
            Return filtros
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Sub sbGerar()
        Try
            Dim remessas As List(Of clsBoletoRemessa)
            Dim banco As basbanco
            Dim selecionandoPasta As New FolderBrowserDialog
            selecionandoPasta.Description = "Selecione a pasta para salvar os boletos."

            ' The bank is checked before the folder dialog opens, so a missing bank never prompts
            ' for a folder.
            If Not cbxBanco.Text = "SELECIONE UM BANCO" Then
                If selecionandoPasta.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    banco = objBancos(cbxBanco.SelectedIndex - 1)
                    ' The selection is rebuilt from the Selecao flags at click time, not taken
                    ' from objRemessasSelecionadas.
                    remessas = (From Boleto In objBoletos Where Boleto.Selecao = True Select New clsBoletoRemessa(Boleto)).ToList()
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                    objNegocio.sbGerarRemessa(banco.Codbco, banco.Codage, banco.Codcta, remessas, selecionandoPasta.SelectedPath)
                    ' False refreshes the grid after generation without a "Sem dados" popup if no
                    ' rows match any more; this also resets the selected labels to 0.
                    sbPesquisar(False)
                    MostraMsg.sbFinalizaMsgAguarde()
                    MostraMsg.sbMsgOk("Remessa gerada com sucesso.", "Elroro", ImagemMsg.Informacao)
                End If
            Else
                MostraMsg.sbFinalizaMsgAguarde()
                MostraMsg.sbMsgOk("Selecione um Banco", "AVISO", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw
        Finally
            ' Makes sure the wait message is closed when generation or the refresh throws.
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

    Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the selection from scratch from every row's Selecao flag, not just the clicked
    ''' row.
    ''' </summary>
    Private Sub sbCapturar(p_intIndex As Integer)
        Try
            Dim Remessas As List(Of clsBoletoRemessa)

            If p_intIndex > -1 Then
                ' Example: three ticked rows worth 100, 50.5 and 25 give a count of 3 and a total
                ' of 175.5.
                Remessas = (From boletos In objBoletos Where boletos.Selecao = True Select New clsBoletoRemessa(boletos)).ToList()
                Me.objRemessasSelecionadas = Remessas
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  " & objRemessasSelecionadas.Count
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  " & fnTruncar(objRemessasSelecionadas.Sum(Function(item) CDbl(item.ValorLiquido)))
            Else
                objBoletos = Nothing
                Remessas = (From boletos In objBoletos Select New clsBoletoRemessa(boletos)).ToList()
                lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                MostraMsg.sbMsgOk("Nenhuma Remessa selecionada.", "Remessa", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets or clears every row's checkbox to match chkSelecionaTodos and updates the labels to
    ''' match.
    ''' </summary>
    Private Sub sbSelecionarTodos()
        Try
            ' With no rows loaded, nothing is changed, labels included.
            If objBoletos.Count > 0 Then
                ' Writing to the cells updates the bound summary objects, so a later sbGerar sees
                ' the new Selecao values.
                For Each linha As DataGridViewRow In grdBoletos.Rows
                    ' The column is found by its bound property, whatever its name.
                    linha.Cells(grdBoletos.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "Selecao").Index).Value = chkSelecionaTodos.Checked
                Next
                ' The labels come from objBoletos directly, so when all rows are ticked the
                ' selected figures equal the found figures, without reading the cells back.
                If chkSelecionaTodos.Checked = True Then
                    lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  " & objBoletos.Count
                    lblValorTotalEncontrados.Text = "Valor Total Encontrados:  " & fnTruncar(objBoletos.Sum(Function(item) CDbl(item.ValorLiquido)))
                    lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  " & objBoletos.Count
                    lblValorTotalSelecionados.Text = "Valor Total Selecionados:  " & fnTruncar(objBoletos.Sum(Function(item) CDbl(item.ValorLiquido)))
                Else
                    lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  " & objBoletos.Count
                    lblValorTotalEncontrados.Text = "Valor Total Encontrados:  " & fnTruncar(objBoletos.Sum(Function(item) CDbl(item.ValorLiquido)))
                    lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
                    lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar todos.", ex)
        End Try
    End Sub
#End Region

#Region "Propriedade"

    ''' <summary>
    ''' Holds a single clsBoletoRemessa for the code that opens the form; nothing in this form sets
    ''' it.
    ''' </summary>
    Public Property RemessaSelecionado() As clsBoletoRemessa
        Get
            Return objRemessaSelecionado
        End Get
        Set(ByVal value As clsBoletoRemessa)
            objRemessaSelecionado = value
        End Set
    End Property

#End Region

End Class
