' Builds a WinForms screen entirely in code that queries NFC-e payment transactions by date, PDV,
' shift, value and seller ranges, lists them in a grid and prints them as a report. The
' constructor creates the business object, then builds the controls and fills the seller list.
' Pesquisar stores the query result in objCaixaDetalhadoNFCE and binds a summary projection of it
' to the grid. Imprimir reads that same stored list, so a print reflects the last successful
' search, not filters changed since then. The business object is disposed when the form closes.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Detailed cash of the NFC-e (menu "Caixa detalhado"): the user sets the filters, Pesquisar lists each payment
''' transaction of the receipts (savw_pdv_CaixaNFCE) and Imprimir prints them through negRelatorioCaixaDetalhadoNFCE,
''' with a page per description when "Quebrar página por descrição" is checked.
''' </summary>
Public Class frmCaixaDetalhadoNFCE
    Inherits Form

    ''' <summary>NFC-e status of an authorised receipt; the query adds contingency (6) and, when asked, returns (9).</summary>
    Private Const CONST_StatusAutorizada As Integer = 3

    ''' <summary>
    ''' Company code and user name are kept to construct the seller, company and query business
    ''' objects with the same context.
    ''' </summary>
    Private intEmpresa As Integer
    Private strUsuario As String
    Private objNegCaixaDetalhadoNFCE As negCaixaDetalhadoNFCE
    ''' <summary>
    ''' Holds the full result of the last search. It is shared by sbPesquisar, which replaces it,
    ''' and by sbImprimir and the empty checks in the click handlers, which read it.
    ''' </summary>
    Private objCaixaDetalhadoNFCE As List(Of basCaixaDetalhadoNFCE)

    ''' <summary>
    ''' The controls are created by field initializers, which run before the constructor body, so
    ''' sbMontaTela only has to place them.
    ''' </summary>
    Private ReadOnly dtpDataInicial As New DateTimePicker With {.Name = "dtpDataInicial", .Format = DateTimePickerFormat.Short, .Width = 100}
    Private ReadOnly dtpDataFinal As New DateTimePicker With {.Name = "dtpDataFinal", .Format = DateTimePickerFormat.Short, .Width = 100}
    Private ReadOnly txtPdvInicial As New TextBox With {.Name = "txtPdvInicial", .Width = 50}
    Private ReadOnly txtPdvFinal As New TextBox With {.Name = "txtPdvFinal", .Width = 50}
    Private ReadOnly txtTurnoInicial As New TextBox With {.Name = "txtTurnoInicial", .Width = 50}
    Private ReadOnly txtTurnoFinal As New TextBox With {.Name = "txtTurnoFinal", .Width = 50}
    Private ReadOnly txtValorInicial As New TextBox With {.Name = "txtValorInicial", .Width = 70}
    Private ReadOnly txtValorFinal As New TextBox With {.Name = "txtValorFinal", .Width = 70}
    Private ReadOnly cbxVendedor As New ComboBox With {.Name = "cbxVendedor", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220}
    Private ReadOnly chkExibirDevolucoes As New CheckBox With {.Name = "chkExibirDevolucoes", .Text = "Exibir devoluções", .AutoSize = True}
    Private ReadOnly chkQuebraPagina As New CheckBox With {.Name = "chkQuebraPagina", .Text = "Quebrar página por descrição", .AutoSize = True}
    Private ReadOnly grdCaixa As New DataGridView With {.Name = "grdCaixa", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .RowHeadersVisible = False,
                                                        .AutoGenerateColumns = False}
    ''' <summary>
    ''' The buttons are declared WithEvents so the Handles clauses below can wire their Click
    ''' events.
    ''' </summary>
    Private WithEvents btnPesquisar As New Botao With {.Name = "btnPesquisar", .Texto = "Pesquisar", .Width = 100, .Height = 30}
    Private WithEvents btnImprimir As New Botao With {.Name = "btnImprimir", .Texto = "Imprimir", .Width = 100, .Height = 30}
    Private WithEvents btnSair As New Botao With {.Name = "btnSair", .Texto = "Sair", .Width = 100, .Height = 30}

    ''' <summary>
    ''' The business object is created before the screen is built. The seller list is filled after
    ''' sbMontaTela, using the company and user stored just above. Any failure is wrapped so the
    ''' caller sees which step of construction failed.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            objNegCaixaDetalhadoNFCE = New negCaixaDetalhadoNFCE(p_intEmpresa, p_strUsuario)
            objCaixaDetalhadoNFCE = New List(Of basCaixaDetalhadoNFCE)
            sbMontaTela()
            sbMontaVendedores()
        Catch ex As Exception
            Throw New Exception("Erro no construtor", ex)
        End Try
    End Sub

#Region "Tela"
    Private Sub sbMontaTela()
        Text = "Caixa detalhado NFC-e"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(900, 600)

        Dim pnlFiltros As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 70, .Padding = New Padding(4)}
        ' The FlowLayoutPanel wraps the filters across its 70-pixel height in the order given, so
        ' each "a" label sits between the lower and upper bound of its range.
        pnlFiltros.Controls.AddRange(New Control() {fnRotulo("Data:"), dtpDataInicial, fnRotulo("a"), dtpDataFinal,
                                                     fnRotulo("PDV:"), txtPdvInicial, fnRotulo("a"), txtPdvFinal,
                                                     fnRotulo("Turno:"), txtTurnoInicial, fnRotulo("a"), txtTurnoFinal,
                                                     fnRotulo("Valor:"), txtValorInicial, fnRotulo("a"), txtValorFinal,
                                                     fnRotulo("Vendedor:"), cbxVendedor, chkExibirDevolucoes, chkQuebraPagina})
        Dim pnlBotoes As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft}
        pnlBotoes.Controls.AddRange(New Control() {btnSair, btnImprimir, btnPesquisar})

        ' Each DataPropertyName must match a property name on basCaixaDetalhadoNFCEResumo, because
        ' the grid is bound to that type with AutoGenerateColumns off.
        grdCaixa.Columns.Add(fnColuna("PDV", "Numeropdv"))
        grdCaixa.Columns.Add(fnColuna("NFC-e", "Numeronfce"))
        grdCaixa.Columns.Add(fnColuna("Data", "Data"))
        grdCaixa.Columns.Add(fnColuna("Hora", "Hora"))
        grdCaixa.Columns.Add(fnColuna("Descrição", "Descricaotransacao"))
        grdCaixa.Columns.Add(fnColuna("Valor", "Valortransacao"))
        grdCaixa.Columns.Add(fnColuna("Parcelas", "Quantidadeparcelas"))
        grdCaixa.Columns.Add(fnColuna("NSU", "Nsu"))
        grdCaixa.Columns.Add(fnColuna("Cheque", "Numerocheque"))
        ' Columns are addressed by position, so index 4 is Descrição and index 5 is Valor.
        ' Inserting a column above would move these settings to the wrong column.
        grdCaixa.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        grdCaixa.Columns(5).DefaultCellStyle.Format = "N2"

        ' The grid is added before the two panels. Docking is laid out in reverse z-order, so the
        ' later panels claim the top and bottom first and the Fill grid takes the space left
        ' between them.
        Controls.Add(grdCaixa)
        Controls.Add(pnlFiltros)
        Controls.Add(pnlBotoes)
    End Sub

    Private Function fnRotulo(ByVal p_strTexto As String) As Label
        Return New Label With {.Text = p_strTexto, .AutoSize = True, .Margin = New Padding(3, 6, 0, 0)}
    End Function

    Private Function fnColuna(ByVal p_strTitulo As String, ByVal p_strPropriedade As String) As DataGridViewTextBoxColumn
        Return New DataGridViewTextBoxColumn With {.HeaderText = p_strTitulo, .DataPropertyName = p_strPropriedade}
    End Function

    Private Sub sbMontaVendedores()
        Try
            ' Index 0 is the placeholder. Each seller follows as "code - name", a format
            ' sbPesquisar relies on to read the code back.
            cbxVendedor.Items.Add("SELECIONE...")
            For Each item As sa_cad_Vendedor.basVendedor In New sa_cad_Vendedor.negVendedor(intEmpresa, strUsuario).fnConsulta01(intEmpresa)
                cbxVendedor.Items.Add(item.Codvend & " - " & item.Nome)
            Next
            cbxVendedor.SelectedIndex = 0
        Catch ex As Exception
            Throw New Exception("Erro ao Montar Vendedores", ex)
        End Try
    End Sub
#End Region

#Region "Eventos"
    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            sbPesquisar()
            ' An empty result is reported only as a warning. The grid has still been rebound, so
            ' it shows no rows.
            If objCaixaDetalhadoNFCE.Count = 0 Then MostraMsg.sbMsgOk("Não há dados", "Atenção", ImagemMsg.Alerta)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            ' Before any search the list is the empty one from the constructor, so printing first
            ' asks for a search.
            If objCaixaDetalhadoNFCE.Count = 0 Then
                MostraMsg.sbMsgOk("Pesquise as transações antes de imprimir", "Atenção", ImagemMsg.Alerta)
            Else
                sbImprimir()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Close()
    End Sub

    Private Sub frmCaixaDetalhadoNFCE_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The business object created in the constructor is disposed only here, when the form
        ' closes.
        objNegCaixaDetalhadoNFCE.Dispose()
    End Sub
#End Region

#Region "Pesquisa e impressão"
    ''' <summary>
    ''' Runs the query with the filters on the screen and shows the transactions in the grid.
    ''' </summary>
    Public Sub sbPesquisar()
        Try
            Dim intVendedor As Integer = 0
            ' The seller code is the text before the first space. For example, "12 - JOAO" gives
            ' 12. With the placeholder selected, 0 is passed.
            If cbxVendedor.SelectedIndex > 0 Then intVendedor = CInt(cbxVendedor.Text.Substring(0, cbxVendedor.Text.IndexOf(" ")))

            ' The range filters go through as trimmed text; only the dates are converted with
            ' Globais.fnConverterData. An empty integer list and the authorised status are passed
            ' as fixed arguments. If the query throws, the assignment never happens, so the
            ' previous list and grid remain.
            objCaixaDetalhadoNFCE = objNegCaixaDetalhadoNFCE.fnConsultaCaixaDetalhadoNFCE(intEmpresa, txtPdvInicial.Text.Trim, txtPdvFinal.Text.Trim,
                                                                                          txtTurnoInicial.Text.Trim, txtTurnoFinal.Text.Trim,
                                                                                          Globais.fnConverterData(dtpDataInicial.Value), Globais.fnConverterData(dtpDataFinal.Value),
                                                                                          txtValorInicial.Text.Trim, txtValorFinal.Text.Trim, New List(Of Integer),
                                                                                          CONST_StatusAutorizada, chkExibirDevolucoes.Checked, intVendedor)

            ' The grid shows a summary object per transaction, while objCaixaDetalhadoNFCE keeps
            ' the full objects that sbImprimir needs, such as Tipotransacao and Statusnfce.
            grdCaixa.DataSource = objCaixaDetalhadoNFCE.Select(Function(CaixaDetalhadoNFCE) New basCaixaDetalhadoNFCEResumo(CaixaDetalhadoNFCE)).ToList
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar o caixa detalhado", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the transactions of the last search. With the page break per description, the rows go sorted by
    ''' description, as the report groups runs of equal descriptions.
    ''' </summary>
    Public Sub sbImprimir()
        Try
            ' The company is queried on every print to fill the header with its name and formatted
            ' CNPJ.
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = New sa_cad_Empresa.negEmpresa(intEmpresa, strUsuario).fnConsulta(intEmpresa)
            Dim objRelatorio As New basRelatorioCaixaDetalhadoNFCE
            Dim lstTransacoes As IEnumerable(Of basCaixaDetalhadoNFCE) = objCaixaDetalhadoNFCE

            objRelatorio.Cabecalho.NomeEmpresa = objEmpresa.Razsocial
            objRelatorio.Cabecalho.CNPJ = Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc)
            objRelatorio.Cabecalho.Usuario = strUsuario
            objRelatorio.Cabecalho.DataHora = Now.ToString("dd/MM/yyyy HH:mm:ss")

            ' OrderBy is a stable sort, so transactions with the same description keep the order
            ' the query returned. Without the page break, the query order is printed as it is.
            If chkQuebraPagina.Checked Then lstTransacoes = lstTransacoes.OrderBy(Function(Transacao) Transacao.Descricaotransacao)

            For Each objTransacao As basCaixaDetalhadoNFCE In lstTransacoes
                ' Each transaction is turned into text for the report. Dates, times and values are
                ' formatted through Globais, numbers are converted with CStr, and the transaction
                ' type is trimmed.
                objRelatorio.Dados.Add(New basDadosRelatorioCaixaDetalhadoNFCE With {
                                       .PDV = CStr(objTransacao.Numeropdv),
                                       .Data = Globais.fnFormatarData(objTransacao.Data),
                                       .Hora = Globais.fnFormatarHora(objTransacao.Hora),
                                       .NFCE = objTransacao.Numeronfce,
                                       .Descricao = objTransacao.Descricaotransacao,
                                       .Valor = Globais.fnFormataValor(objTransacao.Valortransacao),
                                       .Parcelas = CStr(objTransacao.Quantidadeparcelas),
                                       .NSU = objTransacao.Nsu,
                                       .NumeroCheque = objTransacao.Numerocheque,
                                       .TipoTransacao = objTransacao.Tipotransacao.Trim,
                                       .StatusNFCE = CStr(objTransacao.Statusnfce)})
            Next

            ' The report receives the filled model, a fixed False and the page-break flag, which
            ' must match the sort applied above.
            Call New negRelatorioCaixaDetalhadoNFCE().sbImprimir(objRelatorio, False, chkQuebraPagina.Checked)
        Catch ex As Exception
            Throw New Exception("Erro na impressão do caixa detalhado", ex)
        End Try
    End Sub
#End Region

End Class
