<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoGrupo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoGrupo))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NíveisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BloqueiaEstoqueNegativoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AtualizaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimpaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlterarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lbGrupo = New System.Windows.Forms.Label()
        Me.cbGrupo = New System.Windows.Forms.ComboBox()
        Me.grdGrupos = New System.Windows.Forms.DataGridView()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.lblNivel = New System.Windows.Forms.Label()
        Me.txtCodigo = New System.Windows.Forms.TextBox()
        Me.txtNivel = New System.Windows.Forms.TextBox()
        Me.lblTipoNivel = New System.Windows.Forms.Label()
        Me.cbTipoNivel = New System.Windows.Forms.ComboBox()
        Me.lblBonificacao = New System.Windows.Forms.Label()
        Me.txtBonificacao = New System.Windows.Forms.TextBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.lblFoto = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblMensagem = New System.Windows.Forms.Label()
        Me.txtMensagem = New System.Windows.Forms.TextBox()
        Me.btnFoto = New sa_glo_Componentes.Botao()
        Me.chkMPBemItens = New System.Windows.Forms.CheckBox()
        Me.chkMPBemMestre = New System.Windows.Forms.CheckBox()
        Me.chkMPBemUnico = New System.Windows.Forms.CheckBox()
        Me.cbContaCliente = New System.Windows.Forms.ComboBox()
        Me.lblContaCliente = New System.Windows.Forms.Label()
        Me.btnIncluir = New sa_glo_Componentes.Botao()
        Me.btnExcluir = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnAlterar = New sa_glo_Componentes.Botao()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.gbEtapas = New System.Windows.Forms.GroupBox()
        Me.chkEnviado = New System.Windows.Forms.CheckBox()
        Me.chkEtapas = New System.Windows.Forms.CheckBox()
        Me.chkAprovacao = New System.Windows.Forms.CheckBox()
        Me.chkEntregue = New System.Windows.Forms.CheckBox()
        Me.chkPronto = New System.Windows.Forms.CheckBox()
        Me.chkPreparacao = New System.Windows.Forms.CheckBox()
        Me.chkDigitado = New System.Windows.Forms.CheckBox()
        Me.gbGrupos = New System.Windows.Forms.GroupBox()
        Me.txtFoto = New System.Windows.Forms.TextBox()
        Me.mnuPrincipal.SuspendLayout()
        CType(Me.grdGrupos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEtapas.SuspendLayout()
        Me.gbGrupos.SuspendLayout()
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
        Me.Titulo1.Menu = Me.mnuPrincipal
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(833, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Cadastro de Grupos"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NíveisToolStripMenuItem, Me.BloqueiaEstoqueNegativoToolStripMenuItem, Me.AtualizaçãoToolStripMenuItem, Me.ImprimirToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.mnuPrincipal.Name = "ContextMenuStrip1"
        Me.mnuPrincipal.Size = New System.Drawing.Size(258, 114)
        '
        'NíveisToolStripMenuItem
        '
        Me.NíveisToolStripMenuItem.Name = "NíveisToolStripMenuItem"
        Me.NíveisToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NíveisToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.NíveisToolStripMenuItem.Text = "Níveis"
        '
        'BloqueiaEstoqueNegativoToolStripMenuItem
        '
        Me.BloqueiaEstoqueNegativoToolStripMenuItem.Name = "BloqueiaEstoqueNegativoToolStripMenuItem"
        Me.BloqueiaEstoqueNegativoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.BloqueiaEstoqueNegativoToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.BloqueiaEstoqueNegativoToolStripMenuItem.Text = "Bloqueia Estoque Negativo"
        '
        'AtualizaçãoToolStripMenuItem
        '
        Me.AtualizaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimpaToolStripMenuItem, Me.IncluirToolStripMenuItem, Me.AlterarToolStripMenuItem, Me.ExcluirToolStripMenuItem})
        Me.AtualizaçãoToolStripMenuItem.Name = "AtualizaçãoToolStripMenuItem"
        Me.AtualizaçãoToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.AtualizaçãoToolStripMenuItem.Text = "Atualização"
        '
        'LimpaToolStripMenuItem
        '
        Me.LimpaToolStripMenuItem.Name = "LimpaToolStripMenuItem"
        Me.LimpaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.LimpaToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.LimpaToolStripMenuItem.Text = "Limpar"
        '
        'IncluirToolStripMenuItem
        '
        Me.IncluirToolStripMenuItem.Name = "IncluirToolStripMenuItem"
        Me.IncluirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.IncluirToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.IncluirToolStripMenuItem.Text = "Incluir"
        '
        'AlterarToolStripMenuItem
        '
        Me.AlterarToolStripMenuItem.Name = "AlterarToolStripMenuItem"
        Me.AlterarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.AlterarToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.AlterarToolStripMenuItem.Text = "Alterar"
        '
        'ExcluirToolStripMenuItem
        '
        Me.ExcluirToolStripMenuItem.Name = "ExcluirToolStripMenuItem"
        Me.ExcluirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ExcluirToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.ExcluirToolStripMenuItem.Text = "Excluir"
        '
        'ImprimirToolStripMenuItem
        '
        Me.ImprimirToolStripMenuItem.Name = "ImprimirToolStripMenuItem"
        Me.ImprimirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.ImprimirToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.ImprimirToolStripMenuItem.Text = "Imprimir"
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeyDisplayString = "ESC"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'lbGrupo
        '
        Me.lbGrupo.AutoSize = True
        Me.lbGrupo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbGrupo.ForeColor = System.Drawing.Color.Navy
        Me.lbGrupo.Location = New System.Drawing.Point(12, 68)
        Me.lbGrupo.Name = "lbGrupo"
        Me.lbGrupo.Size = New System.Drawing.Size(44, 15)
        Me.lbGrupo.TabIndex = 7
        Me.lbGrupo.Text = "Grupo:"
        '
        'cbGrupo
        '
        Me.cbGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGrupo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGrupo.FormattingEnabled = True
        Me.cbGrupo.Location = New System.Drawing.Point(62, 66)
        Me.cbGrupo.Name = "cbGrupo"
        Me.cbGrupo.Size = New System.Drawing.Size(121, 23)
        Me.cbGrupo.TabIndex = 8
        '
        'grdGrupos
        '
        Me.grdGrupos.AllowUserToAddRows = False
        Me.grdGrupos.AllowUserToDeleteRows = False
        Me.grdGrupos.AllowUserToOrderColumns = True
        Me.grdGrupos.AllowUserToResizeColumns = False
        Me.grdGrupos.AllowUserToResizeRows = False
        Me.grdGrupos.BackgroundColor = System.Drawing.Color.White
        Me.grdGrupos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrupos.Location = New System.Drawing.Point(15, 93)
        Me.grdGrupos.Name = "grdGrupos"
        Me.grdGrupos.ReadOnly = True
        Me.grdGrupos.RowHeadersVisible = False
        Me.grdGrupos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdGrupos.Size = New System.Drawing.Size(812, 177)
        Me.grdGrupos.TabIndex = 9
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(6, 26)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(49, 15)
        Me.lblCodigo.TabIndex = 0
        Me.lblCodigo.Text = "Código:"
        '
        'lblNivel
        '
        Me.lblNivel.AutoSize = True
        Me.lblNivel.Location = New System.Drawing.Point(220, 26)
        Me.lblNivel.Name = "lblNivel"
        Me.lblNivel.Size = New System.Drawing.Size(37, 15)
        Me.lblNivel.TabIndex = 1
        Me.lblNivel.Text = "Nível:"
        '
        'txtCodigo
        '
        Me.txtCodigo.Location = New System.Drawing.Point(61, 23)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(153, 21)
        Me.txtCodigo.TabIndex = 17
        '
        'txtNivel
        '
        Me.txtNivel.Location = New System.Drawing.Point(263, 23)
        Me.txtNivel.Name = "txtNivel"
        Me.txtNivel.Size = New System.Drawing.Size(153, 21)
        Me.txtNivel.TabIndex = 18
        '
        'lblTipoNivel
        '
        Me.lblTipoNivel.AutoSize = True
        Me.lblTipoNivel.Location = New System.Drawing.Point(6, 80)
        Me.lblTipoNivel.Name = "lblTipoNivel"
        Me.lblTipoNivel.Size = New System.Drawing.Size(81, 15)
        Me.lblTipoNivel.TabIndex = 19
        Me.lblTipoNivel.Text = "Tipo do Nível:"
        '
        'cbTipoNivel
        '
        Me.cbTipoNivel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTipoNivel.FormattingEnabled = True
        Me.cbTipoNivel.Location = New System.Drawing.Point(93, 77)
        Me.cbTipoNivel.Name = "cbTipoNivel"
        Me.cbTipoNivel.Size = New System.Drawing.Size(121, 23)
        Me.cbTipoNivel.TabIndex = 12
        '
        'lblBonificacao
        '
        Me.lblBonificacao.AutoSize = True
        Me.lblBonificacao.Location = New System.Drawing.Point(422, 26)
        Me.lblBonificacao.Name = "lblBonificacao"
        Me.lblBonificacao.Size = New System.Drawing.Size(97, 15)
        Me.lblBonificacao.TabIndex = 20
        Me.lblBonificacao.Text = "Bonificação (%):"
        '
        'txtBonificacao
        '
        Me.txtBonificacao.Location = New System.Drawing.Point(525, 23)
        Me.txtBonificacao.Name = "txtBonificacao"
        Me.txtBonificacao.Size = New System.Drawing.Size(120, 21)
        Me.txtBonificacao.TabIndex = 21
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Location = New System.Drawing.Point(6, 109)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(43, 15)
        Me.lblNome.TabIndex = 25
        Me.lblNome.Text = "Nome:"
        '
        'lblFoto
        '
        Me.lblFoto.AutoSize = True
        Me.lblFoto.Location = New System.Drawing.Point(6, 163)
        Me.lblFoto.Name = "lblFoto"
        Me.lblFoto.Size = New System.Drawing.Size(34, 15)
        Me.lblFoto.TabIndex = 26
        Me.lblFoto.Text = "Foto:"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(85, 106)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(358, 21)
        Me.txtNome.TabIndex = 27
        '
        'lblMensagem
        '
        Me.lblMensagem.AutoSize = True
        Me.lblMensagem.Location = New System.Drawing.Point(6, 136)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(73, 15)
        Me.lblMensagem.TabIndex = 29
        Me.lblMensagem.Text = "Mensagem:"
        '
        'txtMensagem
        '
        Me.txtMensagem.Location = New System.Drawing.Point(85, 133)
        Me.txtMensagem.Name = "txtMensagem"
        Me.txtMensagem.Size = New System.Drawing.Size(358, 21)
        Me.txtMensagem.TabIndex = 30
        '
        'btnFoto
        '
        Me.btnFoto.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnFoto.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnFoto.Imagem = Nothing
        Me.btnFoto.Location = New System.Drawing.Point(722, 20)
        Me.btnFoto.Name = "btnFoto"
        Me.btnFoto.RedimensionarImagem = False
        Me.btnFoto.Size = New System.Drawing.Size(84, 31)
        Me.btnFoto.TabIndex = 31
        Me.btnFoto.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnFoto.Texto = "Foto"
        '
        'chkMPBemItens
        '
        Me.chkMPBemItens.AutoSize = True
        Me.chkMPBemItens.Location = New System.Drawing.Point(9, 50)
        Me.chkMPBemItens.Name = "chkMPBemItens"
        Me.chkMPBemItens.Size = New System.Drawing.Size(121, 19)
        Me.chkMPBemItens.TabIndex = 32
        Me.chkMPBemItens.Text = "MP do Bem Itens"
        Me.chkMPBemItens.UseVisualStyleBackColor = True
        '
        'chkMPBemMestre
        '
        Me.chkMPBemMestre.AutoSize = True
        Me.chkMPBemMestre.Location = New System.Drawing.Point(136, 50)
        Me.chkMPBemMestre.Name = "chkMPBemMestre"
        Me.chkMPBemMestre.Size = New System.Drawing.Size(133, 19)
        Me.chkMPBemMestre.TabIndex = 33
        Me.chkMPBemMestre.Text = "MP do Bem Mestre"
        Me.chkMPBemMestre.UseVisualStyleBackColor = True
        '
        'chkMPBemUnico
        '
        Me.chkMPBemUnico.AutoSize = True
        Me.chkMPBemUnico.Location = New System.Drawing.Point(275, 50)
        Me.chkMPBemUnico.Name = "chkMPBemUnico"
        Me.chkMPBemUnico.Size = New System.Drawing.Size(125, 19)
        Me.chkMPBemUnico.TabIndex = 34
        Me.chkMPBemUnico.Text = "MP do Bem Único"
        Me.chkMPBemUnico.UseVisualStyleBackColor = True
        '
        'cbContaCliente
        '
        Me.cbContaCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbContaCliente.FormattingEnabled = True
        Me.cbContaCliente.Location = New System.Drawing.Point(311, 77)
        Me.cbContaCliente.Name = "cbContaCliente"
        Me.cbContaCliente.Size = New System.Drawing.Size(121, 23)
        Me.cbContaCliente.TabIndex = 35
        '
        'lblContaCliente
        '
        Me.lblContaCliente.AutoSize = True
        Me.lblContaCliente.Location = New System.Drawing.Point(220, 80)
        Me.lblContaCliente.Name = "lblContaCliente"
        Me.lblContaCliente.Size = New System.Drawing.Size(85, 15)
        Me.lblContaCliente.TabIndex = 36
        Me.lblContaCliente.Text = "Conta Cliente:"
        '
        'btnIncluir
        '
        Me.btnIncluir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnIncluir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnIncluir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnIncluir.CorFonte = System.Drawing.Color.Navy
        Me.btnIncluir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnIncluir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnIncluir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnIncluir.CorFrente1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnIncluir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnIncluir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnIncluir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnIncluir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnIncluir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnIncluir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnIncluir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnIncluir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnIncluir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnIncluir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnIncluir.CorSombraHover = System.Drawing.Color.White
        Me.btnIncluir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.Imagem = CType(resources.GetObject("btnIncluir.Imagem"), System.Drawing.Image)
        Me.btnIncluir.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnIncluir.Location = New System.Drawing.Point(486, 234)
        Me.btnIncluir.Name = "btnIncluir"
        Me.btnIncluir.RedimensionarImagem = False
        Me.btnIncluir.Size = New System.Drawing.Size(80, 31)
        Me.btnIncluir.TabIndex = 37
        Me.btnIncluir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnIncluir.Texto = "&Incluir"
        '
        'btnExcluir
        '
        Me.btnExcluir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnExcluir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnExcluir.Imagem = CType(resources.GetObject("btnExcluir.Imagem"), System.Drawing.Image)
        Me.btnExcluir.Location = New System.Drawing.Point(656, 234)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.RedimensionarImagem = False
        Me.btnExcluir.Size = New System.Drawing.Size(82, 32)
        Me.btnExcluir.TabIndex = 38
        Me.btnExcluir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnExcluir.Texto = "&Excluir"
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
        Me.btnSair.Imagem = CType(resources.GetObject("btnSair.Imagem"), System.Drawing.Image)
        Me.btnSair.Location = New System.Drawing.Point(744, 234)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = False
        Me.btnSair.Size = New System.Drawing.Size(62, 31)
        Me.btnSair.TabIndex = 39
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "Sair"
        '
        'btnAlterar
        '
        Me.btnAlterar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAlterar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnAlterar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAlterar.CorFonte = System.Drawing.Color.Navy
        Me.btnAlterar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAlterar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAlterar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAlterar.CorFrente1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAlterar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAlterar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAlterar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAlterar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAlterar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAlterar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAlterar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAlterar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAlterar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAlterar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAlterar.CorSombraHover = System.Drawing.Color.White
        Me.btnAlterar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.Imagem = CType(resources.GetObject("btnAlterar.Imagem"), System.Drawing.Image)
        Me.btnAlterar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAlterar.Location = New System.Drawing.Point(572, 234)
        Me.btnAlterar.Name = "btnAlterar"
        Me.btnAlterar.RedimensionarImagem = False
        Me.btnAlterar.Size = New System.Drawing.Size(78, 31)
        Me.btnAlterar.TabIndex = 40
        Me.btnAlterar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnAlterar.Texto = "&Alterar"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(486, 60)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(320, 168)
        Me.PictureBox1.TabIndex = 41
        Me.PictureBox1.TabStop = False
        '
        'gbEtapas
        '
        Me.gbEtapas.Controls.Add(Me.chkEnviado)
        Me.gbEtapas.Controls.Add(Me.chkEtapas)
        Me.gbEtapas.Controls.Add(Me.chkAprovacao)
        Me.gbEtapas.Controls.Add(Me.chkEntregue)
        Me.gbEtapas.Controls.Add(Me.chkPronto)
        Me.gbEtapas.Controls.Add(Me.chkPreparacao)
        Me.gbEtapas.Controls.Add(Me.chkDigitado)
        Me.gbEtapas.Location = New System.Drawing.Point(9, 187)
        Me.gbEtapas.Name = "gbEtapas"
        Me.gbEtapas.Size = New System.Drawing.Size(434, 79)
        Me.gbEtapas.TabIndex = 42
        Me.gbEtapas.TabStop = False
        '
        'chkEnviado
        '
        Me.chkEnviado.AutoSize = True
        Me.chkEnviado.Location = New System.Drawing.Point(119, 25)
        Me.chkEnviado.Name = "chkEnviado"
        Me.chkEnviado.Size = New System.Drawing.Size(77, 19)
        Me.chkEnviado.TabIndex = 18
        Me.chkEnviado.Text = "ENVIADO"
        Me.chkEnviado.UseVisualStyleBackColor = True
        '
        'chkEtapas
        '
        Me.chkEtapas.AutoSize = True
        Me.chkEtapas.Location = New System.Drawing.Point(6, 0)
        Me.chkEtapas.Name = "chkEtapas"
        Me.chkEtapas.Size = New System.Drawing.Size(65, 19)
        Me.chkEtapas.TabIndex = 17
        Me.chkEtapas.Text = "Etapas"
        Me.chkEtapas.UseVisualStyleBackColor = True
        '
        'chkAprovacao
        '
        Me.chkAprovacao.AutoSize = True
        Me.chkAprovacao.Location = New System.Drawing.Point(221, 54)
        Me.chkAprovacao.Name = "chkAprovacao"
        Me.chkAprovacao.Size = New System.Drawing.Size(99, 19)
        Me.chkAprovacao.TabIndex = 16
        Me.chkAprovacao.Text = "APROVAÇÃO"
        Me.chkAprovacao.UseVisualStyleBackColor = True
        '
        'chkEntregue
        '
        Me.chkEntregue.AutoSize = True
        Me.chkEntregue.Location = New System.Drawing.Point(119, 54)
        Me.chkEntregue.Name = "chkEntregue"
        Me.chkEntregue.Size = New System.Drawing.Size(86, 19)
        Me.chkEntregue.TabIndex = 15
        Me.chkEntregue.Text = "ENTREGUE"
        Me.chkEntregue.UseVisualStyleBackColor = True
        '
        'chkPronto
        '
        Me.chkPronto.AutoSize = True
        Me.chkPronto.Location = New System.Drawing.Point(6, 54)
        Me.chkPronto.Name = "chkPronto"
        Me.chkPronto.Size = New System.Drawing.Size(75, 19)
        Me.chkPronto.TabIndex = 14
        Me.chkPronto.Text = "PRONTO"
        Me.chkPronto.UseVisualStyleBackColor = True
        '
        'chkPreparacao
        '
        Me.chkPreparacao.AutoSize = True
        Me.chkPreparacao.Location = New System.Drawing.Point(221, 25)
        Me.chkPreparacao.Name = "chkPreparacao"
        Me.chkPreparacao.Size = New System.Drawing.Size(105, 19)
        Me.chkPreparacao.TabIndex = 13
        Me.chkPreparacao.Text = "PREPARAÇÃO"
        Me.chkPreparacao.UseVisualStyleBackColor = True
        '
        'chkDigitado
        '
        Me.chkDigitado.AutoSize = True
        Me.chkDigitado.Location = New System.Drawing.Point(6, 25)
        Me.chkDigitado.Name = "chkDigitado"
        Me.chkDigitado.Size = New System.Drawing.Size(79, 19)
        Me.chkDigitado.TabIndex = 12
        Me.chkDigitado.Text = "DIGITADO"
        Me.chkDigitado.UseVisualStyleBackColor = True
        '
        'gbGrupos
        '
        Me.gbGrupos.Controls.Add(Me.gbEtapas)
        Me.gbGrupos.Controls.Add(Me.PictureBox1)
        Me.gbGrupos.Controls.Add(Me.btnAlterar)
        Me.gbGrupos.Controls.Add(Me.btnSair)
        Me.gbGrupos.Controls.Add(Me.btnExcluir)
        Me.gbGrupos.Controls.Add(Me.btnIncluir)
        Me.gbGrupos.Controls.Add(Me.lblContaCliente)
        Me.gbGrupos.Controls.Add(Me.cbContaCliente)
        Me.gbGrupos.Controls.Add(Me.chkMPBemUnico)
        Me.gbGrupos.Controls.Add(Me.chkMPBemMestre)
        Me.gbGrupos.Controls.Add(Me.chkMPBemItens)
        Me.gbGrupos.Controls.Add(Me.btnFoto)
        Me.gbGrupos.Controls.Add(Me.txtMensagem)
        Me.gbGrupos.Controls.Add(Me.lblMensagem)
        Me.gbGrupos.Controls.Add(Me.txtFoto)
        Me.gbGrupos.Controls.Add(Me.txtNome)
        Me.gbGrupos.Controls.Add(Me.lblFoto)
        Me.gbGrupos.Controls.Add(Me.lblNome)
        Me.gbGrupos.Controls.Add(Me.txtBonificacao)
        Me.gbGrupos.Controls.Add(Me.lblBonificacao)
        Me.gbGrupos.Controls.Add(Me.cbTipoNivel)
        Me.gbGrupos.Controls.Add(Me.lblTipoNivel)
        Me.gbGrupos.Controls.Add(Me.txtNivel)
        Me.gbGrupos.Controls.Add(Me.txtCodigo)
        Me.gbGrupos.Controls.Add(Me.lblNivel)
        Me.gbGrupos.Controls.Add(Me.lblCodigo)
        Me.gbGrupos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbGrupos.ForeColor = System.Drawing.Color.Navy
        Me.gbGrupos.Location = New System.Drawing.Point(15, 276)
        Me.gbGrupos.Name = "gbGrupos"
        Me.gbGrupos.Size = New System.Drawing.Size(812, 271)
        Me.gbGrupos.TabIndex = 10
        Me.gbGrupos.TabStop = False
        Me.gbGrupos.Text = "Grupos"
        '
        'txtFoto
        '
        Me.txtFoto.Location = New System.Drawing.Point(85, 160)
        Me.txtFoto.Name = "txtFoto"
        Me.txtFoto.Size = New System.Drawing.Size(358, 21)
        Me.txtFoto.TabIndex = 28
        '
        'frmManutencaoGrupo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(839, 568)
        Me.Controls.Add(Me.gbGrupos)
        Me.Controls.Add(Me.grdGrupos)
        Me.Controls.Add(Me.cbGrupo)
        Me.Controls.Add(Me.lbGrupo)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmManutencaoGrupo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmManutencaoGrupo"
        Me.mnuPrincipal.ResumeLayout(False)
        CType(Me.grdGrupos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEtapas.ResumeLayout(False)
        Me.gbEtapas.PerformLayout()
        Me.gbGrupos.ResumeLayout(False)
        Me.gbGrupos.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents lbGrupo As System.Windows.Forms.Label
    Friend WithEvents cbGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents grdGrupos As System.Windows.Forms.DataGridView
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NíveisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BloqueiaEstoqueNegativoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AtualizaçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimpaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImprimirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblCodigo As System.Windows.Forms.Label
    Friend WithEvents lblNivel As System.Windows.Forms.Label
    Friend WithEvents txtCodigo As System.Windows.Forms.TextBox
    Friend WithEvents txtNivel As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoNivel As System.Windows.Forms.Label
    Friend WithEvents cbTipoNivel As System.Windows.Forms.ComboBox
    Friend WithEvents lblBonificacao As System.Windows.Forms.Label
    Friend WithEvents txtBonificacao As System.Windows.Forms.TextBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents lblFoto As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents lblMensagem As System.Windows.Forms.Label
    Friend WithEvents txtMensagem As System.Windows.Forms.TextBox
    Friend WithEvents btnFoto As sa_glo_Componentes.Botao
    Friend WithEvents chkMPBemItens As System.Windows.Forms.CheckBox
    Friend WithEvents chkMPBemMestre As System.Windows.Forms.CheckBox
    Friend WithEvents chkMPBemUnico As System.Windows.Forms.CheckBox
    Friend WithEvents cbContaCliente As System.Windows.Forms.ComboBox
    Friend WithEvents lblContaCliente As System.Windows.Forms.Label
    Friend WithEvents btnIncluir As sa_glo_Componentes.Botao
    Friend WithEvents btnExcluir As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnAlterar As sa_glo_Componentes.Botao
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents gbEtapas As System.Windows.Forms.GroupBox
    Friend WithEvents chkAprovacao As System.Windows.Forms.CheckBox
    Friend WithEvents chkEntregue As System.Windows.Forms.CheckBox
    Friend WithEvents chkPronto As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreparacao As System.Windows.Forms.CheckBox
    Friend WithEvents chkDigitado As System.Windows.Forms.CheckBox
    Friend WithEvents gbGrupos As System.Windows.Forms.GroupBox
    Friend WithEvents chkEtapas As System.Windows.Forms.CheckBox
    Friend WithEvents txtFoto As System.Windows.Forms.TextBox
    Friend WithEvents chkEnviado As System.Windows.Forms.CheckBox
End Class
