Partial Class frmCadastro
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadastro))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.mnuMenuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AtualizaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlterarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AssociaçãoDeServiçosOuGarantiaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CadastroDeGruposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroDeMetaPorVendedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroDeDistribuiçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroDeProdutoXServiçoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroDeTipoDePapelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroDePautaFiscalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CustoPeloFornecedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustoPeloÚltimoFornecedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovimentaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InicioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetornarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvançarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparNovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopiarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlterarGôndolaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PesquisarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorCódigoDoProdutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorDescriçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorDescriçãoAlternativaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorReferênciaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorCódigoDeEquivalênciaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControleDeLoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExivirInformaçõesAtuaisDosLotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpDadosCadastrais = New System.Windows.Forms.GroupBox()
        Me.cmbOrigem = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbNatureza = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbDisponibilidade = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtABCVolume = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtABCValor = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtQuantidadeMinima = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbEmbalagem = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbUnidade = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMarca = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDescricaoAlternativa = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDescricao = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCodigo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpAtualizacao = New System.Windows.Forms.GroupBox()
        Me.dtpDataFinalPromocao = New System.Windows.Forms.DateTimePicker()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.dtpDataInicioPromocao = New System.Windows.Forms.DateTimePicker()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtPrecoPromocional = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtPrecoVenda = New System.Windows.Forms.TextBox()
        Me.txtQuantidadeBloqueados = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtQuantidadeDanificados = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtQuantidadeAtual = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtQuantidadeSaida = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtQuantidadeEntrada = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtQuantidadeAnterior = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.grpOutrasInformacoes = New System.Windows.Forms.GroupBox()
        Me.bntTributacoes = New sa_glo_Componentes.Botao()
        Me.btnEquivalencias = New sa_glo_Componentes.Botao()
        Me.txtCodReferencia = New System.Windows.Forms.TextBox()
        Me.txtGondola = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.btnGrupo = New sa_glo_Componentes.Botao()
        Me.grpOpcoes = New System.Windows.Forms.GroupBox()
        Me.btnFornecedor = New sa_glo_Componentes.Botao()
        Me.btnDistribuicao = New sa_glo_Componentes.Botao()
        Me.btnAlteraGondoa = New sa_glo_Componentes.Botao()
        Me.btnInformacoes = New sa_glo_Componentes.Botao()
        Me.btnMovimentacao = New sa_glo_Componentes.Botao()
        Me.btnGerencial = New sa_glo_Componentes.Botao()
        Me.btnCompras = New sa_glo_Componentes.Botao()
        Me.btnVendas = New sa_glo_Componentes.Botao()
        Me.grdObrigaLote = New System.Windows.Forms.GroupBox()
        Me.radNaoObrigaLote = New System.Windows.Forms.RadioButton()
        Me.radObrigaLote = New System.Windows.Forms.RadioButton()
        Me.grpFaixaFlex = New System.Windows.Forms.GroupBox()
        Me.cmbFaixaFlex = New System.Windows.Forms.ComboBox()
        Me.grpInformacoesVEnda = New System.Windows.Forms.GroupBox()
        Me.txtCodTicketCar = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtBonificacao = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtComissao = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtGarantia = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtMetaProd = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtDescMax = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grpFoto = New System.Windows.Forms.GroupBox()
        Me.btnFoto = New sa_glo_Componentes.Botao()
        Me.pctImagemProduto = New System.Windows.Forms.PictureBox()
        Me.grpObservacao = New System.Windows.Forms.GroupBox()
        Me.txtObservacao = New System.Windows.Forms.TextBox()
        Me.grpCentroDeCusto = New System.Windows.Forms.GroupBox()
        Me.txtCentroDeCusto = New System.Windows.Forms.TextBox()
        Me.txtDescricaoCentroCusto = New System.Windows.Forms.TextBox()
        Me.btnPesquisa = New sa_glo_Componentes.Botao()
        Me.btnCopiar = New sa_glo_Componentes.Botao()
        Me.btnNovo = New sa_glo_Componentes.Botao()
        Me.btnSalvar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.mnuMenuPrincipal.SuspendLayout()
        Me.grpDadosCadastrais.SuspendLayout()
        Me.grpAtualizacao.SuspendLayout()
        Me.grpOutrasInformacoes.SuspendLayout()
        Me.grpOpcoes.SuspendLayout()
        Me.grdObrigaLote.SuspendLayout()
        Me.grpFaixaFlex.SuspendLayout()
        Me.grpInformacoesVEnda.SuspendLayout()
        Me.grpFoto.SuspendLayout()
        CType(Me.pctImagemProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpObservacao.SuspendLayout()
        Me.grpCentroDeCusto.SuspendLayout()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = True
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Me.mnuMenuPrincipal
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(943, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Cadastro de Produto"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'mnuMenuPrincipal
        '
        Me.mnuMenuPrincipal.BackColor = System.Drawing.Color.White
        Me.mnuMenuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AtualizaçãoToolStripMenuItem, Me.MovimentaçãoToolStripMenuItem, Me.PesquisarToolStripMenuItem, Me.ControleDeLoteToolStripMenuItem, Me.ToolStripSeparator1, Me.SairToolStripMenuItem})
        Me.mnuMenuPrincipal.Name = "mnuMenuPrincipal"
        Me.mnuMenuPrincipal.Size = New System.Drawing.Size(163, 120)
        '
        'AtualizaçãoToolStripMenuItem
        '
        Me.AtualizaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirToolStripMenuItem, Me.AlterarToolStripMenuItem, Me.ExcluirToolStripMenuItem, Me.ToolStripSeparator3, Me.AssociaçãoDeServiçosOuGarantiaToolStripMenuItem, Me.ToolStripSeparator4, Me.CadastroDeGruposToolStripMenuItem, Me.CadastroDeMetaPorVendedorToolStripMenuItem, Me.CadastroDeDistribuiçãoToolStripMenuItem, Me.CadastroDeProdutoXServiçoToolStripMenuItem, Me.CadastroDeTipoDePapelToolStripMenuItem, Me.CadastroDePautaFiscalToolStripMenuItem, Me.ToolStripSeparator5, Me.CustoPeloFornecedorToolStripMenuItem, Me.CustoPeloÚltimoFornecedorToolStripMenuItem})
        Me.AtualizaçãoToolStripMenuItem.Image = My.Resources.Resources.refresh
        Me.AtualizaçãoToolStripMenuItem.Name = "AtualizaçãoToolStripMenuItem"
        Me.AtualizaçãoToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.AtualizaçãoToolStripMenuItem.Text = "Atualização"
        '
        'IncluirToolStripMenuItem
        '
        Me.IncluirToolStripMenuItem.Image = My.Resources.Resources.add2
        Me.IncluirToolStripMenuItem.Name = "IncluirToolStripMenuItem"
        Me.IncluirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.IncluirToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.IncluirToolStripMenuItem.Text = "Incluir"
        '
        'AlterarToolStripMenuItem
        '
        Me.AlterarToolStripMenuItem.Image = My.Resources.Resources.refresh
        Me.AlterarToolStripMenuItem.Name = "AlterarToolStripMenuItem"
        Me.AlterarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.AlterarToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.AlterarToolStripMenuItem.Text = "Alterar"
        '
        'ExcluirToolStripMenuItem
        '
        Me.ExcluirToolStripMenuItem.Image = My.Resources.Resources.delete2
        Me.ExcluirToolStripMenuItem.Name = "ExcluirToolStripMenuItem"
        Me.ExcluirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ExcluirToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.ExcluirToolStripMenuItem.Text = "Excluir"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(339, 6)
        '
        'AssociaçãoDeServiçosOuGarantiaToolStripMenuItem
        '
        Me.AssociaçãoDeServiçosOuGarantiaToolStripMenuItem.Image = My.Resources.Resources.exchange
        Me.AssociaçãoDeServiçosOuGarantiaToolStripMenuItem.Name = "AssociaçãoDeServiçosOuGarantiaToolStripMenuItem"
        Me.AssociaçãoDeServiçosOuGarantiaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.AssociaçãoDeServiçosOuGarantiaToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.AssociaçãoDeServiçosOuGarantiaToolStripMenuItem.Text = "Associação de Serviços ou Garantia"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(339, 6)
        '
        'CadastroDeGruposToolStripMenuItem
        '
        Me.CadastroDeGruposToolStripMenuItem.Image = My.Resources.Resources.package
        Me.CadastroDeGruposToolStripMenuItem.Name = "CadastroDeGruposToolStripMenuItem"
        Me.CadastroDeGruposToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.CadastroDeGruposToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CadastroDeGruposToolStripMenuItem.Text = "Cadastro de Grupos"
        '
        'CadastroDeMetaPorVendedorToolStripMenuItem
        '
        Me.CadastroDeMetaPorVendedorToolStripMenuItem.Image = My.Resources.Resources.percent
        Me.CadastroDeMetaPorVendedorToolStripMenuItem.Name = "CadastroDeMetaPorVendedorToolStripMenuItem"
        Me.CadastroDeMetaPorVendedorToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.CadastroDeMetaPorVendedorToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CadastroDeMetaPorVendedorToolStripMenuItem.Text = "Cadastro de Meta por Vendedor"
        '
        'CadastroDeDistribuiçãoToolStripMenuItem
        '
        Me.CadastroDeDistribuiçãoToolStripMenuItem.Image = My.Resources.Resources.branch
        Me.CadastroDeDistribuiçãoToolStripMenuItem.Name = "CadastroDeDistribuiçãoToolStripMenuItem"
        Me.CadastroDeDistribuiçãoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.CadastroDeDistribuiçãoToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CadastroDeDistribuiçãoToolStripMenuItem.Text = "Cadastro de Distribuição"
        '
        'CadastroDeProdutoXServiçoToolStripMenuItem
        '
        Me.CadastroDeProdutoXServiçoToolStripMenuItem.Image = My.Resources.Resources.exchange
        Me.CadastroDeProdutoXServiçoToolStripMenuItem.Name = "CadastroDeProdutoXServiçoToolStripMenuItem"
        Me.CadastroDeProdutoXServiçoToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.CadastroDeProdutoXServiçoToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CadastroDeProdutoXServiçoToolStripMenuItem.Text = "Cadastro de Produto x Serviço"
        '
        'CadastroDeTipoDePapelToolStripMenuItem
        '
        Me.CadastroDeTipoDePapelToolStripMenuItem.Image = My.Resources.Resources.scroll
        Me.CadastroDeTipoDePapelToolStripMenuItem.Name = "CadastroDeTipoDePapelToolStripMenuItem"
        Me.CadastroDeTipoDePapelToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.CadastroDeTipoDePapelToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CadastroDeTipoDePapelToolStripMenuItem.Text = "Cadastro de Tipo de Papel"
        '
        'CadastroDePautaFiscalToolStripMenuItem
        '
        Me.CadastroDePautaFiscalToolStripMenuItem.Image = My.Resources.Resources.currency_dollar
        Me.CadastroDePautaFiscalToolStripMenuItem.Name = "CadastroDePautaFiscalToolStripMenuItem"
        Me.CadastroDePautaFiscalToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CadastroDePautaFiscalToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CadastroDePautaFiscalToolStripMenuItem.Text = "Cadastro de Preço Máximo ao Consumidor"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(339, 6)
        '
        'CustoPeloFornecedorToolStripMenuItem
        '
        Me.CustoPeloFornecedorToolStripMenuItem.Image = My.Resources.Resources.businessman_find
        Me.CustoPeloFornecedorToolStripMenuItem.Name = "CustoPeloFornecedorToolStripMenuItem"
        Me.CustoPeloFornecedorToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.CustoPeloFornecedorToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CustoPeloFornecedorToolStripMenuItem.Text = "Custo pelo Fornecedor"
        '
        'CustoPeloÚltimoFornecedorToolStripMenuItem
        '
        Me.CustoPeloÚltimoFornecedorToolStripMenuItem.Image = My.Resources.Resources.businessman_preferences
        Me.CustoPeloÚltimoFornecedorToolStripMenuItem.Name = "CustoPeloÚltimoFornecedorToolStripMenuItem"
        Me.CustoPeloÚltimoFornecedorToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.CustoPeloÚltimoFornecedorToolStripMenuItem.Size = New System.Drawing.Size(342, 22)
        Me.CustoPeloÚltimoFornecedorToolStripMenuItem.Text = "Custo pelo Último Fornecedor"
        '
        'MovimentaçãoToolStripMenuItem
        '
        Me.MovimentaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InicioToolStripMenuItem, Me.RetornarToolStripMenuItem, Me.AvançarToolStripMenuItem, Me.FinalToolStripMenuItem, Me.ToolStripSeparator2, Me.LimparNovoToolStripMenuItem, Me.CopiarToolStripMenuItem, Me.AlterarGôndolaToolStripMenuItem})
        Me.MovimentaçãoToolStripMenuItem.Image = My.Resources.Resources.navigate_open
        Me.MovimentaçãoToolStripMenuItem.Name = "MovimentaçãoToolStripMenuItem"
        Me.MovimentaçãoToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.MovimentaçãoToolStripMenuItem.Text = "Movimentação"
        '
        'InicioToolStripMenuItem
        '
        Me.InicioToolStripMenuItem.Image = My.Resources.Resources.navigate_left2
        Me.InicioToolStripMenuItem.Name = "InicioToolStripMenuItem"
        Me.InicioToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.InicioToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.InicioToolStripMenuItem.Text = "Inicio"
        '
        'RetornarToolStripMenuItem
        '
        Me.RetornarToolStripMenuItem.Image = My.Resources.Resources.navigate_left
        Me.RetornarToolStripMenuItem.Name = "RetornarToolStripMenuItem"
        Me.RetornarToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.RetornarToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.RetornarToolStripMenuItem.Text = "Retornar"
        '
        'AvançarToolStripMenuItem
        '
        Me.AvançarToolStripMenuItem.Image = My.Resources.Resources.navigate_right
        Me.AvançarToolStripMenuItem.Name = "AvançarToolStripMenuItem"
        Me.AvançarToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.AvançarToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AvançarToolStripMenuItem.Text = "Avançar"
        '
        'FinalToolStripMenuItem
        '
        Me.FinalToolStripMenuItem.Image = My.Resources.Resources.navigate_right2
        Me.FinalToolStripMenuItem.Name = "FinalToolStripMenuItem"
        Me.FinalToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.FinalToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.FinalToolStripMenuItem.Text = "Final"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(197, 6)
        '
        'LimparNovoToolStripMenuItem
        '
        Me.LimparNovoToolStripMenuItem.Image = My.Resources.Resources.Novo1
        Me.LimparNovoToolStripMenuItem.Name = "LimparNovoToolStripMenuItem"
        Me.LimparNovoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.LimparNovoToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.LimparNovoToolStripMenuItem.Text = "Limpar (Novo)"
        '
        'CopiarToolStripMenuItem
        '
        Me.CopiarToolStripMenuItem.Image = My.Resources.Resources.Copiar
        Me.CopiarToolStripMenuItem.Name = "CopiarToolStripMenuItem"
        Me.CopiarToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.CopiarToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.CopiarToolStripMenuItem.Text = "Copiar"
        '
        'AlterarGôndolaToolStripMenuItem
        '
        Me.AlterarGôndolaToolStripMenuItem.Image = My.Resources.Resources.branch_element_new
        Me.AlterarGôndolaToolStripMenuItem.Name = "AlterarGôndolaToolStripMenuItem"
        Me.AlterarGôndolaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.AlterarGôndolaToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AlterarGôndolaToolStripMenuItem.Text = "Alterar Gôndola"
        '
        'PesquisarToolStripMenuItem
        '
        Me.PesquisarToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorCódigoDoProdutoToolStripMenuItem, Me.PorDescriçãoToolStripMenuItem, Me.PorDescriçãoAlternativaToolStripMenuItem, Me.PorReferênciaToolStripMenuItem, Me.PorCódigoDeEquivalênciaToolStripMenuItem})
        Me.PesquisarToolStripMenuItem.Image = My.Resources.Resources.Pesquisar
        Me.PesquisarToolStripMenuItem.Name = "PesquisarToolStripMenuItem"
        Me.PesquisarToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PesquisarToolStripMenuItem.Text = "Pesquisar"
        '
        'PorCódigoDoProdutoToolStripMenuItem
        '
        Me.PorCódigoDoProdutoToolStripMenuItem.Image = My.Resources.Resources.Pesquisar
        Me.PorCódigoDoProdutoToolStripMenuItem.Name = "PorCódigoDoProdutoToolStripMenuItem"
        Me.PorCódigoDoProdutoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.PorCódigoDoProdutoToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.PorCódigoDoProdutoToolStripMenuItem.Text = "Por Código do Produto"
        '
        'PorDescriçãoToolStripMenuItem
        '
        Me.PorDescriçãoToolStripMenuItem.Image = My.Resources.Resources.Pesquisar
        Me.PorDescriçãoToolStripMenuItem.Name = "PorDescriçãoToolStripMenuItem"
        Me.PorDescriçãoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.PorDescriçãoToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.PorDescriçãoToolStripMenuItem.Text = "Por Descrição"
        '
        'PorDescriçãoAlternativaToolStripMenuItem
        '
        Me.PorDescriçãoAlternativaToolStripMenuItem.Image = My.Resources.Resources.Pesquisar
        Me.PorDescriçãoAlternativaToolStripMenuItem.Name = "PorDescriçãoAlternativaToolStripMenuItem"
        Me.PorDescriçãoAlternativaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.PorDescriçãoAlternativaToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.PorDescriçãoAlternativaToolStripMenuItem.Text = "Por Descrição Alternativa"
        '
        'PorReferênciaToolStripMenuItem
        '
        Me.PorReferênciaToolStripMenuItem.Image = My.Resources.Resources.Pesquisar
        Me.PorReferênciaToolStripMenuItem.Name = "PorReferênciaToolStripMenuItem"
        Me.PorReferênciaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.PorReferênciaToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.PorReferênciaToolStripMenuItem.Text = "Por Referência"
        '
        'PorCódigoDeEquivalênciaToolStripMenuItem
        '
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.Image = My.Resources.Resources.Pesquisar
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.Name = "PorCódigoDeEquivalênciaToolStripMenuItem"
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.Text = "Por Código de Equivalência"
        '
        'ControleDeLoteToolStripMenuItem
        '
        Me.ControleDeLoteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExivirInformaçõesAtuaisDosLotesToolStripMenuItem, Me.ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem})
        Me.ControleDeLoteToolStripMenuItem.Image = My.Resources.Resources.package
        Me.ControleDeLoteToolStripMenuItem.Name = "ControleDeLoteToolStripMenuItem"
        Me.ControleDeLoteToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ControleDeLoteToolStripMenuItem.Text = "Controle de Lote"
        '
        'ExivirInformaçõesAtuaisDosLotesToolStripMenuItem
        '
        Me.ExivirInformaçõesAtuaisDosLotesToolStripMenuItem.Image = My.Resources.Resources.package
        Me.ExivirInformaçõesAtuaisDosLotesToolStripMenuItem.Name = "ExivirInformaçõesAtuaisDosLotesToolStripMenuItem"
        Me.ExivirInformaçõesAtuaisDosLotesToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.ExivirInformaçõesAtuaisDosLotesToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.ExivirInformaçõesAtuaisDosLotesToolStripMenuItem.Text = "Exibir Informações Atuais dos Lotes"
        '
        'ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem
        '
        Me.ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem.Image = My.Resources.Resources.package_view
        Me.ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem.Name = "ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem"
        Me.ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem.Text = "Exibir Informações do Histórico os Lotes"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Image = My.Resources.Resources.Sair
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'grpDadosCadastrais
        '
        Me.grpDadosCadastrais.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDadosCadastrais.Controls.Add(Me.cmbOrigem)
        Me.grpDadosCadastrais.Controls.Add(Me.Label12)
        Me.grpDadosCadastrais.Controls.Add(Me.cmbNatureza)
        Me.grpDadosCadastrais.Controls.Add(Me.Label11)
        Me.grpDadosCadastrais.Controls.Add(Me.cmbDisponibilidade)
        Me.grpDadosCadastrais.Controls.Add(Me.Label10)
        Me.grpDadosCadastrais.Controls.Add(Me.txtABCVolume)
        Me.grpDadosCadastrais.Controls.Add(Me.Label9)
        Me.grpDadosCadastrais.Controls.Add(Me.txtABCValor)
        Me.grpDadosCadastrais.Controls.Add(Me.Label8)
        Me.grpDadosCadastrais.Controls.Add(Me.txtQuantidadeMinima)
        Me.grpDadosCadastrais.Controls.Add(Me.Label7)
        Me.grpDadosCadastrais.Controls.Add(Me.cmbEmbalagem)
        Me.grpDadosCadastrais.Controls.Add(Me.Label6)
        Me.grpDadosCadastrais.Controls.Add(Me.cmbUnidade)
        Me.grpDadosCadastrais.Controls.Add(Me.Label5)
        Me.grpDadosCadastrais.Controls.Add(Me.txtMarca)
        Me.grpDadosCadastrais.Controls.Add(Me.Label4)
        Me.grpDadosCadastrais.Controls.Add(Me.txtDescricaoAlternativa)
        Me.grpDadosCadastrais.Controls.Add(Me.Label3)
        Me.grpDadosCadastrais.Controls.Add(Me.txtDescricao)
        Me.grpDadosCadastrais.Controls.Add(Me.Label2)
        Me.grpDadosCadastrais.Controls.Add(Me.txtCodigo)
        Me.grpDadosCadastrais.Controls.Add(Me.Label1)
        Me.grpDadosCadastrais.ForeColor = System.Drawing.Color.Navy
        Me.grpDadosCadastrais.Location = New System.Drawing.Point(12, 62)
        Me.grpDadosCadastrais.Name = "grpDadosCadastrais"
        Me.grpDadosCadastrais.Size = New System.Drawing.Size(925, 133)
        Me.grpDadosCadastrais.TabIndex = 1
        Me.grpDadosCadastrais.TabStop = False
        Me.grpDadosCadastrais.Text = "Dados Cadastrais"
        '
        'cmbOrigem
        '
        Me.cmbOrigem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrigem.FormattingEnabled = True
        Me.cmbOrigem.Location = New System.Drawing.Point(527, 101)
        Me.cmbOrigem.Name = "cmbOrigem"
        Me.cmbOrigem.Size = New System.Drawing.Size(392, 23)
        Me.cmbOrigem.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(453, 104)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 15)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Origem"
        '
        'cmbNatureza
        '
        Me.cmbNatureza.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNatureza.FormattingEnabled = True
        Me.cmbNatureza.Location = New System.Drawing.Point(310, 101)
        Me.cmbNatureza.Name = "cmbNatureza"
        Me.cmbNatureza.Size = New System.Drawing.Size(133, 23)
        Me.cmbNatureza.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(250, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 15)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Natureza"
        '
        'cmbDisponibilidade
        '
        Me.cmbDisponibilidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDisponibilidade.FormattingEnabled = True
        Me.cmbDisponibilidade.Location = New System.Drawing.Point(118, 101)
        Me.cmbDisponibilidade.Name = "cmbDisponibilidade"
        Me.cmbDisponibilidade.Size = New System.Drawing.Size(126, 23)
        Me.cmbDisponibilidade.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 104)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(93, 15)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Disponibilidade"
        '
        'txtABCVolume
        '
        Me.txtABCVolume.Location = New System.Drawing.Point(872, 74)
        Me.txtABCVolume.MaxLength = 1
        Me.txtABCVolume.Name = "txtABCVolume"
        Me.txtABCVolume.Size = New System.Drawing.Size(47, 21)
        Me.txtABCVolume.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(775, 77)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 15)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "ABC Volume"
        '
        'txtABCValor
        '
        Me.txtABCValor.Location = New System.Drawing.Point(722, 74)
        Me.txtABCValor.MaxLength = 1
        Me.txtABCValor.Name = "txtABCValor"
        Me.txtABCValor.Size = New System.Drawing.Size(47, 21)
        Me.txtABCValor.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(653, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 15)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "ABC Valor"
        '
        'txtQuantidadeMinima
        '
        Me.txtQuantidadeMinima.Location = New System.Drawing.Point(527, 74)
        Me.txtQuantidadeMinima.Name = "txtQuantidadeMinima"
        Me.txtQuantidadeMinima.Size = New System.Drawing.Size(120, 21)
        Me.txtQuantidadeMinima.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(453, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 15)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Quant. Min."
        '
        'cmbEmbalagem
        '
        Me.cmbEmbalagem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEmbalagem.FormattingEnabled = True
        Me.cmbEmbalagem.Location = New System.Drawing.Point(310, 74)
        Me.cmbEmbalagem.Name = "cmbEmbalagem"
        Me.cmbEmbalagem.Size = New System.Drawing.Size(133, 23)
        Me.cmbEmbalagem.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(250, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Embal."
        '
        'cmbUnidade
        '
        Me.cmbUnidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnidade.FormattingEnabled = True
        Me.cmbUnidade.Location = New System.Drawing.Point(118, 74)
        Me.cmbUnidade.Name = "cmbUnidade"
        Me.cmbUnidade.Size = New System.Drawing.Size(126, 23)
        Me.cmbUnidade.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Unidade"
        '
        'txtMarca
        '
        Me.txtMarca.Location = New System.Drawing.Point(722, 47)
        Me.txtMarca.MaxLength = 100
        Me.txtMarca.Name = "txtMarca"
        Me.txtMarca.Size = New System.Drawing.Size(197, 21)
        Me.txtMarca.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(653, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Marca"
        '
        'txtDescricaoAlternativa
        '
        Me.txtDescricaoAlternativa.Location = New System.Drawing.Point(118, 47)
        Me.txtDescricaoAlternativa.MaxLength = 64
        Me.txtDescricaoAlternativa.Name = "txtDescricaoAlternativa"
        Me.txtDescricaoAlternativa.Size = New System.Drawing.Size(529, 21)
        Me.txtDescricaoAlternativa.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Desc. Alternativa"
        '
        'txtDescricao
        '
        Me.txtDescricao.Location = New System.Drawing.Point(338, 20)
        Me.txtDescricao.MaxLength = 700
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(581, 21)
        Me.txtDescricao.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(270, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Descrição"
        '
        'txtCodigo
        '
        Me.txtCodigo.Location = New System.Drawing.Point(118, 20)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(146, 21)
        Me.txtCodigo.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Código"
        '
        'grpAtualizacao
        '
        Me.grpAtualizacao.Controls.Add(Me.dtpDataFinalPromocao)
        Me.grpAtualizacao.Controls.Add(Me.Label22)
        Me.grpAtualizacao.Controls.Add(Me.dtpDataInicioPromocao)
        Me.grpAtualizacao.Controls.Add(Me.Label21)
        Me.grpAtualizacao.Controls.Add(Me.txtPrecoPromocional)
        Me.grpAtualizacao.Controls.Add(Me.Label20)
        Me.grpAtualizacao.Controls.Add(Me.txtPrecoVenda)
        Me.grpAtualizacao.Controls.Add(Me.txtQuantidadeBloqueados)
        Me.grpAtualizacao.Controls.Add(Me.Label19)
        Me.grpAtualizacao.Controls.Add(Me.Label18)
        Me.grpAtualizacao.Controls.Add(Me.txtQuantidadeDanificados)
        Me.grpAtualizacao.Controls.Add(Me.Label17)
        Me.grpAtualizacao.Controls.Add(Me.txtQuantidadeAtual)
        Me.grpAtualizacao.Controls.Add(Me.Label16)
        Me.grpAtualizacao.Controls.Add(Me.txtQuantidadeSaida)
        Me.grpAtualizacao.Controls.Add(Me.Label15)
        Me.grpAtualizacao.Controls.Add(Me.txtQuantidadeEntrada)
        Me.grpAtualizacao.Controls.Add(Me.Label14)
        Me.grpAtualizacao.Controls.Add(Me.txtQuantidadeAnterior)
        Me.grpAtualizacao.Controls.Add(Me.Label13)
        Me.grpAtualizacao.ForeColor = System.Drawing.Color.Navy
        Me.grpAtualizacao.Location = New System.Drawing.Point(12, 201)
        Me.grpAtualizacao.Name = "grpAtualizacao"
        Me.grpAtualizacao.Size = New System.Drawing.Size(925, 78)
        Me.grpAtualizacao.TabIndex = 14
        Me.grpAtualizacao.TabStop = False
        Me.grpAtualizacao.Text = "Atualização"
        '
        'dtpDataFinalPromocao
        '
        Me.dtpDataFinalPromocao.Checked = False
        Me.dtpDataFinalPromocao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinalPromocao.Location = New System.Drawing.Point(819, 47)
        Me.dtpDataFinalPromocao.Name = "dtpDataFinalPromocao"
        Me.dtpDataFinalPromocao.ShowCheckBox = True
        Me.dtpDataFinalPromocao.Size = New System.Drawing.Size(100, 21)
        Me.dtpDataFinalPromocao.TabIndex = 24
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(691, 50)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(124, 15)
        Me.Label22.TabIndex = 40
        Me.Label22.Text = "Data Final Promoção"
        '
        'dtpDataInicioPromocao
        '
        Me.dtpDataInicioPromocao.Checked = False
        Me.dtpDataInicioPromocao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicioPromocao.Location = New System.Drawing.Point(581, 47)
        Me.dtpDataInicioPromocao.Name = "dtpDataInicioPromocao"
        Me.dtpDataInicioPromocao.ShowCheckBox = True
        Me.dtpDataInicioPromocao.Size = New System.Drawing.Size(100, 21)
        Me.dtpDataInicioPromocao.TabIndex = 23
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(447, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(128, 15)
        Me.Label21.TabIndex = 38
        Me.Label21.Text = "Data Inicio Promoção"
        '
        'txtPrecoPromocional
        '
        Me.txtPrecoPromocional.Location = New System.Drawing.Point(330, 47)
        Me.txtPrecoPromocional.MaxLength = 15
        Me.txtPrecoPromocional.Name = "txtPrecoPromocional"
        Me.txtPrecoPromocional.Size = New System.Drawing.Size(111, 21)
        Me.txtPrecoPromocional.TabIndex = 22
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(208, 50)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(116, 15)
        Me.Label20.TabIndex = 36
        Me.Label20.Text = "Preço Promocional"
        '
        'txtPrecoVenda
        '
        Me.txtPrecoVenda.Location = New System.Drawing.Point(91, 47)
        Me.txtPrecoVenda.MaxLength = 15
        Me.txtPrecoVenda.Name = "txtPrecoVenda"
        Me.txtPrecoVenda.Size = New System.Drawing.Size(111, 21)
        Me.txtPrecoVenda.TabIndex = 21
        '
        'txtQuantidadeBloqueados
        '
        Me.txtQuantidadeBloqueados.Location = New System.Drawing.Point(854, 20)
        Me.txtQuantidadeBloqueados.Name = "txtQuantidadeBloqueados"
        Me.txtQuantidadeBloqueados.ReadOnly = True
        Me.txtQuantidadeBloqueados.Size = New System.Drawing.Size(65, 21)
        Me.txtQuantidadeBloqueados.TabIndex = 20
        Me.txtQuantidadeBloqueados.TabStop = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 50)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(79, 15)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "Preço Venda"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(752, 23)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 15)
        Me.Label18.TabIndex = 34
        Me.Label18.Text = "Qtd. Bloqueados"
        '
        'txtQuantidadeDanificados
        '
        Me.txtQuantidadeDanificados.Location = New System.Drawing.Point(683, 20)
        Me.txtQuantidadeDanificados.Name = "txtQuantidadeDanificados"
        Me.txtQuantidadeDanificados.ReadOnly = True
        Me.txtQuantidadeDanificados.Size = New System.Drawing.Size(65, 21)
        Me.txtQuantidadeDanificados.TabIndex = 19
        Me.txtQuantidadeDanificados.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(580, 23)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 15)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "Qtd. Danificados"
        '
        'txtQuantidadeAtual
        '
        Me.txtQuantidadeAtual.Location = New System.Drawing.Point(510, 20)
        Me.txtQuantidadeAtual.Name = "txtQuantidadeAtual"
        Me.txtQuantidadeAtual.ReadOnly = True
        Me.txtQuantidadeAtual.Size = New System.Drawing.Size(65, 21)
        Me.txtQuantidadeAtual.TabIndex = 18
        Me.txtQuantidadeAtual.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(444, 23)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 15)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Qtd. Atual"
        '
        'txtQuantidadeSaida
        '
        Me.txtQuantidadeSaida.Location = New System.Drawing.Point(378, 20)
        Me.txtQuantidadeSaida.Name = "txtQuantidadeSaida"
        Me.txtQuantidadeSaida.ReadOnly = True
        Me.txtQuantidadeSaida.Size = New System.Drawing.Size(65, 21)
        Me.txtQuantidadeSaida.TabIndex = 17
        Me.txtQuantidadeSaida.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(307, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 15)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Qtd. Saída"
        '
        'txtQuantidadeEntrada
        '
        Me.txtQuantidadeEntrada.Location = New System.Drawing.Point(238, 20)
        Me.txtQuantidadeEntrada.Name = "txtQuantidadeEntrada"
        Me.txtQuantidadeEntrada.ReadOnly = True
        Me.txtQuantidadeEntrada.Size = New System.Drawing.Size(65, 21)
        Me.txtQuantidadeEntrada.TabIndex = 16
        Me.txtQuantidadeEntrada.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(159, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 15)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "Qtd. Entrada"
        '
        'txtQuantidadeAnterior
        '
        Me.txtQuantidadeAnterior.Location = New System.Drawing.Point(91, 20)
        Me.txtQuantidadeAnterior.Name = "txtQuantidadeAnterior"
        Me.txtQuantidadeAnterior.ReadOnly = True
        Me.txtQuantidadeAnterior.Size = New System.Drawing.Size(65, 21)
        Me.txtQuantidadeAnterior.TabIndex = 15
        Me.txtQuantidadeAnterior.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 23)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(79, 15)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Qtd. Anterior"
        '
        'grpOutrasInformacoes
        '
        Me.grpOutrasInformacoes.Controls.Add(Me.bntTributacoes)
        Me.grpOutrasInformacoes.Controls.Add(Me.btnEquivalencias)
        Me.grpOutrasInformacoes.Controls.Add(Me.txtCodReferencia)
        Me.grpOutrasInformacoes.Controls.Add(Me.txtGondola)
        Me.grpOutrasInformacoes.Controls.Add(Me.Label26)
        Me.grpOutrasInformacoes.Controls.Add(Me.Label27)
        Me.grpOutrasInformacoes.Controls.Add(Me.btnGrupo)
        Me.grpOutrasInformacoes.ForeColor = System.Drawing.Color.Navy
        Me.grpOutrasInformacoes.Location = New System.Drawing.Point(12, 285)
        Me.grpOutrasInformacoes.Name = "grpOutrasInformacoes"
        Me.grpOutrasInformacoes.Size = New System.Drawing.Size(925, 57)
        Me.grpOutrasInformacoes.TabIndex = 25
        Me.grpOutrasInformacoes.TabStop = False
        Me.grpOutrasInformacoes.Text = "Outras Informações"
        '
        'bntTributacoes
        '
        Me.bntTributacoes.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.bntTributacoes.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.bntTributacoes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bntTributacoes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bntTributacoes.CorFonte = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFonteClick = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFonteFocus = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFonteHover = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFrente1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrente2 = System.Drawing.Color.LightGray
        Me.bntTributacoes.CorFrenteClick1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.bntTributacoes.CorFrenteFocus1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.bntTributacoes.CorFrenteHover1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.bntTributacoes.CorFundo = System.Drawing.Color.DarkGray
        Me.bntTributacoes.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.bntTributacoes.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.bntTributacoes.CorFundoHover = System.Drawing.Color.DarkGray
        Me.bntTributacoes.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bntTributacoes.CorSombraClick = System.Drawing.Color.Gray
        Me.bntTributacoes.CorSombraFocus = System.Drawing.Color.Blue
        Me.bntTributacoes.CorSombraHover = System.Drawing.Color.White
        Me.bntTributacoes.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.Imagem = My.Resources.Resources.document_pinned
        Me.bntTributacoes.Location = New System.Drawing.Point(138, 20)
        Me.bntTributacoes.Name = "bntTributacoes"
        Me.bntTributacoes.RedimensionarImagem = True
        Me.bntTributacoes.Size = New System.Drawing.Size(126, 31)
        Me.bntTributacoes.TabIndex = 27
        Me.bntTributacoes.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.bntTributacoes.Texto = "     &Tributações"
        '
        'btnEquivalencias
        '
        Me.btnEquivalencias.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnEquivalencias.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnEquivalencias.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEquivalencias.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnEquivalencias.CorFonte = System.Drawing.Color.Navy
        Me.btnEquivalencias.CorFonteClick = System.Drawing.Color.Navy
        Me.btnEquivalencias.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnEquivalencias.CorFonteHover = System.Drawing.Color.Navy
        Me.btnEquivalencias.CorFrente1 = System.Drawing.Color.White
        Me.btnEquivalencias.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnEquivalencias.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnEquivalencias.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnEquivalencias.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnEquivalencias.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnEquivalencias.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnEquivalencias.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnEquivalencias.CorFundo = System.Drawing.Color.DarkGray
        Me.btnEquivalencias.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnEquivalencias.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnEquivalencias.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnEquivalencias.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnEquivalencias.CorSombraClick = System.Drawing.Color.Gray
        Me.btnEquivalencias.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnEquivalencias.CorSombraHover = System.Drawing.Color.White
        Me.btnEquivalencias.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEquivalencias.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEquivalencias.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEquivalencias.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEquivalencias.Imagem = My.Resources.Resources.box
        Me.btnEquivalencias.Location = New System.Drawing.Point(6, 20)
        Me.btnEquivalencias.Name = "btnEquivalencias"
        Me.btnEquivalencias.RedimensionarImagem = True
        Me.btnEquivalencias.Size = New System.Drawing.Size(126, 31)
        Me.btnEquivalencias.TabIndex = 26
        Me.btnEquivalencias.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnEquivalencias.Texto = "     &Equivalências"
        '
        'txtCodReferencia
        '
        Me.txtCodReferencia.Location = New System.Drawing.Point(527, 24)
        Me.txtCodReferencia.MaxLength = 50
        Me.txtCodReferencia.Name = "txtCodReferencia"
        Me.txtCodReferencia.Size = New System.Drawing.Size(165, 21)
        Me.txtCodReferencia.TabIndex = 29
        '
        'txtGondola
        '
        Me.txtGondola.Location = New System.Drawing.Point(752, 24)
        Me.txtGondola.Name = "txtGondola"
        Me.txtGondola.ReadOnly = True
        Me.txtGondola.Size = New System.Drawing.Size(167, 21)
        Me.txtGondola.TabIndex = 30
        Me.txtGondola.TabStop = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(396, 27)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(125, 15)
        Me.Label26.TabIndex = 24
        Me.Label26.Text = "Código de referência"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(693, 27)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(53, 15)
        Me.Label27.TabIndex = 34
        Me.Label27.Text = "Gôndola"
        '
        'btnGrupo
        '
        Me.btnGrupo.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGrupo.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnGrupo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGrupo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGrupo.CorFonte = System.Drawing.Color.Navy
        Me.btnGrupo.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGrupo.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGrupo.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGrupo.CorFrente1 = System.Drawing.Color.White
        Me.btnGrupo.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGrupo.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGrupo.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGrupo.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGrupo.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGrupo.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGrupo.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGrupo.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGrupo.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGrupo.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGrupo.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGrupo.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGrupo.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGrupo.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGrupo.CorSombraHover = System.Drawing.Color.White
        Me.btnGrupo.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGrupo.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGrupo.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGrupo.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGrupo.Imagem = My.Resources.Resources.package
        Me.btnGrupo.Location = New System.Drawing.Point(270, 20)
        Me.btnGrupo.Name = "btnGrupo"
        Me.btnGrupo.RedimensionarImagem = True
        Me.btnGrupo.Size = New System.Drawing.Size(126, 31)
        Me.btnGrupo.TabIndex = 28
        Me.btnGrupo.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnGrupo.Texto = "     G&rupo"
        '
        'grpOpcoes
        '
        Me.grpOpcoes.Controls.Add(Me.btnFornecedor)
        Me.grpOpcoes.Controls.Add(Me.btnDistribuicao)
        Me.grpOpcoes.Controls.Add(Me.btnAlteraGondoa)
        Me.grpOpcoes.Controls.Add(Me.btnInformacoes)
        Me.grpOpcoes.Controls.Add(Me.btnMovimentacao)
        Me.grpOpcoes.Controls.Add(Me.btnGerencial)
        Me.grpOpcoes.Controls.Add(Me.btnCompras)
        Me.grpOpcoes.Controls.Add(Me.btnVendas)
        Me.grpOpcoes.ForeColor = System.Drawing.Color.Navy
        Me.grpOpcoes.Location = New System.Drawing.Point(12, 348)
        Me.grpOpcoes.Name = "grpOpcoes"
        Me.grpOpcoes.Size = New System.Drawing.Size(276, 170)
        Me.grpOpcoes.TabIndex = 31
        Me.grpOpcoes.TabStop = False
        Me.grpOpcoes.Text = "Opções"
        '
        'btnFornecedor
        '
        Me.btnFornecedor.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFornecedor.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnFornecedor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFornecedor.CorFonte = System.Drawing.Color.Navy
        Me.btnFornecedor.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFornecedor.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFornecedor.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFornecedor.CorFrente1 = System.Drawing.Color.White
        Me.btnFornecedor.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFornecedor.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFornecedor.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFornecedor.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFornecedor.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFornecedor.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFornecedor.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFornecedor.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFornecedor.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFornecedor.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFornecedor.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFornecedor.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFornecedor.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFornecedor.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFornecedor.CorSombraHover = System.Drawing.Color.White
        Me.btnFornecedor.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFornecedor.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFornecedor.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFornecedor.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFornecedor.Imagem = My.Resources.Resources.Produto
        Me.btnFornecedor.Location = New System.Drawing.Point(142, 132)
        Me.btnFornecedor.Name = "btnFornecedor"
        Me.btnFornecedor.RedimensionarImagem = True
        Me.btnFornecedor.Size = New System.Drawing.Size(126, 31)
        Me.btnFornecedor.TabIndex = 39
        Me.btnFornecedor.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFornecedor.Texto = "    Item/F&ornec."
        '
        'btnDistribuicao
        '
        Me.btnDistribuicao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnDistribuicao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnDistribuicao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDistribuicao.CorFonte = System.Drawing.Color.Navy
        Me.btnDistribuicao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnDistribuicao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnDistribuicao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnDistribuicao.CorFrente1 = System.Drawing.Color.White
        Me.btnDistribuicao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnDistribuicao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnDistribuicao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnDistribuicao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnDistribuicao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnDistribuicao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnDistribuicao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnDistribuicao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnDistribuicao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnDistribuicao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnDistribuicao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnDistribuicao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDistribuicao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnDistribuicao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnDistribuicao.CorSombraHover = System.Drawing.Color.White
        Me.btnDistribuicao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicao.Imagem = My.Resources.Resources.branch
        Me.btnDistribuicao.Location = New System.Drawing.Point(141, 93)
        Me.btnDistribuicao.Name = "btnDistribuicao"
        Me.btnDistribuicao.RedimensionarImagem = True
        Me.btnDistribuicao.Size = New System.Drawing.Size(126, 31)
        Me.btnDistribuicao.TabIndex = 37
        Me.btnDistribuicao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnDistribuicao.Texto = "     Distrib&uição"
        '
        'btnAlteraGondoa
        '
        Me.btnAlteraGondoa.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAlteraGondoa.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnAlteraGondoa.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAlteraGondoa.CorFonte = System.Drawing.Color.Navy
        Me.btnAlteraGondoa.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAlteraGondoa.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAlteraGondoa.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAlteraGondoa.CorFrente1 = System.Drawing.Color.White
        Me.btnAlteraGondoa.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAlteraGondoa.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAlteraGondoa.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAlteraGondoa.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAlteraGondoa.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAlteraGondoa.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAlteraGondoa.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAlteraGondoa.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAlteraGondoa.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAlteraGondoa.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAlteraGondoa.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAlteraGondoa.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAlteraGondoa.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAlteraGondoa.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAlteraGondoa.CorSombraHover = System.Drawing.Color.White
        Me.btnAlteraGondoa.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraGondoa.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraGondoa.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraGondoa.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraGondoa.Imagem = My.Resources.Resources.branch_element_new
        Me.btnAlteraGondoa.Location = New System.Drawing.Point(141, 57)
        Me.btnAlteraGondoa.Name = "btnAlteraGondoa"
        Me.btnAlteraGondoa.RedimensionarImagem = True
        Me.btnAlteraGondoa.Size = New System.Drawing.Size(126, 31)
        Me.btnAlteraGondoa.TabIndex = 35
        Me.btnAlteraGondoa.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAlteraGondoa.Texto = "     Alt Gon&dola"
        '
        'btnInformacoes
        '
        Me.btnInformacoes.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnInformacoes.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnInformacoes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnInformacoes.CorFonte = System.Drawing.Color.Navy
        Me.btnInformacoes.CorFonteClick = System.Drawing.Color.Navy
        Me.btnInformacoes.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnInformacoes.CorFonteHover = System.Drawing.Color.Navy
        Me.btnInformacoes.CorFrente1 = System.Drawing.Color.White
        Me.btnInformacoes.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnInformacoes.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnInformacoes.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnInformacoes.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnInformacoes.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnInformacoes.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnInformacoes.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnInformacoes.CorFundo = System.Drawing.Color.DarkGray
        Me.btnInformacoes.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnInformacoes.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnInformacoes.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnInformacoes.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnInformacoes.CorSombraClick = System.Drawing.Color.Gray
        Me.btnInformacoes.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnInformacoes.CorSombraHover = System.Drawing.Color.White
        Me.btnInformacoes.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacoes.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacoes.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacoes.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacoes.Imagem = My.Resources.Resources.about
        Me.btnInformacoes.Location = New System.Drawing.Point(141, 20)
        Me.btnInformacoes.Name = "btnInformacoes"
        Me.btnInformacoes.RedimensionarImagem = True
        Me.btnInformacoes.Size = New System.Drawing.Size(126, 31)
        Me.btnInformacoes.TabIndex = 33
        Me.btnInformacoes.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnInformacoes.Texto = "     In&formações"
        '
        'btnMovimentacao
        '
        Me.btnMovimentacao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnMovimentacao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnMovimentacao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnMovimentacao.CorFonte = System.Drawing.Color.Navy
        Me.btnMovimentacao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnMovimentacao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnMovimentacao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnMovimentacao.CorFrente1 = System.Drawing.Color.White
        Me.btnMovimentacao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnMovimentacao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnMovimentacao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnMovimentacao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnMovimentacao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnMovimentacao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnMovimentacao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnMovimentacao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnMovimentacao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnMovimentacao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnMovimentacao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnMovimentacao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMovimentacao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnMovimentacao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnMovimentacao.CorSombraHover = System.Drawing.Color.White
        Me.btnMovimentacao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMovimentacao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMovimentacao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMovimentacao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMovimentacao.Imagem = My.Resources.Resources.up_down
        Me.btnMovimentacao.Location = New System.Drawing.Point(9, 132)
        Me.btnMovimentacao.Name = "btnMovimentacao"
        Me.btnMovimentacao.RedimensionarImagem = True
        Me.btnMovimentacao.Size = New System.Drawing.Size(126, 31)
        Me.btnMovimentacao.TabIndex = 38
        Me.btnMovimentacao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnMovimentacao.Texto = "     &Movimentacao"
        '
        'btnGerencial
        '
        Me.btnGerencial.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGerencial.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnGerencial.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGerencial.CorFonte = System.Drawing.Color.Navy
        Me.btnGerencial.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGerencial.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGerencial.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGerencial.CorFrente1 = System.Drawing.Color.White
        Me.btnGerencial.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGerencial.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGerencial.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGerencial.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGerencial.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGerencial.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGerencial.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGerencial.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGerencial.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGerencial.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGerencial.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGerencial.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGerencial.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGerencial.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGerencial.CorSombraHover = System.Drawing.Color.White
        Me.btnGerencial.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerencial.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerencial.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerencial.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerencial.Imagem = My.Resources.Resources.Grafico
        Me.btnGerencial.Location = New System.Drawing.Point(9, 93)
        Me.btnGerencial.Name = "btnGerencial"
        Me.btnGerencial.RedimensionarImagem = True
        Me.btnGerencial.Size = New System.Drawing.Size(126, 31)
        Me.btnGerencial.TabIndex = 36
        Me.btnGerencial.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnGerencial.Texto = "     &Gerencial"
        '
        'btnCompras
        '
        Me.btnCompras.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCompras.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnCompras.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCompras.CorFonte = System.Drawing.Color.Navy
        Me.btnCompras.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCompras.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCompras.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCompras.CorFrente1 = System.Drawing.Color.White
        Me.btnCompras.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCompras.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCompras.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCompras.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCompras.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCompras.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCompras.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCompras.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCompras.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCompras.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCompras.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCompras.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCompras.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCompras.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCompras.CorSombraHover = System.Drawing.Color.White
        Me.btnCompras.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCompras.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCompras.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCompras.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCompras.Imagem = My.Resources.Resources.box_into
        Me.btnCompras.Location = New System.Drawing.Point(9, 57)
        Me.btnCompras.Name = "btnCompras"
        Me.btnCompras.RedimensionarImagem = True
        Me.btnCompras.Size = New System.Drawing.Size(126, 31)
        Me.btnCompras.TabIndex = 34
        Me.btnCompras.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCompras.Texto = "     &Compras"
        '
        'btnVendas
        '
        Me.btnVendas.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnVendas.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnVendas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnVendas.CorFonte = System.Drawing.Color.Navy
        Me.btnVendas.CorFonteClick = System.Drawing.Color.Navy
        Me.btnVendas.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnVendas.CorFonteHover = System.Drawing.Color.Navy
        Me.btnVendas.CorFrente1 = System.Drawing.Color.White
        Me.btnVendas.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnVendas.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnVendas.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnVendas.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnVendas.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnVendas.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnVendas.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnVendas.CorFundo = System.Drawing.Color.DarkGray
        Me.btnVendas.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnVendas.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnVendas.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnVendas.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnVendas.CorSombraClick = System.Drawing.Color.Gray
        Me.btnVendas.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnVendas.CorSombraHover = System.Drawing.Color.White
        Me.btnVendas.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVendas.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVendas.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVendas.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVendas.Imagem = My.Resources.Resources.cashier
        Me.btnVendas.Location = New System.Drawing.Point(9, 20)
        Me.btnVendas.Name = "btnVendas"
        Me.btnVendas.RedimensionarImagem = True
        Me.btnVendas.Size = New System.Drawing.Size(126, 31)
        Me.btnVendas.TabIndex = 32
        Me.btnVendas.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnVendas.Texto = "     &Vendas"
        '
        'grdObrigaLote
        '
        Me.grdObrigaLote.Controls.Add(Me.radNaoObrigaLote)
        Me.grdObrigaLote.Controls.Add(Me.radObrigaLote)
        Me.grdObrigaLote.ForeColor = System.Drawing.Color.Navy
        Me.grdObrigaLote.Location = New System.Drawing.Point(294, 348)
        Me.grdObrigaLote.Name = "grdObrigaLote"
        Me.grdObrigaLote.Size = New System.Drawing.Size(220, 51)
        Me.grdObrigaLote.TabIndex = 40
        Me.grdObrigaLote.TabStop = False
        Me.grdObrigaLote.Text = "Obriga Digitação Lote/Série"
        '
        'radNaoObrigaLote
        '
        Me.radNaoObrigaLote.AutoSize = True
        Me.radNaoObrigaLote.Checked = True
        Me.radNaoObrigaLote.Location = New System.Drawing.Point(101, 20)
        Me.radNaoObrigaLote.Name = "radNaoObrigaLote"
        Me.radNaoObrigaLote.Size = New System.Drawing.Size(114, 19)
        Me.radNaoObrigaLote.TabIndex = 42
        Me.radNaoObrigaLote.TabStop = True
        Me.radNaoObrigaLote.Text = "Não Obrigatório"
        Me.radNaoObrigaLote.UseVisualStyleBackColor = True
        '
        'radObrigaLote
        '
        Me.radObrigaLote.AutoSize = True
        Me.radObrigaLote.Location = New System.Drawing.Point(6, 20)
        Me.radObrigaLote.Name = "radObrigaLote"
        Me.radObrigaLote.Size = New System.Drawing.Size(89, 19)
        Me.radObrigaLote.TabIndex = 41
        Me.radObrigaLote.Text = "Obrigatório"
        Me.radObrigaLote.UseVisualStyleBackColor = True
        '
        'grpFaixaFlex
        '
        Me.grpFaixaFlex.Controls.Add(Me.cmbFaixaFlex)
        Me.grpFaixaFlex.ForeColor = System.Drawing.Color.Navy
        Me.grpFaixaFlex.Location = New System.Drawing.Point(520, 348)
        Me.grpFaixaFlex.Name = "grpFaixaFlex"
        Me.grpFaixaFlex.Size = New System.Drawing.Size(173, 51)
        Me.grpFaixaFlex.TabIndex = 43
        Me.grpFaixaFlex.TabStop = False
        Me.grpFaixaFlex.Text = "Comissão Faixa Flex"
        '
        'cmbFaixaFlex
        '
        Me.cmbFaixaFlex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFaixaFlex.FormattingEnabled = True
        Me.cmbFaixaFlex.Location = New System.Drawing.Point(6, 22)
        Me.cmbFaixaFlex.Name = "cmbFaixaFlex"
        Me.cmbFaixaFlex.Size = New System.Drawing.Size(159, 23)
        Me.cmbFaixaFlex.TabIndex = 44
        '
        'grpInformacoesVEnda
        '
        Me.grpInformacoesVEnda.Controls.Add(Me.txtCodTicketCar)
        Me.grpInformacoesVEnda.Controls.Add(Me.Label30)
        Me.grpInformacoesVEnda.Controls.Add(Me.txtBonificacao)
        Me.grpInformacoesVEnda.Controls.Add(Me.Label29)
        Me.grpInformacoesVEnda.Controls.Add(Me.txtComissao)
        Me.grpInformacoesVEnda.Controls.Add(Me.Label28)
        Me.grpInformacoesVEnda.Controls.Add(Me.txtGarantia)
        Me.grpInformacoesVEnda.Controls.Add(Me.Label25)
        Me.grpInformacoesVEnda.Controls.Add(Me.txtMetaProd)
        Me.grpInformacoesVEnda.Controls.Add(Me.Label24)
        Me.grpInformacoesVEnda.Controls.Add(Me.txtDescMax)
        Me.grpInformacoesVEnda.Controls.Add(Me.Label23)
        Me.grpInformacoesVEnda.ForeColor = System.Drawing.Color.Navy
        Me.grpInformacoesVEnda.Location = New System.Drawing.Point(294, 405)
        Me.grpInformacoesVEnda.Name = "grpInformacoesVEnda"
        Me.grpInformacoesVEnda.Size = New System.Drawing.Size(399, 113)
        Me.grpInformacoesVEnda.TabIndex = 45
        Me.grpInformacoesVEnda.TabStop = False
        Me.grpInformacoesVEnda.Text = "Informações para Venda"
        '
        'txtCodTicketCar
        '
        Me.txtCodTicketCar.Location = New System.Drawing.Point(107, 77)
        Me.txtCodTicketCar.Name = "txtCodTicketCar"
        Me.txtCodTicketCar.Size = New System.Drawing.Size(76, 21)
        Me.txtCodTicketCar.TabIndex = 50
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 80)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(94, 15)
        Me.Label30.TabIndex = 52
        Me.Label30.Text = "Bonificação (%)"
        '
        'txtBonificacao
        '
        Me.txtBonificacao.Location = New System.Drawing.Point(288, 76)
        Me.txtBonificacao.Name = "txtBonificacao"
        Me.txtBonificacao.Size = New System.Drawing.Size(76, 21)
        Me.txtBonificacao.TabIndex = 51
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(189, 79)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(94, 15)
        Me.Label29.TabIndex = 50
        Me.Label29.Text = "Bonificação (%)"
        '
        'txtComissao
        '
        Me.txtComissao.Location = New System.Drawing.Point(288, 49)
        Me.txtComissao.Name = "txtComissao"
        Me.txtComissao.Size = New System.Drawing.Size(76, 21)
        Me.txtComissao.TabIndex = 49
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(189, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(84, 15)
        Me.Label28.TabIndex = 48
        Me.Label28.Text = "Comissão (%)"
        '
        'txtGarantia
        '
        Me.txtGarantia.Location = New System.Drawing.Point(107, 50)
        Me.txtGarantia.Name = "txtGarantia"
        Me.txtGarantia.Size = New System.Drawing.Size(76, 21)
        Me.txtGarantia.TabIndex = 48
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 53)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(91, 15)
        Me.Label25.TabIndex = 46
        Me.Label25.Text = "Garantia (Dias)"
        '
        'txtMetaProd
        '
        Me.txtMetaProd.Location = New System.Drawing.Point(288, 23)
        Me.txtMetaProd.Name = "txtMetaProd"
        Me.txtMetaProd.Size = New System.Drawing.Size(76, 21)
        Me.txtMetaProd.TabIndex = 47
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(189, 26)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(85, 15)
        Me.Label24.TabIndex = 44
        Me.Label24.Text = "Meta Prod.(%)"
        '
        'txtDescMax
        '
        Me.txtDescMax.Location = New System.Drawing.Point(107, 23)
        Me.txtDescMax.Name = "txtDescMax"
        Me.txtDescMax.Size = New System.Drawing.Size(76, 21)
        Me.txtDescMax.TabIndex = 46
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(10, 26)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(83, 15)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Desc. Max(%)"
        '
        'grpFoto
        '
        Me.grpFoto.Controls.Add(Me.btnFoto)
        Me.grpFoto.Controls.Add(Me.pctImagemProduto)
        Me.grpFoto.ForeColor = System.Drawing.Color.Navy
        Me.grpFoto.Location = New System.Drawing.Point(699, 348)
        Me.grpFoto.Name = "grpFoto"
        Me.grpFoto.Size = New System.Drawing.Size(238, 269)
        Me.grpFoto.TabIndex = 57
        Me.grpFoto.TabStop = False
        Me.grpFoto.Text = "Imagem do produto"
        '
        'btnFoto
        '
        Me.btnFoto.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFoto.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnFoto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFoto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFoto.CorFonte = System.Drawing.Color.Navy
        Me.btnFoto.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFoto.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFoto.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFoto.CorFrente1 = System.Drawing.Color.White
        Me.btnFoto.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFoto.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFoto.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFoto.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFoto.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFoto.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFoto.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFoto.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFoto.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFoto.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFoto.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFoto.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFoto.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFoto.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFoto.CorSombraHover = System.Drawing.Color.White
        Me.btnFoto.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFoto.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFoto.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFoto.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFoto.Imagem = My.Resources.Resources.photo_scenery
        Me.btnFoto.Location = New System.Drawing.Point(132, 232)
        Me.btnFoto.Name = "btnFoto"
        Me.btnFoto.RedimensionarImagem = True
        Me.btnFoto.Size = New System.Drawing.Size(100, 31)
        Me.btnFoto.TabIndex = 58
        Me.btnFoto.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFoto.Texto = "   Imagem"
        '
        'pctImagemProduto
        '
        Me.pctImagemProduto.ErrorImage = My.Resources.Resources.Semfoto3
        Me.pctImagemProduto.InitialImage = My.Resources.Resources.Semfoto3
        Me.pctImagemProduto.Location = New System.Drawing.Point(6, 20)
        Me.pctImagemProduto.Name = "pctImagemProduto"
        Me.pctImagemProduto.Size = New System.Drawing.Size(226, 206)
        Me.pctImagemProduto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctImagemProduto.TabIndex = 0
        Me.pctImagemProduto.TabStop = False
        Me.pctImagemProduto.WaitOnLoad = True
        '
        'grpObservacao
        '
        Me.grpObservacao.Controls.Add(Me.txtObservacao)
        Me.grpObservacao.ForeColor = System.Drawing.Color.Navy
        Me.grpObservacao.Location = New System.Drawing.Point(12, 524)
        Me.grpObservacao.Name = "grpObservacao"
        Me.grpObservacao.Size = New System.Drawing.Size(681, 44)
        Me.grpObservacao.TabIndex = 52
        Me.grpObservacao.TabStop = False
        Me.grpObservacao.Text = "Observação"
        '
        'txtObservacao
        '
        Me.txtObservacao.Location = New System.Drawing.Point(6, 17)
        Me.txtObservacao.MaxLength = 1000
        Me.txtObservacao.Name = "txtObservacao"
        Me.txtObservacao.Size = New System.Drawing.Size(667, 21)
        Me.txtObservacao.TabIndex = 53
        '
        'grpCentroDeCusto
        '
        Me.grpCentroDeCusto.Controls.Add(Me.txtCentroDeCusto)
        Me.grpCentroDeCusto.Controls.Add(Me.txtDescricaoCentroCusto)
        Me.grpCentroDeCusto.ForeColor = System.Drawing.Color.Navy
        Me.grpCentroDeCusto.Location = New System.Drawing.Point(12, 574)
        Me.grpCentroDeCusto.Name = "grpCentroDeCusto"
        Me.grpCentroDeCusto.Size = New System.Drawing.Size(681, 44)
        Me.grpCentroDeCusto.TabIndex = 54
        Me.grpCentroDeCusto.TabStop = False
        Me.grpCentroDeCusto.Text = "Centro de Custo"
        '
        'txtCentroDeCusto
        '
        Me.txtCentroDeCusto.Location = New System.Drawing.Point(6, 17)
        Me.txtCentroDeCusto.Name = "txtCentroDeCusto"
        Me.txtCentroDeCusto.Size = New System.Drawing.Size(106, 21)
        Me.txtCentroDeCusto.TabIndex = 55
        '
        'txtDescricaoCentroCusto
        '
        Me.txtDescricaoCentroCusto.Location = New System.Drawing.Point(118, 17)
        Me.txtDescricaoCentroCusto.Name = "txtDescricaoCentroCusto"
        Me.txtDescricaoCentroCusto.ReadOnly = True
        Me.txtDescricaoCentroCusto.Size = New System.Drawing.Size(555, 21)
        Me.txtDescricaoCentroCusto.TabIndex = 56
        Me.txtDescricaoCentroCusto.TabStop = False
        '
        'btnPesquisa
        '
        Me.btnPesquisa.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnPesquisa.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnPesquisa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPesquisa.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPesquisa.CorFonte = System.Drawing.Color.Navy
        Me.btnPesquisa.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPesquisa.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPesquisa.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPesquisa.CorFrente1 = System.Drawing.Color.White
        Me.btnPesquisa.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPesquisa.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPesquisa.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPesquisa.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPesquisa.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPesquisa.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPesquisa.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPesquisa.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPesquisa.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPesquisa.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPesquisa.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPesquisa.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPesquisa.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPesquisa.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPesquisa.CorSombraHover = System.Drawing.Color.White
        Me.btnPesquisa.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisa.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisa.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisa.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisa.Imagem = My.Resources.Resources.Pesquisar
        Me.btnPesquisa.Location = New System.Drawing.Point(413, 623)
        Me.btnPesquisa.Name = "btnPesquisa"
        Me.btnPesquisa.RedimensionarImagem = True
        Me.btnPesquisa.Size = New System.Drawing.Size(100, 30)
        Me.btnPesquisa.TabIndex = 59
        Me.btnPesquisa.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisa.Texto = "   Pes&quisar"
        '
        'btnCopiar
        '
        Me.btnCopiar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCopiar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnCopiar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopiar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCopiar.CorFonte = System.Drawing.Color.Navy
        Me.btnCopiar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCopiar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCopiar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCopiar.CorFrente1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCopiar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCopiar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCopiar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCopiar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCopiar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCopiar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCopiar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCopiar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCopiar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCopiar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCopiar.CorSombraHover = System.Drawing.Color.White
        Me.btnCopiar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.Imagem = My.Resources.Resources.Copiar
        Me.btnCopiar.Location = New System.Drawing.Point(519, 623)
        Me.btnCopiar.Name = "btnCopiar"
        Me.btnCopiar.RedimensionarImagem = True
        Me.btnCopiar.Size = New System.Drawing.Size(100, 31)
        Me.btnCopiar.TabIndex = 60
        Me.btnCopiar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCopiar.Texto = "   Co&piar"
        '
        'btnNovo
        '
        Me.btnNovo.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnNovo.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnNovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNovo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnNovo.CorFonte = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteClick = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteHover = System.Drawing.Color.Navy
        Me.btnNovo.CorFrente1 = System.Drawing.Color.White
        Me.btnNovo.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnNovo.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnNovo.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnNovo.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnNovo.CorFundo = System.Drawing.Color.DarkGray
        Me.btnNovo.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnNovo.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnNovo.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnNovo.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNovo.CorSombraClick = System.Drawing.Color.Gray
        Me.btnNovo.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnNovo.CorSombraHover = System.Drawing.Color.White
        Me.btnNovo.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.Imagem = My.Resources.Resources.Novo1
        Me.btnNovo.Location = New System.Drawing.Point(625, 623)
        Me.btnNovo.Name = "btnNovo"
        Me.btnNovo.RedimensionarImagem = True
        Me.btnNovo.Size = New System.Drawing.Size(100, 31)
        Me.btnNovo.TabIndex = 61
        Me.btnNovo.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnNovo.Texto = "   &Novo"
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSalvar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSalvar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalvar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSalvar.CorFonte = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSalvar.CorFrente1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSalvar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSalvar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSalvar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSalvar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSalvar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSalvar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSalvar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSalvar.CorSombraHover = System.Drawing.Color.White
        Me.btnSalvar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.Imagem = My.Resources.Resources.Salvar
        Me.btnSalvar.Location = New System.Drawing.Point(731, 623)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(100, 31)
        Me.btnSalvar.TabIndex = 62
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvar.Texto = "   S&alvar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSair.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSair.CorFonte = System.Drawing.Color.Navy
        Me.btnSair.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSair.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSair.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSair.CorFrente1 = System.Drawing.Color.White
        Me.btnSair.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSair.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSair.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSair.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSair.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSair.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSair.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSair.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSair.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSair.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSair.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSair.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSair.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSair.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSair.CorSombraHover = System.Drawing.Color.White
        Me.btnSair.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.Imagem = My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(836, 623)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 31)
        Me.btnSair.TabIndex = 62
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'frmCadastro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(949, 678)
        Me.Controls.Add(Me.btnPesquisa)
        Me.Controls.Add(Me.grpCentroDeCusto)
        Me.Controls.Add(Me.grpObservacao)
        Me.Controls.Add(Me.grpFoto)
        Me.Controls.Add(Me.grpInformacoesVEnda)
        Me.Controls.Add(Me.grpFaixaFlex)
        Me.Controls.Add(Me.grdObrigaLote)
        Me.Controls.Add(Me.btnCopiar)
        Me.Controls.Add(Me.btnNovo)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.grpOpcoes)
        Me.Controls.Add(Me.grpOutrasInformacoes)
        Me.Controls.Add(Me.grpAtualizacao)
        Me.Controls.Add(Me.grpDadosCadastrais)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmCadastro"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.mnuMenuPrincipal.ResumeLayout(False)
        Me.grpDadosCadastrais.ResumeLayout(False)
        Me.grpDadosCadastrais.PerformLayout()
        Me.grpAtualizacao.ResumeLayout(False)
        Me.grpAtualizacao.PerformLayout()
        Me.grpOutrasInformacoes.ResumeLayout(False)
        Me.grpOutrasInformacoes.PerformLayout()
        Me.grpOpcoes.ResumeLayout(False)
        Me.grdObrigaLote.ResumeLayout(False)
        Me.grdObrigaLote.PerformLayout()
        Me.grpFaixaFlex.ResumeLayout(False)
        Me.grpInformacoesVEnda.ResumeLayout(False)
        Me.grpInformacoesVEnda.PerformLayout()
        Me.grpFoto.ResumeLayout(False)
        CType(Me.pctImagemProduto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpObservacao.ResumeLayout(False)
        Me.grpObservacao.PerformLayout()
        Me.grpCentroDeCusto.ResumeLayout(False)
        Me.grpCentroDeCusto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
