<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEquivalencias
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEquivalencias))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.mnuMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AtualizaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlterarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopiarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CódigoSimilarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PesquisarOutroCódigoDeProdutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DistribuiçãoDoProdutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HabilitaPercentualDescontoAcréscimoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TranferênciaDeCódigoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdEquivalencias = New System.Windows.Forms.DataGridView()
        Me.grpInformacoes = New System.Windows.Forms.GroupBox()
        Me.chkUnidadeCompraPadrao = New System.Windows.Forms.CheckBox()
        Me.radAcrescimo = New System.Windows.Forms.RadioButton()
        Me.radDesconto = New System.Windows.Forms.RadioButton()
        Me.txtDescontoAcrescimo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtDescontoVenda = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPrecoPromocao = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpDataFinalPromocao = New System.Windows.Forms.DateTimePicker()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.dtpDataInicioPromocao = New System.Windows.Forms.DateTimePicker()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtNivel = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbDisponibilidade = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPrecoVenda = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtQuantidadeUnidade = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbUnidade = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbTipoPreco = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtEquivalencia = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpPesos = New System.Windows.Forms.GroupBox()
        Me.cmbUnidadePeso = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtPesoLiquido = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtPesoBruto = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.grpFatorConversao = New System.Windows.Forms.GroupBox()
        Me.cmbUnidadePesoConv = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPesoliquidoConv = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.grpPrecoVEndaReduzido = New System.Windows.Forms.GroupBox()
        Me.txtPrecoVendaReduzido = New System.Windows.Forms.TextBox()
        Me.btnSalvar = New sa_glo_Componentes.Botao()
        Me.btnCopiar = New sa_glo_Componentes.Botao()
        Me.btnNovo = New sa_glo_Componentes.Botao()
        Me.btnExcluir = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.mnuMenu.SuspendLayout()
        CType(Me.grdEquivalencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInformacoes.SuspendLayout()
        Me.grpPesos.SuspendLayout()
        Me.grpFatorConversao.SuspendLayout()
        Me.grpPrecoVEndaReduzido.SuspendLayout()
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
        Me.Titulo1.Menu = Me.mnuMenu
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(862, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Equivalências"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'mnuMenu
        '
        Me.mnuMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AtualizaçãoToolStripMenuItem, Me.TranferênciaDeCódigoToolStripMenuItem, Me.ToolStripSeparator1, Me.SairToolStripMenuItem})
        Me.mnuMenu.Name = "mnuMenu"
        Me.mnuMenu.Size = New System.Drawing.Size(198, 76)
        '
        'AtualizaçãoToolStripMenuItem
        '
        Me.AtualizaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirToolStripMenuItem, Me.AlterarToolStripMenuItem, Me.ExcluirToolStripMenuItem, Me.ToolStripSeparator2, Me.CopiarToolStripMenuItem, Me.NovoToolStripMenuItem, Me.ToolStripSeparator3, Me.CódigoSimilarToolStripMenuItem, Me.PesquisarOutroCódigoDeProdutoToolStripMenuItem, Me.DistribuiçãoDoProdutoToolStripMenuItem, Me.HabilitaPercentualDescontoAcréscimoToolStripMenuItem})
        Me.AtualizaçãoToolStripMenuItem.Image = My.Resources.Resources.refresh
        Me.AtualizaçãoToolStripMenuItem.Name = "AtualizaçãoToolStripMenuItem"
        Me.AtualizaçãoToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.AtualizaçãoToolStripMenuItem.Text = "Atualização"
        '
        'IncluirToolStripMenuItem
        '
        Me.IncluirToolStripMenuItem.Image = My.Resources.Resources.Adicionar
        Me.IncluirToolStripMenuItem.Name = "IncluirToolStripMenuItem"
        Me.IncluirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.IncluirToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.IncluirToolStripMenuItem.Text = "Incluir"
        '
        'AlterarToolStripMenuItem
        '
        Me.AlterarToolStripMenuItem.Image = My.Resources.Resources.refresh
        Me.AlterarToolStripMenuItem.Name = "AlterarToolStripMenuItem"
        Me.AlterarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.AlterarToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.AlterarToolStripMenuItem.Text = "Alterar"
        '
        'ExcluirToolStripMenuItem
        '
        Me.ExcluirToolStripMenuItem.Image = My.Resources.Resources.delete2
        Me.ExcluirToolStripMenuItem.Name = "ExcluirToolStripMenuItem"
        Me.ExcluirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ExcluirToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.ExcluirToolStripMenuItem.Text = "Excluir"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(328, 6)
        '
        'CopiarToolStripMenuItem
        '
        Me.CopiarToolStripMenuItem.Image = My.Resources.Resources.Copiar
        Me.CopiarToolStripMenuItem.Name = "CopiarToolStripMenuItem"
        Me.CopiarToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.CopiarToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.CopiarToolStripMenuItem.Text = "Copiar"
        '
        'NovoToolStripMenuItem
        '
        Me.NovoToolStripMenuItem.Image = My.Resources.Resources.Novo
        Me.NovoToolStripMenuItem.Name = "NovoToolStripMenuItem"
        Me.NovoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.NovoToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.NovoToolStripMenuItem.Text = "Novo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(328, 6)
        '
        'CódigoSimilarToolStripMenuItem
        '
        Me.CódigoSimilarToolStripMenuItem.Image = My.Resources.Resources.Boleto
        Me.CódigoSimilarToolStripMenuItem.Name = "CódigoSimilarToolStripMenuItem"
        Me.CódigoSimilarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.CódigoSimilarToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.CódigoSimilarToolStripMenuItem.Text = "Código similar"
        '
        'PesquisarOutroCódigoDeProdutoToolStripMenuItem
        '
        Me.PesquisarOutroCódigoDeProdutoToolStripMenuItem.Image = My.Resources.Resources.Pesquisar
        Me.PesquisarOutroCódigoDeProdutoToolStripMenuItem.Name = "PesquisarOutroCódigoDeProdutoToolStripMenuItem"
        Me.PesquisarOutroCódigoDeProdutoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.PesquisarOutroCódigoDeProdutoToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.PesquisarOutroCódigoDeProdutoToolStripMenuItem.Text = "Pesquisar outro código de produto"
        '
        'DistribuiçãoDoProdutoToolStripMenuItem
        '
        Me.DistribuiçãoDoProdutoToolStripMenuItem.Image = My.Resources.Resources.branch
        Me.DistribuiçãoDoProdutoToolStripMenuItem.Name = "DistribuiçãoDoProdutoToolStripMenuItem"
        Me.DistribuiçãoDoProdutoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.DistribuiçãoDoProdutoToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.DistribuiçãoDoProdutoToolStripMenuItem.Text = "Distribuição do produto"
        '
        'HabilitaPercentualDescontoAcréscimoToolStripMenuItem
        '
        Me.HabilitaPercentualDescontoAcréscimoToolStripMenuItem.Image = My.Resources.Resources.percent
        Me.HabilitaPercentualDescontoAcréscimoToolStripMenuItem.Name = "HabilitaPercentualDescontoAcréscimoToolStripMenuItem"
        Me.HabilitaPercentualDescontoAcréscimoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HabilitaPercentualDescontoAcréscimoToolStripMenuItem.Size = New System.Drawing.Size(331, 22)
        Me.HabilitaPercentualDescontoAcréscimoToolStripMenuItem.Text = "Habilita percentual Desconto/Acréscimo"
        '
        'TranferênciaDeCódigoToolStripMenuItem
        '
        Me.TranferênciaDeCódigoToolStripMenuItem.Image = My.Resources.Resources.exchange
        Me.TranferênciaDeCódigoToolStripMenuItem.Name = "TranferênciaDeCódigoToolStripMenuItem"
        Me.TranferênciaDeCódigoToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TranferênciaDeCódigoToolStripMenuItem.Text = "Tranferência de Código"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(194, 6)
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Image = My.Resources.Resources.Sair
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'grdEquivalencias
        '
        Me.grdEquivalencias.AllowUserToAddRows = False
        Me.grdEquivalencias.AllowUserToDeleteRows = False
        Me.grdEquivalencias.AllowUserToResizeRows = False
        Me.grdEquivalencias.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdEquivalencias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEquivalencias.Location = New System.Drawing.Point(12, 62)
        Me.grdEquivalencias.Name = "grdEquivalencias"
        Me.grdEquivalencias.RowHeadersVisible = False
        Me.grdEquivalencias.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdEquivalencias.Size = New System.Drawing.Size(844, 184)
        Me.grdEquivalencias.TabIndex = 1
        '
        'grpInformacoes
        '
        Me.grpInformacoes.Controls.Add(Me.chkUnidadeCompraPadrao)
        Me.grpInformacoes.Controls.Add(Me.radAcrescimo)
        Me.grpInformacoes.Controls.Add(Me.radDesconto)
        Me.grpInformacoes.Controls.Add(Me.txtDescontoAcrescimo)
        Me.grpInformacoes.Controls.Add(Me.Label10)
        Me.grpInformacoes.Controls.Add(Me.txtDescontoVenda)
        Me.grpInformacoes.Controls.Add(Me.Label9)
        Me.grpInformacoes.Controls.Add(Me.txtPrecoPromocao)
        Me.grpInformacoes.Controls.Add(Me.Label8)
        Me.grpInformacoes.Controls.Add(Me.dtpDataFinalPromocao)
        Me.grpInformacoes.Controls.Add(Me.Label22)
        Me.grpInformacoes.Controls.Add(Me.dtpDataInicioPromocao)
        Me.grpInformacoes.Controls.Add(Me.Label21)
        Me.grpInformacoes.Controls.Add(Me.txtNivel)
        Me.grpInformacoes.Controls.Add(Me.Label7)
        Me.grpInformacoes.Controls.Add(Me.cmbDisponibilidade)
        Me.grpInformacoes.Controls.Add(Me.Label6)
        Me.grpInformacoes.Controls.Add(Me.txtPrecoVenda)
        Me.grpInformacoes.Controls.Add(Me.Label4)
        Me.grpInformacoes.Controls.Add(Me.txtQuantidadeUnidade)
        Me.grpInformacoes.Controls.Add(Me.Label3)
        Me.grpInformacoes.Controls.Add(Me.cmbUnidade)
        Me.grpInformacoes.Controls.Add(Me.Label2)
        Me.grpInformacoes.Controls.Add(Me.cmbTipoPreco)
        Me.grpInformacoes.Controls.Add(Me.Label5)
        Me.grpInformacoes.Controls.Add(Me.txtEquivalencia)
        Me.grpInformacoes.Controls.Add(Me.Label1)
        Me.grpInformacoes.ForeColor = System.Drawing.Color.Navy
        Me.grpInformacoes.Location = New System.Drawing.Point(12, 252)
        Me.grpInformacoes.Name = "grpInformacoes"
        Me.grpInformacoes.Size = New System.Drawing.Size(844, 114)
        Me.grpInformacoes.TabIndex = 2
        Me.grpInformacoes.TabStop = False
        Me.grpInformacoes.Text = "Informações"
        '
        'chkUnidadeCompraPadrao
        '
        Me.chkUnidadeCompraPadrao.AutoSize = True
        Me.chkUnidadeCompraPadrao.Location = New System.Drawing.Point(656, 85)
        Me.chkUnidadeCompraPadrao.Name = "chkUnidadeCompraPadrao"
        Me.chkUnidadeCompraPadrao.Size = New System.Drawing.Size(179, 19)
        Me.chkUnidadeCompraPadrao.TabIndex = 17
        Me.chkUnidadeCompraPadrao.Text = "Unidade de compra padrão"
        Me.chkUnidadeCompraPadrao.UseVisualStyleBackColor = True
        '
        'radAcrescimo
        '
        Me.radAcrescimo.AutoSize = True
        Me.radAcrescimo.Location = New System.Drawing.Point(741, 40)
        Me.radAcrescimo.Name = "radAcrescimo"
        Me.radAcrescimo.Size = New System.Drawing.Size(87, 19)
        Me.radAcrescimo.TabIndex = 10
        Me.radAcrescimo.Text = "Acréscimo"
        Me.radAcrescimo.UseVisualStyleBackColor = True
        '
        'radDesconto
        '
        Me.radDesconto.AutoSize = True
        Me.radDesconto.Checked = True
        Me.radDesconto.Location = New System.Drawing.Point(656, 40)
        Me.radDesconto.Name = "radDesconto"
        Me.radDesconto.Size = New System.Drawing.Size(79, 19)
        Me.radDesconto.TabIndex = 9
        Me.radDesconto.TabStop = True
        Me.radDesconto.Text = "Desconto"
        Me.radDesconto.UseVisualStyleBackColor = True
        '
        'txtDescontoAcrescimo
        '
        Me.txtDescontoAcrescimo.Location = New System.Drawing.Point(548, 41)
        Me.txtDescontoAcrescimo.MaxLength = 6
        Me.txtDescontoAcrescimo.Name = "txtDescontoAcrescimo"
        Me.txtDescontoAcrescimo.Size = New System.Drawing.Size(102, 21)
        Me.txtDescontoAcrescimo.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(545, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 15)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "% Desc. / Acresc."
        '
        'txtDescontoVenda
        '
        Me.txtDescontoVenda.Location = New System.Drawing.Point(548, 85)
        Me.txtDescontoVenda.MaxLength = 6
        Me.txtDescontoVenda.Name = "txtDescontoVenda"
        Me.txtDescontoVenda.Size = New System.Drawing.Size(102, 21)
        Me.txtDescontoVenda.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(545, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 15)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "% Desc. Venda"
        '
        'txtPrecoPromocao
        '
        Me.txtPrecoPromocao.Location = New System.Drawing.Point(440, 85)
        Me.txtPrecoPromocao.MaxLength = 15
        Me.txtPrecoPromocao.Name = "txtPrecoPromocao"
        Me.txtPrecoPromocao.Size = New System.Drawing.Size(102, 21)
        Me.txtPrecoPromocao.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(437, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 15)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "Preço Promoção"
        '
        'dtpDataFinalPromocao
        '
        Me.dtpDataFinalPromocao.Checked = False
        Me.dtpDataFinalPromocao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinalPromocao.Location = New System.Drawing.Point(330, 85)
        Me.dtpDataFinalPromocao.Name = "dtpDataFinalPromocao"
        Me.dtpDataFinalPromocao.ShowCheckBox = True
        Me.dtpDataFinalPromocao.Size = New System.Drawing.Size(104, 21)
        Me.dtpDataFinalPromocao.TabIndex = 14
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(327, 67)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(99, 15)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Data Final Prom."
        '
        'dtpDataInicioPromocao
        '
        Me.dtpDataInicioPromocao.Checked = False
        Me.dtpDataInicioPromocao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicioPromocao.Location = New System.Drawing.Point(220, 85)
        Me.dtpDataInicioPromocao.Name = "dtpDataInicioPromocao"
        Me.dtpDataInicioPromocao.ShowCheckBox = True
        Me.dtpDataInicioPromocao.Size = New System.Drawing.Size(104, 21)
        Me.dtpDataInicioPromocao.TabIndex = 13
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(220, 67)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 15)
        Me.Label21.TabIndex = 43
        Me.Label21.Text = "Data Inicio Prom."
        '
        'txtNivel
        '
        Me.txtNivel.Location = New System.Drawing.Point(161, 85)
        Me.txtNivel.Name = "txtNivel"
        Me.txtNivel.Size = New System.Drawing.Size(53, 21)
        Me.txtNivel.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(158, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 15)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Nível"
        '
        'cmbDisponibilidade
        '
        Me.cmbDisponibilidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDisponibilidade.FormattingEnabled = True
        Me.cmbDisponibilidade.Location = New System.Drawing.Point(9, 85)
        Me.cmbDisponibilidade.Name = "cmbDisponibilidade"
        Me.cmbDisponibilidade.Size = New System.Drawing.Size(146, 23)
        Me.cmbDisponibilidade.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 15)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Disponibilidade"
        '
        'txtPrecoVenda
        '
        Me.txtPrecoVenda.Location = New System.Drawing.Point(440, 41)
        Me.txtPrecoVenda.MaxLength = 15
        Me.txtPrecoVenda.Name = "txtPrecoVenda"
        Me.txtPrecoVenda.Size = New System.Drawing.Size(102, 21)
        Me.txtPrecoVenda.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(437, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Preço de venda"
        '
        'txtQuantidadeUnidade
        '
        Me.txtQuantidadeUnidade.Location = New System.Drawing.Point(358, 41)
        Me.txtQuantidadeUnidade.Name = "txtQuantidadeUnidade"
        Me.txtQuantidadeUnidade.Size = New System.Drawing.Size(76, 21)
        Me.txtQuantidadeUnidade.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(355, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 15)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Qtd. Unidade"
        '
        'cmbUnidade
        '
        Me.cmbUnidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnidade.FormattingEnabled = True
        Me.cmbUnidade.Location = New System.Drawing.Point(269, 39)
        Me.cmbUnidade.Name = "cmbUnidade"
        Me.cmbUnidade.Size = New System.Drawing.Size(83, 23)
        Me.cmbUnidade.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(266, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 15)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Unidade"
        '
        'cmbTipoPreco
        '
        Me.cmbTipoPreco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoPreco.FormattingEnabled = True
        Me.cmbTipoPreco.Location = New System.Drawing.Point(161, 39)
        Me.cmbTipoPreco.Name = "cmbTipoPreco"
        Me.cmbTipoPreco.Size = New System.Drawing.Size(102, 23)
        Me.cmbTipoPreco.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(158, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Tipo de preço"
        '
        'txtEquivalencia
        '
        Me.txtEquivalencia.Location = New System.Drawing.Point(9, 41)
        Me.txtEquivalencia.Name = "txtEquivalencia"
        Me.txtEquivalencia.Size = New System.Drawing.Size(146, 21)
        Me.txtEquivalencia.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Equivalência"
        '
        'grpPesos
        '
        Me.grpPesos.Controls.Add(Me.cmbUnidadePeso)
        Me.grpPesos.Controls.Add(Me.Label13)
        Me.grpPesos.Controls.Add(Me.txtPesoLiquido)
        Me.grpPesos.Controls.Add(Me.Label12)
        Me.grpPesos.Controls.Add(Me.txtPesoBruto)
        Me.grpPesos.Controls.Add(Me.Label11)
        Me.grpPesos.ForeColor = System.Drawing.Color.Navy
        Me.grpPesos.Location = New System.Drawing.Point(12, 372)
        Me.grpPesos.Name = "grpPesos"
        Me.grpPesos.Size = New System.Drawing.Size(395, 66)
        Me.grpPesos.TabIndex = 19
        Me.grpPesos.TabStop = False
        Me.grpPesos.Text = "Pesos"
        '
        'cmbUnidadePeso
        '
        Me.cmbUnidadePeso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnidadePeso.FormattingEnabled = True
        Me.cmbUnidadePeso.Location = New System.Drawing.Point(259, 37)
        Me.cmbUnidadePeso.Name = "cmbUnidadePeso"
        Me.cmbUnidadePeso.Size = New System.Drawing.Size(124, 23)
        Me.cmbUnidadePeso.TabIndex = 22
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(260, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 15)
        Me.Label13.TabIndex = 56
        Me.Label13.Text = "Unidade"
        '
        'txtPesoLiquido
        '
        Me.txtPesoLiquido.Location = New System.Drawing.Point(134, 37)
        Me.txtPesoLiquido.Name = "txtPesoLiquido"
        Me.txtPesoLiquido.Size = New System.Drawing.Size(119, 21)
        Me.txtPesoLiquido.TabIndex = 21
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(131, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 15)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Peso líquido"
        '
        'txtPesoBruto
        '
        Me.txtPesoBruto.Location = New System.Drawing.Point(9, 37)
        Me.txtPesoBruto.Name = "txtPesoBruto"
        Me.txtPesoBruto.Size = New System.Drawing.Size(119, 21)
        Me.txtPesoBruto.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 15)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Peso bruto"
        '
        'grpFatorConversao
        '
        Me.grpFatorConversao.Controls.Add(Me.cmbUnidadePesoConv)
        Me.grpFatorConversao.Controls.Add(Me.Label14)
        Me.grpFatorConversao.Controls.Add(Me.txtPesoliquidoConv)
        Me.grpFatorConversao.Controls.Add(Me.Label15)
        Me.grpFatorConversao.ForeColor = System.Drawing.Color.Navy
        Me.grpFatorConversao.Location = New System.Drawing.Point(413, 372)
        Me.grpFatorConversao.Name = "grpFatorConversao"
        Me.grpFatorConversao.Size = New System.Drawing.Size(270, 66)
        Me.grpFatorConversao.TabIndex = 23
        Me.grpFatorConversao.TabStop = False
        Me.grpFatorConversao.Text = "Fator de conversão"
        '
        'cmbUnidadePesoConv
        '
        Me.cmbUnidadePesoConv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnidadePesoConv.FormattingEnabled = True
        Me.cmbUnidadePesoConv.Location = New System.Drawing.Point(139, 37)
        Me.cmbUnidadePesoConv.Name = "cmbUnidadePesoConv"
        Me.cmbUnidadePesoConv.Size = New System.Drawing.Size(125, 23)
        Me.cmbUnidadePesoConv.TabIndex = 25
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(136, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 15)
        Me.Label14.TabIndex = 60
        Me.Label14.Text = "Unidade"
        '
        'txtPesoliquidoConv
        '
        Me.txtPesoliquidoConv.Location = New System.Drawing.Point(6, 39)
        Me.txtPesoliquidoConv.Name = "txtPesoliquidoConv"
        Me.txtPesoliquidoConv.Size = New System.Drawing.Size(127, 21)
        Me.txtPesoliquidoConv.TabIndex = 24
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(76, 15)
        Me.Label15.TabIndex = 57
        Me.Label15.Text = "Peso líquido"
        '
        'grpPrecoVEndaReduzido
        '
        Me.grpPrecoVEndaReduzido.Controls.Add(Me.txtPrecoVendaReduzido)
        Me.grpPrecoVEndaReduzido.ForeColor = System.Drawing.Color.Navy
        Me.grpPrecoVEndaReduzido.Location = New System.Drawing.Point(689, 372)
        Me.grpPrecoVEndaReduzido.Name = "grpPrecoVEndaReduzido"
        Me.grpPrecoVEndaReduzido.Size = New System.Drawing.Size(167, 66)
        Me.grpPrecoVEndaReduzido.TabIndex = 26
        Me.grpPrecoVEndaReduzido.TabStop = False
        Me.grpPrecoVEndaReduzido.Text = "Preço de Venda Reduzido"
        '
        'txtPrecoVendaReduzido
        '
        Me.txtPrecoVendaReduzido.Location = New System.Drawing.Point(38, 31)
        Me.txtPrecoVendaReduzido.Name = "txtPrecoVendaReduzido"
        Me.txtPrecoVendaReduzido.Size = New System.Drawing.Size(96, 21)
        Me.txtPrecoVendaReduzido.TabIndex = 27
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSalvar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSalvar.Location = New System.Drawing.Point(544, 444)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(100, 31)
        Me.btnSalvar.TabIndex = 31
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvar.Texto = "   S&alvar"
        '
        'btnCopiar
        '
        Me.btnCopiar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCopiar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnCopiar.Location = New System.Drawing.Point(438, 444)
        Me.btnCopiar.Name = "btnCopiar"
        Me.btnCopiar.RedimensionarImagem = True
        Me.btnCopiar.Size = New System.Drawing.Size(100, 31)
        Me.btnCopiar.TabIndex = 29
        Me.btnCopiar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCopiar.Texto = "   Co&piar"
        '
        'btnNovo
        '
        Me.btnNovo.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnNovo.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnNovo.Location = New System.Drawing.Point(332, 444)
        Me.btnNovo.Name = "btnNovo"
        Me.btnNovo.RedimensionarImagem = True
        Me.btnNovo.Size = New System.Drawing.Size(100, 31)
        Me.btnNovo.TabIndex = 28
        Me.btnNovo.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnNovo.Texto = "   &Novo"
        '
        'btnExcluir
        '
        Me.btnExcluir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnExcluir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnExcluir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExcluir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnExcluir.CorFonte = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnExcluir.CorFrente1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnExcluir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnExcluir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnExcluir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnExcluir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnExcluir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExcluir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnExcluir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnExcluir.CorSombraHover = System.Drawing.Color.White
        Me.btnExcluir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.Imagem = My.Resources.Resources.delete2
        Me.btnExcluir.Location = New System.Drawing.Point(650, 444)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.RedimensionarImagem = True
        Me.btnExcluir.Size = New System.Drawing.Size(100, 31)
        Me.btnExcluir.TabIndex = 32
        Me.btnExcluir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnExcluir.Texto = "   &Excluir"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Location = New System.Drawing.Point(756, 444)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 31)
        Me.btnSair.TabIndex = 33
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'frmEquivalencias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(868, 500)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.grpPrecoVEndaReduzido)
        Me.Controls.Add(Me.btnCopiar)
        Me.Controls.Add(Me.grpFatorConversao)
        Me.Controls.Add(Me.btnNovo)
        Me.Controls.Add(Me.grpPesos)
        Me.Controls.Add(Me.btnExcluir)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grpInformacoes)
        Me.Controls.Add(Me.grdEquivalencias)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmEquivalencias"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.mnuMenu.ResumeLayout(False)
        CType(Me.grdEquivalencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInformacoes.ResumeLayout(False)
        Me.grpInformacoes.PerformLayout()
        Me.grpPesos.ResumeLayout(False)
        Me.grpPesos.PerformLayout()
        Me.grpFatorConversao.ResumeLayout(False)
        Me.grpFatorConversao.PerformLayout()
        Me.grpPrecoVEndaReduzido.ResumeLayout(False)
        Me.grpPrecoVEndaReduzido.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grdEquivalencias As System.Windows.Forms.DataGridView
    Friend WithEvents grpInformacoes As System.Windows.Forms.GroupBox
    Friend WithEvents grpPesos As System.Windows.Forms.GroupBox
    Friend WithEvents grpFatorConversao As System.Windows.Forms.GroupBox
    Friend WithEvents grpPrecoVEndaReduzido As System.Windows.Forms.GroupBox
    Friend WithEvents btnSalvar As sa_glo_Componentes.Botao
    Friend WithEvents btnCopiar As sa_glo_Componentes.Botao
    Friend WithEvents btnNovo As sa_glo_Componentes.Botao
    Friend WithEvents btnExcluir As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents mnuMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AtualizaçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranferênciaDeCódigoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopiarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NovoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CódigoSimilarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PesquisarOutroCódigoDeProdutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DistribuiçãoDoProdutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HabilitaPercentualDescontoAcréscimoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtEquivalencia As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNivel As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbDisponibilidade As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPrecoVenda As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtQuantidadeUnidade As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbUnidade As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbTipoPreco As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkUnidadeCompraPadrao As System.Windows.Forms.CheckBox
    Friend WithEvents radAcrescimo As System.Windows.Forms.RadioButton
    Friend WithEvents radDesconto As System.Windows.Forms.RadioButton
    Friend WithEvents txtDescontoAcrescimo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtDescontoVenda As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPrecoPromocao As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpDataFinalPromocao As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents dtpDataInicioPromocao As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cmbUnidadePeso As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtPesoLiquido As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPesoBruto As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbUnidadePesoConv As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPesoliquidoConv As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtPrecoVendaReduzido As System.Windows.Forms.TextBox
End Class
