''' <summary>
''' The supplier search: filters by name, trade name, CPF/CNPJ and person type over the company's
''' suppliers (negFornecedor.fnConsultaFiltros). Opened to browse, a double click shows the supplier
''' in the maintenance screen; opened to capture, the chosen rows (one, when single) are handed back
''' in FornecedoresSelecionados. The Imprimir menu prints the current row's supplier, or the compact
''' report of the rows listed.
''' </summary>
Public Class frmConsultaFornecedor
    Inherits Form

    Private ReadOnly intEmpresa As Integer
    Private ReadOnly strUsuario As String
    Private ReadOnly blnCaptura As Boolean
    Private ReadOnly blnUnico As Boolean
    ''' <summary>
    ''' Created in Load rather than in the constructor, so sbPesquisar and both print menus need the
    ''' form to have loaded first.
    ''' </summary>
    Private objNegocio As negFornecedor
    ''' <summary>
    ''' Stays Nothing until sbSelecionar runs, so closing by Sair or Esc leaves both selection
    ''' properties returning Nothing.
    ''' </summary>
    Private lstSelecionados As List(Of basTBFOR)

    Private ReadOnly txtRazaoSocial As New TextBox With {.Name = "txtRazaoSocial", .Width = 200}
    Private ReadOnly txtNomeFantasia As New TextBox With {.Name = "txtNomeFantasia", .Width = 150}
    Private ReadOnly txtCPFCNPJ As New TextBox With {.Name = "txtCPFCNPJ", .Width = 120}
    Private ReadOnly cmbPessoa As New ComboBox With {.Name = "cmbPessoa", .Width = 90, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents btnPesquisar As New Button With {.Name = "btnPesquisar", .Text = "Pesquisar", .AutoSize = True}
    ''' <summary>
    ''' With AutoGenerateColumns off, only the six columns added in the constructor appear, and each
    ''' DataPropertyName must match a basTBFOR property name for its cell to fill.
    ''' </summary>
    Private WithEvents grdFornecedores As New DataGridView With {.Name = "grdFornecedores", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                                 .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                                                 .AutoGenerateColumns = False, .RowHeadersVisible = False}
    Private WithEvents btnSelecionar As New Button With {.Name = "btnSelecionar", .Text = "Selecionar", .Dock = DockStyle.Right, .Width = 90}
    Private WithEvents mnuFornecedorSelecionado As New ToolStripMenuItem With {.Name = "mnuFornecedorSelecionado", .Text = "Fornecedor selecionado"}
    Private WithEvents mnuCompactado As New ToolStripMenuItem With {.Name = "mnuCompactado", .Text = "Relatório compactado"}
    ''' <summary>
    ''' Its DialogResult of Cancel closes a modal form without any click handler, which is why it is
    ''' not declared WithEvents.
    ''' </summary>
    Private ReadOnly btnSair As New Button With {.Name = "btnSair", .Text = "Sair", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnCaptura As Boolean)
        ' Delegates with p_blnUnico False, so a capture opened through this overload allows
        ' several rows to be chosen.
        Me.New(p_intEmpresa, p_strUsuario, p_blnCaptura, False)
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnCaptura As Boolean, ByVal p_blnUnico As Boolean)
        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
        blnCaptura = p_blnCaptura
        blnUnico = p_blnUnico
        Text = "Consulta de Fornecedores"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(760, 480)
        KeyPreview = True
        ' Index 0, "Todas", is preselected, and the item text itself is what sbPesquisar passes as
        ' the Pessoa filter.
        cmbPessoa.Items.AddRange({"Todas", "Física", "Jurídica"})
        cmbPessoa.SelectedIndex = 0
        ' Multiple selection is on only when capturing and not unique: capture True with unico
        ' False gives True, while browse mode or unique capture gives False.
        grdFornecedores.MultiSelect = p_blnCaptura AndAlso Not p_blnUnico
        grdFornecedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Código", .DataPropertyName = "Codforn", .Width = 60})
        grdFornecedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Razão Social", .DataPropertyName = "Razsocial", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        grdFornecedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Nome Fantasia", .DataPropertyName = "Nomefant", .Width = 150})
        grdFornecedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "CPF/CNPJ", .DataPropertyName = "Cgccpf", .Width = 110})
        grdFornecedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Cidade", .DataPropertyName = "Cidade", .Width = 110})
        grdFornecedores.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "UF", .DataPropertyName = "Uf", .Width = 30})
        ' Docking follows reverse add order: the grid is added first, so it docks last and fills
        ' the space left by the filter panel, button panel and menu. The menu is added last, so it
        ' sits above the filters.
        Dim pnlFiltros As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 60}
        pnlFiltros.Controls.AddRange({New Label With {.Text = "Razão Social", .AutoSize = True}, txtRazaoSocial,
                                      New Label With {.Text = "Fantasia", .AutoSize = True}, txtNomeFantasia,
                                      New Label With {.Text = "CPF/CNPJ", .AutoSize = True}, txtCPFCNPJ, cmbPessoa, btnPesquisar})
        Dim pnlBotoes As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlBotoes.Controls.Add(btnSelecionar)
        pnlBotoes.Controls.Add(btnSair)
        btnSelecionar.Visible = p_blnCaptura
        Controls.Add(grdFornecedores)
        Controls.Add(pnlFiltros)
        Controls.Add(pnlBotoes)
        Dim mnuPrincipal As New MenuStrip
        ' The two items are created as WithEvents fields so their Handles clauses attach; here
        ' they only become the drop-down entries of Imprimir.
        mnuPrincipal.Items.Add(New ToolStripMenuItem("Imprimir", Nothing, mnuFornecedorSelecionado, mnuCompactado))
        Controls.Add(mnuPrincipal)
        ' Pressing Enter in any filter runs the search, and Esc triggers btnSair through
        ' CancelButton.
        AcceptButton = btnPesquisar
        CancelButton = btnSair
    End Sub

    ''' <summary>The suppliers chosen when the screen closed by Selecionar; Nothing otherwise.</summary>
    Public ReadOnly Property FornecedoresSelecionados As List(Of basTBFOR)
        Get
            Return lstSelecionados
        End Get
    End Property

    ''' <summary>The first supplier chosen, or Nothing.</summary>
    Public ReadOnly Property FornecedorSelecionado As basTBFOR
        Get
            ' FirstOrDefault gives Nothing for an empty list, which happens when Selecionar is
            ' pressed with no current row.
            If lstSelecionados Is Nothing Then Return Nothing
            Return lstSelecionados.FirstOrDefault
        End Get
    End Property

    Private Sub frmConsultaFornecedor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The initial search runs with blank text filters and "Todas", so the grid is already
            ' filled when the screen opens.
            objNegocio = New negFornecedor(intEmpresa, strUsuario)
            sbPesquisar()
        Catch ex As Exception
            ' Errors are shown to the user and the form stays open, here and in the other
            ' handlers.
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the company's suppliers that match the filters typed (a filter left blank is not applied).
    ''' </summary>
    Private Sub sbPesquisar()
        Dim objFiltros As New basFiltrosFornecedor
        objFiltros.NomeRazaoSocial = txtRazaoSocial.Text.Trim
        objFiltros.ApelidoNomeFantasia = txtNomeFantasia.Text.Trim
        ' The CPF/CNPJ filter goes through fnRetiraMascara before trimming, so the typed text and
        ' the stored Cgccpf are compared without the mask.
        objFiltros.CPFCNPJ = sa_glo_FuncoesGlobais.Globais.fnRetiraMascara(txtCPFCNPJ.Text).Trim
        objFiltros.Pessoa = cmbPessoa.Text
        ' Replacing the DataSource rebinds the grid, so any earlier selection and current row are
        ' reset by each search.
        grdFornecedores.DataSource = objNegocio.fnConsultaFiltros(intEmpresa, objFiltros)
    End Sub

    Private Function fnFornecedoresMarcados() As List(Of basTBFOR)
        ' In unique mode, or when no row is highlighted, only the current row counts. With no
        ' current row, an empty list comes back.
        If blnUnico OrElse grdFornecedores.SelectedRows.Count = 0 Then
            If grdFornecedores.CurrentRow Is Nothing Then Return New List(Of basTBFOR)
            Return New List(Of basTBFOR) From {CType(grdFornecedores.CurrentRow.DataBoundItem, basTBFOR)}
        End If
        ' SelectedRows does not follow grid order, so rows are sorted by Index: picking rows 5, 2
        ' and 7 returns them as 2, 5, 7.
        Return grdFornecedores.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(Linha) Linha.Index).Select(Function(Linha) CType(Linha.DataBoundItem, basTBFOR)).ToList
    End Function

    Private Sub sbSelecionar()
        ' The list is taken before DialogResult is set. Setting OK closes a modal dialog even when
        ' the list is empty.
        lstSelecionados = fnFornecedoresMarcados()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnSelecionar_Click(sender As Object, e As EventArgs) Handles btnSelecionar.Click
        Try
            sbSelecionar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    Private Sub grdFornecedores_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdFornecedores.CellDoubleClick
        Try
            ' A double click on the column header arrives with RowIndex -1 and is ignored.
            If e.RowIndex < 0 Then Exit Sub
            If blnCaptura Then
                sbSelecionar()
            Else
                ' The maintenance screen receives the row's bound supplier, and the search reruns
                ' with the same filters afterwards, so changes made there show in the grid.
                negFornecedor.sbChamaTelaManutencao(intEmpresa, strUsuario, CType(grdFornecedores.Rows(e.RowIndex).DataBoundItem, basTBFOR))
                sbPesquisar()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    ''' <summary>The data sheet of the current row's supplier, with its complement, under the company's header.</summary>
    Private Sub mnuFornecedorSelecionado_Click(sender As Object, e As EventArgs) Handles mnuFornecedorSelecionado.Click
        Try
            ' Without a current row nothing is printed and no message is shown.
            If grdFornecedores.CurrentRow Is Nothing Then Exit Sub
            ' The grid row holds only a basTBFOR, so the full record with DadosComplementares is
            ' read again by its Cgccpf.
            Dim objFornecedor As basTBFORExtendido = objNegocio.fnConsultaCPFCNPJ(CType(grdFornecedores.CurrentRow.DataBoundItem, basTBFOR).Cgccpf)
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = New sa_cad_Empresa.negEmpresa(intEmpresa, strUsuario).fnConsulta(intEmpresa)
            Dim objRelatorio As New basRelatorioFornecedorSelecionado
            ' The company name is prefixed with its code, so company 3 shows as "3 - " followed by
            ' its Razsocial. DataHora is taken when the menu is clicked.
            objRelatorio.Cabecalho = New basCabecalhoRelatorioFornecedorSelecionado With {
                .NomeEmpresa = intEmpresa & " - " & objEmpresa.Razsocial, .InscEstad = objEmpresa.Inscestad,
                .CNPJ = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc), .Usuario = strUsuario, .DataHora = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")}
            ' Each phone joins DDD and number before formatting, so "11" and "98765432" reach
            ' fnFormataTelefone as "1198765432".
            objRelatorio.Dados.Add(New basDadosRelatorioFornecedorSelecionado With {
                .Codigo = objFornecedor.Codforn, .NomeFantasia = objFornecedor.Razsocial.Trim, .CNPJFor = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(objFornecedor.Cgccpf), .InscMunicipal = objFornecedor.Inscmun.Trim,
                .InscEstadual = objFornecedor.Inscestad.Trim, .CtaContabil = objFornecedor.Ctacontab.Trim, .EnderecoFor = objFornecedor.Endereco.Trim, .Numero = objFornecedor.Numero.Trim,
                .Complemento = objFornecedor.Complemento.Trim, .BairroFor = objFornecedor.Bairro.Trim, .CidadeFor = objFornecedor.Cidade.Trim, .CEPFor = sa_glo_FuncoesGlobais.Globais.fnFormataCEP(objFornecedor.Cep),
                .PaisFor = objFornecedor.Pais.Trim, .CaixaPostalFor = objFornecedor.Cxapostal.Trim, .Classificacao = objFornecedor.Classabc.Trim, .Observacao = objFornecedor.Obs.Trim,
                .Fone = sa_glo_FuncoesGlobais.Globais.fnFormataTelefone(objFornecedor.Ddd1.Trim & objFornecedor.Telefone1.Trim), .Fone2 = sa_glo_FuncoesGlobais.Globais.fnFormataTelefone(objFornecedor.Ddd2.Trim & objFornecedor.Telefone2.Trim),
                .Fone3 = sa_glo_FuncoesGlobais.Globais.fnFormataTelefone(objFornecedor.Ddd3.Trim & objFornecedor.Telefone3.Trim), .Fone4 = sa_glo_FuncoesGlobais.Globais.fnFormataTelefone(objFornecedor.Ddd4.Trim & objFornecedor.Telefone4.Trim),
                .Ramal = objFornecedor.Ramal1.Trim, .Ramal2 = objFornecedor.Ramal2.Trim, .Ramal3 = objFornecedor.Ramal3.Trim, .Ramal4 = objFornecedor.Ramal4.Trim,
                .Email = objFornecedor.DadosComplementares.Email1.Trim, .Email2 = objFornecedor.DadosComplementares.Email2.Trim,
                .Email3 = objFornecedor.DadosComplementares.Email3.Trim, .Url = objFornecedor.DadosComplementares.Url.Trim})
            Call New negRelatorioRelatorioFornecedorSelecionado().sbImprimir(objRelatorio, True)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    ''' <summary>The compact report of the suppliers listed, in the grid's order.</summary>
    Private Sub mnuCompactado_Click(sender As Object, e As EventArgs) Handles mnuCompactado.Click
        Try
            Dim objRelatorio As New basRelatorioCompactadoFornecedor
            objRelatorio.Cabecalho = New basCabecalhoRelatorioCompactadoFornecedor With {
                .Empresa = intEmpresa & " - " & New sa_cad_Empresa.negEmpresa(intEmpresa, strUsuario).fnConsulta(intEmpresa).Nomefant,
                .Data = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Date.Today), .Hora = sa_glo_FuncoesGlobais.Globais.fnFormatarHora(Date.Now)}
            ' Activities are loaded once before the loop. Each row matches its trimmed Atividade
            ' code against Codigo as text, and a code with no match prints as "".
            Dim lstAtividades As List(Of sa_cad_Atividade.basAtividade) = New sa_cad_Atividade.negAtividade(intEmpresa, strUsuario).fnConsulta01(intEmpresa)
            ' Every listed row is printed in displayed order, not only the selected ones, so the
            ' report mirrors the last search.
            For Each objLinha As DataGridViewRow In grdFornecedores.Rows
                Dim objFornecedor As basTBFOR = CType(objLinha.DataBoundItem, basTBFOR)
                ' Endereco1 takes the shape "Cidade, Bairro. Cep, Uf". FoneRamalFax appends " / "
                ' and Ramal1 even when the extension is blank, and LimiteCred is prefixed with "R$
                ' ".
                objRelatorio.Dados.Add(New basDadosRelatorioCompactadoFornecedor With {
                    .Codigo = objFornecedor.Codforn, .RazaoSocial = objFornecedor.Razsocial.Trim, .NomeFantasia = objFornecedor.Nomefant.Trim, .Complemento = objFornecedor.Complemento.Trim,
                    .Contato = objFornecedor.Nomecompr.Trim, .CodVendedor = objFornecedor.Codcompr, .Atividade = If(lstAtividades.Where(Function(a) a.Codigo.ToString = objFornecedor.Atividade.Trim).Select(Function(a) a.Descricao.Trim).FirstOrDefault, ""), .CPFCNPJ = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(objFornecedor.Cgccpf),
                    .Endereco = objFornecedor.Endereco.Trim & ", " & objFornecedor.Numero.Trim, .Endereco1 = objFornecedor.Cidade.Trim & ", " & objFornecedor.Bairro.Trim & ". " & objFornecedor.Cep.Trim & ", " & objFornecedor.Uf.Trim,
                    .FoneRamalFax = sa_glo_FuncoesGlobais.Globais.fnFormataTelefone(objFornecedor.Ddd1.Trim & objFornecedor.Telefone1.Trim) & " / " & objFornecedor.Ramal1.Trim, .InscEstadual = objFornecedor.Inscestad.Trim,
                    .LimiteCred = "R$ " & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(objFornecedor.Limcred, False, False), .Obs = objFornecedor.Obs.Trim})
            Next
            Call New negRelatorioCompactadoFornecedor().sbImprimir(objRelatorio, True)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

End Class
