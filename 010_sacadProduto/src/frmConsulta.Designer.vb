<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsulta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsulta))
        Me.grpConsulta = New System.Windows.Forms.GroupBox()
        Me.chkInativo = New System.Windows.Forms.CheckBox()
        Me.chkBloqueado = New System.Windows.Forms.CheckBox()
        Me.chkOK = New System.Windows.Forms.CheckBox()
        Me.btnConsultar = New sa_glo_Componentes.Botao()
        Me.cmbTipoConsulta = New System.Windows.Forms.ComboBox()
        Me.txtConteudo = New System.Windows.Forms.TextBox()
        Me.lblRegistros = New System.Windows.Forms.Label()
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EstoqueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustoPeloUltimoFornecedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustoPeloFornecedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstoqueConsultaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PesquisarTodosOsPreçosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreçoPorPlanoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovimentaçãoDeEstoqueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PesquisaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorCódigoDoProdutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorParteDoCódigoDoProdutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorCódigoDeEquivalênciaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorParteDoCódigoDeEquivalênciaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorDescriçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorPalavraNaDescriçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorDescriçãoAlternativaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorPalavraNaDescriçãoAlternativaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorFornecedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorReferênciaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorDisponibilidadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CapturarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.stripMenuNovoProduto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.btnFiltros = New sa_glo_Componentes.Botao()
        Me.btnCapturar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.prbThread = New System.Windows.Forms.ProgressBar()
        Me.grdProdutos = New System.Windows.Forms.DataGridView()
        Me.grpConsulta.SuspendLayout()
        Me.mnuPrincipal.SuspendLayout()
        CType(Me.grdProdutos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpConsulta
        '
        Me.grpConsulta.Controls.Add(Me.chkInativo)
        Me.grpConsulta.Controls.Add(Me.chkBloqueado)
        Me.grpConsulta.Controls.Add(Me.chkOK)
        Me.grpConsulta.Controls.Add(Me.btnConsultar)
        Me.grpConsulta.Controls.Add(Me.cmbTipoConsulta)
        Me.grpConsulta.Controls.Add(Me.txtConteudo)
        Me.grpConsulta.ForeColor = System.Drawing.Color.Navy
        Me.grpConsulta.Location = New System.Drawing.Point(12, 62)
        Me.grpConsulta.Name = "grpConsulta"
        Me.grpConsulta.Size = New System.Drawing.Size(939, 54)
        Me.grpConsulta.TabIndex = 1
        Me.grpConsulta.TabStop = False
        Me.grpConsulta.Text = "Consulta"
        '
        'chkInativo
        '
        Me.chkInativo.AutoSize = True
        Me.chkInativo.Location = New System.Drawing.Point(459, 21)
        Me.chkInativo.Name = "chkInativo"
        Me.chkInativo.Size = New System.Drawing.Size(62, 18)
        Me.chkInativo.TabIndex = 6
        Me.chkInativo.Text = "Inativo"
        Me.chkInativo.UseVisualStyleBackColor = True
        '
        'chkBloqueado
        '
        Me.chkBloqueado.AutoSize = True
        Me.chkBloqueado.Location = New System.Drawing.Point(326, 21)
        Me.chkBloqueado.Name = "chkBloqueado"
        Me.chkBloqueado.Size = New System.Drawing.Size(84, 18)
        Me.chkBloqueado.TabIndex = 5
        Me.chkBloqueado.Text = "Bloqueado"
        Me.chkBloqueado.UseVisualStyleBackColor = True
        '
        'chkOK
        '
        Me.chkOK.AutoSize = True
        Me.chkOK.Location = New System.Drawing.Point(237, 21)
        Me.chkOK.Name = "chkOK"
        Me.chkOK.Size = New System.Drawing.Size(41, 18)
        Me.chkOK.TabIndex = 4
        Me.chkOK.Text = "Ok"
        Me.chkOK.UseVisualStyleBackColor = True
        '
        'btnConsultar
        '
        Me.btnConsultar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConsultar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnConsultar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConsultar.CorFonte = System.Drawing.Color.Navy
        Me.btnConsultar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConsultar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConsultar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConsultar.CorFrente1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConsultar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConsultar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConsultar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConsultar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConsultar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConsultar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConsultar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConsultar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConsultar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConsultar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConsultar.CorSombraHover = System.Drawing.Color.White
        Me.btnConsultar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.Imagem = My.Resources.Resources.Pesquisar
        Me.btnConsultar.Location = New System.Drawing.Point(905, 12)
        Me.btnConsultar.Name = "btnConsultar"
        Me.btnConsultar.RedimensionarImagem = False
        Me.btnConsultar.Size = New System.Drawing.Size(28, 29)
        Me.btnConsultar.TabIndex = 3
        Me.btnConsultar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnConsultar.Texto = ""
        '
        'cmbTipoConsulta
        '
        Me.cmbTipoConsulta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoConsulta.FormattingEnabled = True
        Me.cmbTipoConsulta.Location = New System.Drawing.Point(6, 19)
        Me.cmbTipoConsulta.Name = "cmbTipoConsulta"
        Me.cmbTipoConsulta.Size = New System.Drawing.Size(200, 22)
        Me.cmbTipoConsulta.TabIndex = 1
        '
        'txtConteudo
        '
        Me.txtConteudo.Location = New System.Drawing.Point(215, 19)
        Me.txtConteudo.Name = "txtConteudo"
        Me.txtConteudo.Size = New System.Drawing.Size(684, 20)
        Me.txtConteudo.TabIndex = 2
        '
        'lblRegistros
        '
        Me.lblRegistros.AutoSize = True
        Me.lblRegistros.Location = New System.Drawing.Point(12, 614)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.Size = New System.Drawing.Size(141, 14)
        Me.lblRegistros.TabIndex = 3
        Me.lblRegistros.Text = "Registros Localizados: 0"
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstoqueToolStripMenuItem, Me.ConsultaToolStripMenuItem, Me.PesquisaToolStripMenuItem, Me.CapturarToolStripMenuItem, Me.ToolStripMenuItem1, Me.stripMenuNovoProduto, Me.ToolStripSeparator1, Me.SairToolStripMenuItem})
        Me.mnuPrincipal.Name = "mnuPrincipal"
        Me.mnuPrincipal.Size = New System.Drawing.Size(193, 164)
        '
        'EstoqueToolStripMenuItem
        '
        Me.EstoqueToolStripMenuItem.Name = "EstoqueToolStripMenuItem"
        Me.EstoqueToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.EstoqueToolStripMenuItem.Text = "&Estoque"
        '
        'ConsultaToolStripMenuItem
        '
        Me.ConsultaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustoPeloUltimoFornecedorToolStripMenuItem, Me.CustoPeloFornecedorToolStripMenuItem, Me.EstoqueConsultaToolStripMenuItem, Me.PesquisarTodosOsPreçosToolStripMenuItem, Me.PreçoPorPlanoToolStripMenuItem, Me.MovimentaçãoDeEstoqueToolStripMenuItem})
        Me.ConsultaToolStripMenuItem.Name = "ConsultaToolStripMenuItem"
        Me.ConsultaToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ConsultaToolStripMenuItem.Text = "Consulta"
        '
        'CustoPeloUltimoFornecedorToolStripMenuItem
        '
        Me.CustoPeloUltimoFornecedorToolStripMenuItem.Name = "CustoPeloUltimoFornecedorToolStripMenuItem"
        Me.CustoPeloUltimoFornecedorToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.CustoPeloUltimoFornecedorToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.CustoPeloUltimoFornecedorToolStripMenuItem.Text = "Custo Pelo Último Fornecedor"
        '
        'CustoPeloFornecedorToolStripMenuItem
        '
        Me.CustoPeloFornecedorToolStripMenuItem.Name = "CustoPeloFornecedorToolStripMenuItem"
        Me.CustoPeloFornecedorToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F11), System.Windows.Forms.Keys)
        Me.CustoPeloFornecedorToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.CustoPeloFornecedorToolStripMenuItem.Text = "Custo Pelo Fornecedor do Produto"
        '
        'EstoqueConsultaToolStripMenuItem
        '
        Me.EstoqueConsultaToolStripMenuItem.Name = "EstoqueConsultaToolStripMenuItem"
        Me.EstoqueConsultaToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.EstoqueConsultaToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.EstoqueConsultaToolStripMenuItem.Text = "Estoque"
        '
        'PesquisarTodosOsPreçosToolStripMenuItem
        '
        Me.PesquisarTodosOsPreçosToolStripMenuItem.Name = "PesquisarTodosOsPreçosToolStripMenuItem"
        Me.PesquisarTodosOsPreçosToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.PesquisarTodosOsPreçosToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.PesquisarTodosOsPreçosToolStripMenuItem.Text = "Todos os Preços"
        '
        'PreçoPorPlanoToolStripMenuItem
        '
        Me.PreçoPorPlanoToolStripMenuItem.Name = "PreçoPorPlanoToolStripMenuItem"
        Me.PreçoPorPlanoToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.PreçoPorPlanoToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.PreçoPorPlanoToolStripMenuItem.Text = "Preço por Plano"
        '
        'MovimentaçãoDeEstoqueToolStripMenuItem
        '
        Me.MovimentaçãoDeEstoqueToolStripMenuItem.Name = "MovimentaçãoDeEstoqueToolStripMenuItem"
        Me.MovimentaçãoDeEstoqueToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.MovimentaçãoDeEstoqueToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.MovimentaçãoDeEstoqueToolStripMenuItem.Text = "Movimentação de Estoque"
        '
        'PesquisaToolStripMenuItem
        '
        Me.PesquisaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorCódigoDoProdutoToolStripMenuItem, Me.PorParteDoCódigoDoProdutoToolStripMenuItem, Me.PorCódigoDeEquivalênciaToolStripMenuItem, Me.PorParteDoCódigoDeEquivalênciaToolStripMenuItem, Me.PorDescriçãoToolStripMenuItem, Me.PorPalavraNaDescriçãoToolStripMenuItem, Me.PorDescriçãoAlternativaToolStripMenuItem, Me.PorPalavraNaDescriçãoAlternativaToolStripMenuItem, Me.PorFornecedorToolStripMenuItem, Me.PorReferênciaToolStripMenuItem, Me.PorDisponibilidadeToolStripMenuItem})
        Me.PesquisaToolStripMenuItem.Name = "PesquisaToolStripMenuItem"
        Me.PesquisaToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.PesquisaToolStripMenuItem.Text = "Pesquisa"
        '
        'PorCódigoDoProdutoToolStripMenuItem
        '
        Me.PorCódigoDoProdutoToolStripMenuItem.Name = "PorCódigoDoProdutoToolStripMenuItem"
        Me.PorCódigoDoProdutoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.PorCódigoDoProdutoToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorCódigoDoProdutoToolStripMenuItem.Text = "Por Código do Produto"
        '
        'PorParteDoCódigoDoProdutoToolStripMenuItem
        '
        Me.PorParteDoCódigoDoProdutoToolStripMenuItem.Name = "PorParteDoCódigoDoProdutoToolStripMenuItem"
        Me.PorParteDoCódigoDoProdutoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.PorParteDoCódigoDoProdutoToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorParteDoCódigoDoProdutoToolStripMenuItem.Text = "Por Parte do Código do Produto"
        '
        'PorCódigoDeEquivalênciaToolStripMenuItem
        '
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.Name = "PorCódigoDeEquivalênciaToolStripMenuItem"
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorCódigoDeEquivalênciaToolStripMenuItem.Text = "Por Código de Equivalência"
        '
        'PorParteDoCódigoDeEquivalênciaToolStripMenuItem
        '
        Me.PorParteDoCódigoDeEquivalênciaToolStripMenuItem.Name = "PorParteDoCódigoDeEquivalênciaToolStripMenuItem"
        Me.PorParteDoCódigoDeEquivalênciaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.PorParteDoCódigoDeEquivalênciaToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorParteDoCódigoDeEquivalênciaToolStripMenuItem.Text = "Por Parte do Código de Equivalência"
        '
        'PorDescriçãoToolStripMenuItem
        '
        Me.PorDescriçãoToolStripMenuItem.Name = "PorDescriçãoToolStripMenuItem"
        Me.PorDescriçãoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.PorDescriçãoToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorDescriçãoToolStripMenuItem.Text = "Por Descrição"
        '
        'PorPalavraNaDescriçãoToolStripMenuItem
        '
        Me.PorPalavraNaDescriçãoToolStripMenuItem.Name = "PorPalavraNaDescriçãoToolStripMenuItem"
        Me.PorPalavraNaDescriçãoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PorPalavraNaDescriçãoToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorPalavraNaDescriçãoToolStripMenuItem.Text = "Por Palavra na Descrição"
        '
        'PorDescriçãoAlternativaToolStripMenuItem
        '
        Me.PorDescriçãoAlternativaToolStripMenuItem.Name = "PorDescriçãoAlternativaToolStripMenuItem"
        Me.PorDescriçãoAlternativaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.PorDescriçãoAlternativaToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorDescriçãoAlternativaToolStripMenuItem.Text = "Por Descrição Alternativa"
        '
        'PorPalavraNaDescriçãoAlternativaToolStripMenuItem
        '
        Me.PorPalavraNaDescriçãoAlternativaToolStripMenuItem.Name = "PorPalavraNaDescriçãoAlternativaToolStripMenuItem"
        Me.PorPalavraNaDescriçãoAlternativaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.PorPalavraNaDescriçãoAlternativaToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorPalavraNaDescriçãoAlternativaToolStripMenuItem.Text = "Por Palavra na Descrição Alternativa"
        '
        'PorFornecedorToolStripMenuItem
        '
        Me.PorFornecedorToolStripMenuItem.Name = "PorFornecedorToolStripMenuItem"
        Me.PorFornecedorToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.PorFornecedorToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorFornecedorToolStripMenuItem.Text = "Por Fornecedor"
        '
        'PorReferênciaToolStripMenuItem
        '
        Me.PorReferênciaToolStripMenuItem.Name = "PorReferênciaToolStripMenuItem"
        Me.PorReferênciaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.PorReferênciaToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorReferênciaToolStripMenuItem.Text = "Por Referência"
        '
        'PorDisponibilidadeToolStripMenuItem
        '
        Me.PorDisponibilidadeToolStripMenuItem.Name = "PorDisponibilidadeToolStripMenuItem"
        Me.PorDisponibilidadeToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.PorDisponibilidadeToolStripMenuItem.Size = New System.Drawing.Size(308, 22)
        Me.PorDisponibilidadeToolStripMenuItem.Text = "Por Disponibilidade"
        '
        'CapturarToolStripMenuItem
        '
        Me.CapturarToolStripMenuItem.Name = "CapturarToolStripMenuItem"
        Me.CapturarToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.CapturarToolStripMenuItem.Text = "&Capturar"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(192, 22)
        Me.ToolStripMenuItem1.Text = "Lista"
        '
        'stripMenuNovoProduto
        '
        Me.stripMenuNovoProduto.Name = "stripMenuNovoProduto"
        Me.stripMenuNovoProduto.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.stripMenuNovoProduto.Size = New System.Drawing.Size(192, 22)
        Me.stripMenuNovoProduto.Text = "Novo Produto"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(189, 6)
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SairToolStripMenuItem.Text = "&Sair"
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Navy
        Me.Titulo.BordaAutomatica = True
        Me.Titulo.ComMenu = True
        Me.Titulo.Empresa = 0
        Me.Titulo.ExibeLogotipo = True
        Me.Titulo.ExibeRodape = True
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Menu = Me.mnuPrincipal
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(956, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Consulta de Produtos"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'btnFiltros
        '
        Me.btnFiltros.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFiltros.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnFiltros.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFiltros.CorFonte = System.Drawing.Color.Navy
        Me.btnFiltros.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFiltros.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFiltros.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFiltros.CorFrente1 = System.Drawing.Color.White
        Me.btnFiltros.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFiltros.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFiltros.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFiltros.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFiltros.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFiltros.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFiltros.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFiltros.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFiltros.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFiltros.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFiltros.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFiltros.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFiltros.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFiltros.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFiltros.CorSombraHover = System.Drawing.Color.White
        Me.btnFiltros.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltros.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltros.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltros.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltros.Imagem = My.Resources.Resources.Filtro
        Me.btnFiltros.Location = New System.Drawing.Point(639, 614)
        Me.btnFiltros.Name = "btnFiltros"
        Me.btnFiltros.RedimensionarImagem = True
        Me.btnFiltros.Size = New System.Drawing.Size(100, 32)
        Me.btnFiltros.TabIndex = 6
        Me.btnFiltros.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFiltros.Texto = "   &Filtros"
        '
        'btnCapturar
        '
        Me.btnCapturar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCapturar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnCapturar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCapturar.CorFonte = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCapturar.CorFrente1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCapturar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCapturar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCapturar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCapturar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCapturar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCapturar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCapturar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCapturar.CorSombraHover = System.Drawing.Color.White
        Me.btnCapturar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.Imagem = My.Resources.Resources.Captura
        Me.btnCapturar.Location = New System.Drawing.Point(745, 614)
        Me.btnCapturar.Name = "btnCapturar"
        Me.btnCapturar.RedimensionarImagem = True
        Me.btnCapturar.Size = New System.Drawing.Size(100, 32)
        Me.btnCapturar.TabIndex = 5
        Me.btnCapturar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCapturar.Texto = "   &Capturar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnSair.Location = New System.Drawing.Point(850, 614)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 32)
        Me.btnSair.TabIndex = 4
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'prbThread
        '
        Me.prbThread.ForeColor = System.Drawing.Color.Blue
        Me.prbThread.Location = New System.Drawing.Point(12, 585)
        Me.prbThread.Name = "prbThread"
        Me.prbThread.Size = New System.Drawing.Size(939, 23)
        Me.prbThread.TabIndex = 7
        '
        'grdProdutos
        '
        Me.grdProdutos.AllowUserToAddRows = False
        Me.grdProdutos.AllowUserToDeleteRows = False
        Me.grdProdutos.AllowUserToResizeRows = False
        Me.grdProdutos.BackgroundColor = System.Drawing.Color.White
        Me.grdProdutos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdProdutos.Location = New System.Drawing.Point(12, 122)
        Me.grdProdutos.Name = "grdProdutos"
        Me.grdProdutos.ReadOnly = True
        Me.grdProdutos.RowHeadersVisible = False
        Me.grdProdutos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdProdutos.Size = New System.Drawing.Size(939, 457)
        Me.grdProdutos.TabIndex = 2
        '
        'frmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(962, 671)
        Me.Controls.Add(Me.grdProdutos)
        Me.Controls.Add(Me.prbThread)
        Me.Controls.Add(Me.btnFiltros)
        Me.Controls.Add(Me.btnCapturar)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.lblRegistros)
        Me.Controls.Add(Me.grpConsulta)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsulta"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "63"
        Me.grpConsulta.ResumeLayout(False)
        Me.grpConsulta.PerformLayout()
        Me.mnuPrincipal.ResumeLayout(False)
        CType(Me.grdProdutos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents grpConsulta As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTipoConsulta As System.Windows.Forms.ComboBox
    Friend WithEvents txtConteudo As System.Windows.Forms.TextBox
    Friend WithEvents lblRegistros As System.Windows.Forms.Label
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CapturarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConsultar As sa_glo_Componentes.Botao
    Friend WithEvents EstoqueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnCapturar As sa_glo_Componentes.Botao
    Friend WithEvents btnFiltros As sa_glo_Componentes.Botao
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PesquisaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorCódigoDeEquivalênciaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorCódigoDoProdutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorDescriçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorPalavraNaDescriçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorDescriçãoAlternativaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorPalavraNaDescriçãoAlternativaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorParteDoCódigoDeEquivalênciaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorParteDoCódigoDoProdutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorFornecedorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorReferênciaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents prbThread As System.Windows.Forms.ProgressBar
    Friend WithEvents ConsultaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustoPeloUltimoFornecedorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustoPeloFornecedorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstoqueConsultaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreçoPorPlanoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovimentaçãoDeEstoqueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdProdutos As System.Windows.Forms.DataGridView
    Friend WithEvents chkInativo As System.Windows.Forms.CheckBox
    Friend WithEvents chkBloqueado As System.Windows.Forms.CheckBox
    Friend WithEvents chkOK As System.Windows.Forms.CheckBox
    Friend WithEvents PorDisponibilidadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stripMenuNovoProduto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PesquisarTodosOsPreçosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
