'**************************************************************************************************************
' Função........: Tela de Consulta de Ordem de Serviço
'**************************************************************************************************************
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports sa_cad_Produto.negProduto
Imports sa_cad_Produto.basEquivalencia
Imports sa_cad_Produto.basProduto
Imports sa_cad_Cliente.negCliente
Imports sa_cad_Cliente.basCliente
Imports sa_cad_Vendedor.negVendedor
Imports sa_cad_Vendedor.basVendedor
Imports Configuracao.Config
Imports sa_log_OrdemServico.negordemServico
Imports sa_log_OrdemServico.basOrdemServico
Imports sa_log_OrdemServico.basDadosOSImpressao
Imports sa_log_OrdemServico.negRelatorioOSImpressao

Public Class frmConsultarOrdemServico

    ''' <summary>
    ''' Business object created with the company and user passed to the constructor; ConsultarOS
    ''' sends every search through it.
    ''' </summary>
    Private objNegocio As negordemServico
    ''' <summary>
    ''' When True, double-clicking a row hands its order number back through IdOs and closes the
    ''' form instead of opening the registration screen.
    ''' </summary>
    Private captura As Boolean
    ''' <summary>
    ''' Holds the last cost center returned by the lookup in sbCapturarTela; only its Ccusto value
    ''' is copied to the filter box.
    ''' </summary>
    Private objCapturado As basCentroCusto
    Private objNegCentroCusto As negCentroCusto
    ''' <summary>
    ''' Backing field for IdOs; it is assigned only when a row is double-clicked in capture mode.
    ''' </summary>
    Private strIdOs As String


    ''' <summary>
    ''' Browse-mode constructor: captura is False, so a double-click opens the selected order for
    ''' editing and then refreshes the grid.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            InitializeComponent()
            captura = False
            objNegocio = New negordemServico(p_intEmpresa, p_strUsuario)
            objNegCentroCusto = New negCentroCusto(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Constructor that lets the caller choose capture mode; after the form closes, the caller can
    ''' read IdOs to get the order picked in the grid.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_captura As Boolean)
        Try
            InitializeComponent()
            captura = p_captura
            objNegocio = New negordemServico(p_intEmpresa, p_strUsuario)
            objNegCentroCusto = New negCentroCusto(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' The Right arrow opens the cost center lookup, which fills the box with the chosen code.
    ''' </summary>
    Private Sub txtCCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCCusto.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Right
                    sbCapturarTela()
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The Right arrow opens the client lookup; errors are shown to the user instead of being
    ''' passed on.
    ''' </summary>
    Private Sub txtCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCliente.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Right
                    sbCarregarCliente()
            End Select

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Shared handler for the numeric filter boxes: the character returned by fnSoValor replaces
    ''' the typed one. Exceptions are ignored, so the key then stays as typed.
    ''' </summary>
    Private Sub sbSoValor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodOS.KeyPress, txtCliente.KeyPress, txtCodProduto.KeyPress, txtTecnico.KeyPress
        Try
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only the single quote is suppressed in the series field, by marking the key as handled;
    ''' every other character reaches the box unchanged.
    ''' </summary>
    Private Sub sbApenasLetraNumero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSerie.KeyPress
        Try
            If e.KeyChar = "'" Then
                e.Handled = True
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' One GotFocus handler covers several filter boxes; each passes itself to sbSelecionaTudo.
    ''' </summary>
    Private Sub sbSelecionarTudo_GotFocus(sender As Object, e As EventArgs) Handles txtCliente.GotFocus, txtCodOS.GotFocus, txtUsuario.GotFocus, txtSerie.GotFocus, txtCodProduto.GotFocus
        Try
            sbSelecionaTudo(sender)
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Escape closes the form and Enter runs the search, but only when no modifier key is held. A
    ''' key that matches neither check does nothing.
    ''' </summary>
    Private Sub frmConsultarOrdemServico_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                ConsultarOS()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Errors during setup, including the first search, are shown as a message rather than stopping
    ''' the form from opening.
    ''' </summary>
    Private Sub frmConsultarOrdemServico_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub grdConsulta_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdConsulta.CellDoubleClick
        Try
            ' A RowIndex of -1 is the header row, so clicks on column titles are ignored; column 0
            ' holds the order number placed there by ConsultarOS.
            If e.RowIndex <> -1 Then
                If Not captura Then
                    sbCarregaTelaAltera(grdConsulta.Item(0, e.RowIndex).Value)
                    ' Running the search again after the registration screen returns refreshes the
                    ' grid with any changes made there.
                    ConsultarOS()
                Else
                    ' In capture mode the chosen number is stored before closing, so the caller
                    ' can read it through IdOs.
                    IdOs = grdConsulta.Rows(e.RowIndex).Cells(0).Value
                    sbSair()
                End If
            End If
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btnConsultar_Click(sender As Object, e As EventArgs) Handles btnConsultar.Click
        Try
            ConsultarOS()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub txtCodProduto_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodProduto.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Right
                    ' The Right arrow opens the product lookup. Any error raised there is shown to the user.
                    sbConsultaProdutos()
            End Select
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The pickers are enabled only while the box is checked. The same box decides whether
    ''' ConsultarOS and sbImprimirOS send a date range at all.
    ''' </summary>
    Private Sub chkDtAbertura_CheckedChanged(sender As Object, e As EventArgs) Handles chkDtAbertura.CheckedChanged
        Try
            If chkDtAbertura.Checked Then
                dtAberturaInicial.Enabled = True
                dtAberturaFinal.Enabled = True
            Else
                dtAberturaInicial.Enabled = False
                dtAberturaFinal.Enabled = False
            End If
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub txtTecnico_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTecnico.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Right
                    sbCarregarTecnico()
            End Select
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            sbImprimirOS()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the combos need items and a selection, and the grid needs columns, before
    ''' subCarregaSemanaAnterior runs the first search. That search reads SelectedItem.ToString and
    ''' adds rows by column position.
    ''' </summary>
    Private Sub sbCarregarTela()
        Try
            sbMontaCombosDePesquisa()
            sbMontaGrid()
            ' The title shows the file version of the running assembly and the current operator.
            Titulo.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.Empresa
            subCarregaSemanaAnterior()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The printout is built from the rows already on the grid, not from a new query; the current
    ''' filter values are sent with the rows.
    ''' </summary>
    Private Sub sbImprimirOS()
        Try
            Dim objOSImp As New basOSImpressao
            Dim objDadosOSImp As basDadosOSImpressao
            Dim objNegOSImp As New negRelatorioOSImpressao

            ' With no rows an exception is raised; btnImprimir_Click shows its text to the user.
            If grdConsulta.Rows.Count = 0 Then Throw New Exception("Não há dados para imprimir")

            ' Text filters are set only when their box has text, so empty boxes leave the matching
            ' Filtros members as they were created.
            If txtCodOS.Text <> "" Then objOSImp.Filtros.codigoOS = txtCodOS.Text
            If txtCliente.Text <> "" Then objOSImp.Filtros.codCliente = txtCliente.Text
            If txtCodProduto.Text <> "" Then objOSImp.Filtros.CodProduto = txtCodProduto.Text
            If txtOSorigem.Text <> "" Then objOSImp.Filtros.OSorigem = txtOSorigem.Text
            If txtSerie.Text <> "" Then objOSImp.Filtros.Serie = txtSerie.Text
            If txtUsuario.Text <> "" Then objOSImp.Filtros.Usuario = txtUsuario.Text
            If txtTecnico.Text <> "" Then objOSImp.Filtros.Tecnico = txtTecnico.Text
            If txtCCusto.Text <> "" Then objOSImp.Filtros.CCusto = txtCCusto.Text
            ' The combo selections are always copied, including the GERAL entries.
            objOSImp.Filtros.Status = cmbStatus.SelectedItem
            objOSImp.Filtros.Categoria = cmbCategoria.SelectedItem
            objOSImp.Filtros.Retorno = cmbRetorno.SelectedItem
            ' Dates go into the filters only while the date box is checked, matching the range
            ' used by ConsultarOS.
            If chkDtAbertura.Checked Then
                objOSImp.Filtros.DataIni = fnConverterData(dtAberturaInicial.Value)
                objOSImp.Filtros.DataFim = fnConverterData(dtAberturaFinal.Value)
            End If
            ' Cell indices follow the column order set in sbMontaGrid: 0 order number, 1 CNPJ/CPF,
            ' 2 client, 3 problem, 4 cost center, 5 status.
            For Each ln As DataGridViewRow In grdConsulta.Rows
                objDadosOSImp = New basDadosOSImpressao
                objDadosOSImp.nOS = ln.Cells(0).Value
                objDadosOSImp.CNPJ = ln.Cells(1).Value
                objDadosOSImp.Cliente = ln.Cells(2).Value
                objDadosOSImp.Problema = ln.Cells(3).Value
                objDadosOSImp.CCusto = ln.Cells(4).Value
                ' The cost center text is cut to 40 characters. A 55-character description keeps
                ' its first 40, and one of exactly 40 is unchanged.
                If objDadosOSImp.CCusto.Length >= 40 Then
                    objDadosOSImp.CCusto = objDadosOSImp.CCusto.Substring(0, 40)
                End If
                objDadosOSImp.Situacao = ln.Cells(5).Value
                objOSImp.Dados.Add(objDadosOSImp)
            Next

            objNegOSImp.sbImprimir(objOSImp, True)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads every filter into a string, calls fnConsultaOS with all of them, sorts the result and
    ''' fills the grid. Blank boxes are sent as empty strings.
    ''' </summary>
    Private Sub ConsultarOS()
        Dim strCpfCnpj, strCodCliente, strNumeroOs, strSerie, strUsuario, strCod,
                strSituacao, strRetorno, strCategoria, strDadosTecnico As String
        Dim listConsulta As List(Of basOrdemServicoCompleta), strOsOrigem, strCcusto As String

        Dim strDataIni As String = ""
        Dim strDataFim As String = ""

        Try

            ' The grid is cleared first, so a search with no matches leaves it empty rather than
            ' showing the old results.
            grdConsulta.Rows.Clear()

            ' The combo texts, GERAL included, are passed to the business layer as they appear in
            ' the list.
            strRetorno = cmbRetorno.SelectedItem.ToString
            strSituacao = cmbStatus.SelectedItem.ToString
            strCategoria = cmbCategoria.SelectedItem.ToString
            strNumeroOs = txtCodOS.Text
            strCodCliente = txtCliente.Text
            strSerie = txtSerie.Text
            strUsuario = txtUsuario.Text
            strDadosTecnico = txtTecnico.Text
            ' The product code is trimmed and padded with leading zeros to the configured length.
            ' With IN_TamanhoCodigo of 6, "123" becomes "000123". A blank box sends an empty
            ' string.
            If txtCodProduto.Text.Trim <> "" Then
                strCod = txtCodProduto.Text.Trim.PadLeft(CInt(Configuracao.Config.IN_TamanhoCodigo), "0"c)
            Else
                strCod = ""
            End If
            ' With the box unchecked, both dates stay as empty strings.
            If chkDtAbertura.Checked Then
                strDataIni = fnConverterData(dtAberturaInicial.Value)
                strDataFim = fnConverterData(dtAberturaFinal.Value)
            End If
            If txtOSorigem.Text <> "" Then
                strOsOrigem = txtOSorigem.Text
            Else
                strOsOrigem = ""
            End If
            If txtCCusto.Text <> "" Then
                strCcusto = txtCCusto.Text
            Else
                strCcusto = ""
            End If
            listConsulta = objNegocio.fnConsultaOS(strNumeroOs, strSerie, strUsuario, strCodCliente, strCod, strSituacao, strCategoria,
                                                   strRetorno, strDataIni, strDataFim, strDadosTecnico, strOsOrigem, strCcusto)

            ' Results are sorted by Idordemservico in descending order, so the highest order
            ' number is shown first.
            listConsulta = listConsulta.OrderByDescending(Function(X) X.Idordemservico).ToList
            If listConsulta.Count = 0 Then
                sbMsgOk("Nenhum Registro Encontrado", "Ordem de Serviço")
            Else
                For i As Integer = 0 To listConsulta.Count - 1
                    ' If the CPF/CNPJ cannot be formatted, the raw value is shown instead, so one
                    ' bad document does not stop the rest of the grid from filling.
                    Try
                        strCpfCnpj = fnFormataCPFouCNPJ(listConsulta(i).CNPJCPF)

                    Catch ex As Exception
                        strCpfCnpj = listConsulta(i).CNPJCPF
                    End Try
                    ' Values are added by position, in the same order as the columns created in
                    ' sbMontaGrid.
                    grdConsulta.Rows.Add(listConsulta(i).Idordemservico, strCpfCnpj, listConsulta(i).RazSocial,
                                         listConsulta(i).Problema, listConsulta(i).CCustoDesc, listConsulta(i).Status)

                Next
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Public so the form can be closed from outside; in capture mode it runs after IdOs has been
    ''' set.
    ''' </summary>
    Public Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Creates six columns. Problem and cost center share the remaining width, and the others size
    ''' to their displayed cells. The click and print code reads cells by these indices.
    ''' </summary>
    Private Sub sbMontaGrid()
        Try
            grdConsulta.Columns.Add("numeroOs", "O.S.")
            grdConsulta.Columns.Add("cnpjcpf", "CNPJ/CPF")
            grdConsulta.Columns.Add("cliente", "Cliente")
            grdConsulta.Columns.Add("problema", "Problema")
            grdConsulta.Columns.Add("ccusto", "C. de Custo")
            grdConsulta.Columns.Add("situacao", "Situação")
            grdConsulta.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdConsulta.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdConsulta.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdConsulta.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            grdConsulta.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdConsulta.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fixed lists for the filters. Selecting index 0 in each combo makes sure SelectedItem is set
    ''' before the first search reads it.
    ''' </summary>
    Private Sub sbMontaCombosDePesquisa()
        Try

            cmbStatus.Items.Add("GERAL")
            cmbStatus.Items.Add("PENDENTE")
            cmbStatus.Items.Add("EM AVALIACAO")
            cmbStatus.Items.Add("AGUARDANDO APROVACAO")
            cmbStatus.Items.Add("ORCAMENTO APROVADO")
            cmbStatus.Items.Add("ORCAMENTO CANCELADO")
            cmbStatus.Items.Add("EM ANDAMENTO")
            cmbStatus.Items.Add("PENDENTE DE PECAS")
            cmbStatus.Items.Add("ENVIAR ORCAMENTO")
            cmbStatus.Items.Add("FINALIZADA")
            cmbStatus.Items.Add("CANCELADA")
            cmbStatus.Items.Add("ENTREGUE")
            cmbStatus.Items.Add("ENTREGUE CANCELADO")
            cmbStatus.Items.Add("ENTREGUE CONCLUIDO")
            cmbStatus.SelectedIndex = 0

            ' The category list depends on the OficinaSelecionada setting. When it is "SIM", the
            ' list has no GERAL entry, so the first workshop category is preselected and sent as
            ' the filter.
            If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                cmbCategoria.Items.Add("PREDITIVA")
                cmbCategoria.Items.Add("CORRETIVA")
                cmbCategoria.Items.Add("PREVENTIVA")
                cmbCategoria.Items.Add("SOCORRO MECÂNICO")

                cmbCategoria.SelectedIndex = 0

            Else
                cmbCategoria.Items.Add("GERAL")
                cmbCategoria.Items.Add("AVULSO")
                cmbCategoria.Items.Add("CONTRATO")
                cmbCategoria.Items.Add("FORA DA GARANTIA")
                cmbCategoria.Items.Add("GARANTIA")
                cmbCategoria.Items.Add("GARANTIA DO FABRICANTE")
                cmbCategoria.Items.Add("LOCACAO")
                cmbCategoria.Items.Add("PARCERIA")

                cmbCategoria.SelectedIndex = 0
            End If

            cmbRetorno.Items.Add("GERAL")
            cmbRetorno.Items.Add("SIM")
            cmbRetorno.Items.Add("NAO")
            cmbRetorno.SelectedIndex = 0

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the registration screen for the given order, using the company and user from the
    ''' configuration.
    ''' </summary>
    Private Sub sbCarregaTelaAltera(p_idOrdem As String)
        Try

            fnChamarTelaCadastro(Configuracao.Config.Empresa, Configuracao.Config.Usuario, p_idOrdem)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub sbConsultaProdutos()
        Try
            ' The product lookup returns Nothing when no product is chosen, and the box is then
            ' left unchanged. Otherwise the trimmed equivalent code is used.
            Dim objProduto As basEquivalencia = sa_cad_Produto.negProduto.fnChamarTelaCaptura()
            If objProduto IsNot Nothing Then
                txtCodProduto.Text = objProduto.Codequiv.Trim
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao tentar capturar o produto.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the client box with the code chosen in the client lookup. When the lookup returns
    ''' Nothing, the box keeps its current value.
    ''' </summary>
    Public Sub sbCarregarCliente()
        Try
            Dim objCliente As basCliente = sa_cad_Cliente.negCliente.fnChamarTelaCaptura()
            If objCliente IsNot Nothing Then
                txtCliente.Text = objCliente.Codcliente
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The chosen cost center is stored in objCapturado before its code is written to the box.
    ''' </summary>
    Private Sub sbCapturarTela()
        Try
            objCapturado = objNegCentroCusto.fnChamaCaptura()
            If objCapturado IsNot Nothing Then
                txtCCusto.Text = objCapturado.Ccusto.ToString
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The technician filter is filled from the vendedor lookup, using the configured company and
    ''' user.
    ''' </summary>
    Public Sub sbCarregarTecnico()
        Try
            Dim objVendedor As basVendedor = fnChamaTelaConsulta(Configuracao.Config.Empresa, Configuracao.Config.Usuario, True)
            If objVendedor IsNot Nothing Then
                txtTecnico.Text = objVendedor.Codvend
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Order number picked in capture mode. It stays unset if the form was closed without a
    ''' double-click.
    ''' </summary>
    Public Property IdOs() As String
        Get
            Return strIdOs
        End Get
        Set(ByVal Value As String)
            strIdOs = Value
        End Set
    End Property
    ''' <summary>
    ''' Default search on opening: the date filter is turned on, which also enables the pickers
    ''' through CheckedChanged, and the range runs from seven days before now up to now, at the same
    ''' time of day. Errors here are ignored, so the form still opens with an empty grid.
    ''' </summary>
    Private Sub subCarregaSemanaAnterior()
        Try
            chkDtAbertura.Checked = True
            dtAberturaFinal.Value = Now()
            dtAberturaInicial.Value = Now().AddDays(-7)
            ConsultarOS()
        Catch ex As Exception
        End Try
    End Sub
End Class
