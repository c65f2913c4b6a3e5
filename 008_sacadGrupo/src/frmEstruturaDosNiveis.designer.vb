<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstruturaDosNiveis
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEstruturaDosNiveis))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AtualizaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimpaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlterarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdNiveis = New System.Windows.Forms.DataGridView()
        Me.cbGrupo = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbGrupos = New System.Windows.Forms.GroupBox()
        Me.btnAlterar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnExcluir = New sa_glo_Componentes.Botao()
        Me.btnIncluir = New sa_glo_Componentes.Botao()
        Me.txtDescricao = New System.Windows.Forms.TextBox()
        Me.lblDescricao = New System.Windows.Forms.Label()
        Me.txtTamanho = New System.Windows.Forms.TextBox()
        Me.txtCodigo = New System.Windows.Forms.TextBox()
        Me.lblTamanho = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.mnuPrincipal.SuspendLayout()
        CType(Me.grdNiveis, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Size = New System.Drawing.Size(500, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Estrutura de Níveis"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AtualizaçãoToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.mnuPrincipal.Name = "ContextMenuStrip1"
        Me.mnuPrincipal.Size = New System.Drawing.Size(136, 48)
        '
        'AtualizaçãoToolStripMenuItem
        '
        Me.AtualizaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimpaToolStripMenuItem, Me.IncluirToolStripMenuItem, Me.AlterarToolStripMenuItem, Me.ExcluirToolStripMenuItem})
        Me.AtualizaçãoToolStripMenuItem.Name = "AtualizaçãoToolStripMenuItem"
        Me.AtualizaçãoToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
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
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeyDisplayString = "ESC"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'grdNiveis
        '
        Me.grdNiveis.AllowUserToAddRows = False
        Me.grdNiveis.AllowUserToDeleteRows = False
        Me.grdNiveis.AllowUserToOrderColumns = True
        Me.grdNiveis.AllowUserToResizeColumns = False
        Me.grdNiveis.AllowUserToResizeRows = False
        Me.grdNiveis.BackgroundColor = System.Drawing.Color.White
        Me.grdNiveis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNiveis.Location = New System.Drawing.Point(15, 95)
        Me.grdNiveis.Name = "grdNiveis"
        Me.grdNiveis.ReadOnly = True
        Me.grdNiveis.RowHeadersVisible = False
        Me.grdNiveis.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdNiveis.Size = New System.Drawing.Size(480, 177)
        Me.grdNiveis.TabIndex = 12
        '
        'cbGrupo
        '
        Me.cbGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGrupo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGrupo.FormattingEnabled = True
        Me.cbGrupo.Location = New System.Drawing.Point(62, 68)
        Me.cbGrupo.Name = "cbGrupo"
        Me.cbGrupo.Size = New System.Drawing.Size(121, 23)
        Me.cbGrupo.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(12, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Grupo:"
        '
        'gbGrupos
        '
        Me.gbGrupos.Controls.Add(Me.btnAlterar)
        Me.gbGrupos.Controls.Add(Me.btnSair)
        Me.gbGrupos.Controls.Add(Me.btnExcluir)
        Me.gbGrupos.Controls.Add(Me.btnIncluir)
        Me.gbGrupos.Controls.Add(Me.txtDescricao)
        Me.gbGrupos.Controls.Add(Me.lblDescricao)
        Me.gbGrupos.Controls.Add(Me.txtTamanho)
        Me.gbGrupos.Controls.Add(Me.txtCodigo)
        Me.gbGrupos.Controls.Add(Me.lblTamanho)
        Me.gbGrupos.Controls.Add(Me.lblCodigo)
        Me.gbGrupos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbGrupos.ForeColor = System.Drawing.Color.Navy
        Me.gbGrupos.Location = New System.Drawing.Point(15, 278)
        Me.gbGrupos.Name = "gbGrupos"
        Me.gbGrupos.Size = New System.Drawing.Size(480, 121)
        Me.gbGrupos.TabIndex = 13
        Me.gbGrupos.TabStop = False
        Me.gbGrupos.Text = "Níveis"
        '
        'btnAlterar
        '
        Me.btnAlterar.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnAlterar.AlinharTexto = CType(3, sa_glo_Componentes.Botao.eAlinhar)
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
        Me.btnAlterar.Location = New System.Drawing.Point(231, 77)
        Me.btnAlterar.Name = "btnAlterar"
        Me.btnAlterar.RedimensionarImagem = False
        Me.btnAlterar.Size = New System.Drawing.Size(81, 34)
        Me.btnAlterar.TabIndex = 43
        Me.btnAlterar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnAlterar.Texto = "&Alterar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnSair.AlinharTexto = CType(3, sa_glo_Componentes.Botao.eAlinhar)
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
        Me.btnSair.Imagem = Nothing
        Me.btnSair.Location = New System.Drawing.Point(405, 77)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = False
        Me.btnSair.Size = New System.Drawing.Size(56, 34)
        Me.btnSair.TabIndex = 42
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "Sair"
        '
        'btnExcluir
        '
        Me.btnExcluir.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnExcluir.AlinharTexto = CType(3, sa_glo_Componentes.Botao.eAlinhar)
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
        Me.btnExcluir.Location = New System.Drawing.Point(318, 77)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.RedimensionarImagem = False
        Me.btnExcluir.Size = New System.Drawing.Size(81, 34)
        Me.btnExcluir.TabIndex = 41
        Me.btnExcluir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnExcluir.Texto = "&Excluir"
        '
        'btnIncluir
        '
        Me.btnIncluir.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnIncluir.AlinharTexto = CType(3, sa_glo_Componentes.Botao.eAlinhar)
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
        Me.btnIncluir.Location = New System.Drawing.Point(145, 77)
        Me.btnIncluir.Name = "btnIncluir"
        Me.btnIncluir.RedimensionarImagem = False
        Me.btnIncluir.Size = New System.Drawing.Size(80, 34)
        Me.btnIncluir.TabIndex = 40
        Me.btnIncluir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnIncluir.Texto = "&Incluir"
        '
        'txtDescricao
        '
        Me.txtDescricao.Location = New System.Drawing.Point(81, 50)
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(380, 21)
        Me.txtDescricao.TabIndex = 28
        '
        'lblDescricao
        '
        Me.lblDescricao.AutoSize = True
        Me.lblDescricao.Location = New System.Drawing.Point(7, 53)
        Me.lblDescricao.Name = "lblDescricao"
        Me.lblDescricao.Size = New System.Drawing.Size(68, 15)
        Me.lblDescricao.TabIndex = 26
        Me.lblDescricao.Text = "Descrição:"
        '
        'txtTamanho
        '
        Me.txtTamanho.Location = New System.Drawing.Point(308, 23)
        Me.txtTamanho.Name = "txtTamanho"
        Me.txtTamanho.Size = New System.Drawing.Size(153, 21)
        Me.txtTamanho.TabIndex = 18
        '
        'txtCodigo
        '
        Me.txtCodigo.Location = New System.Drawing.Point(81, 23)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(153, 21)
        Me.txtCodigo.TabIndex = 17
        '
        'lblTamanho
        '
        Me.lblTamanho.AutoSize = True
        Me.lblTamanho.Location = New System.Drawing.Point(240, 26)
        Me.lblTamanho.Name = "lblTamanho"
        Me.lblTamanho.Size = New System.Drawing.Size(62, 15)
        Me.lblTamanho.TabIndex = 1
        Me.lblTamanho.Text = "Tamanho:"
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
        'frmEstruturaDosNiveis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(506, 425)
        Me.Controls.Add(Me.gbGrupos)
        Me.Controls.Add(Me.grdNiveis)
        Me.Controls.Add(Me.cbGrupo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmEstruturaDosNiveis"
        Me.Text = "frmEstruturaDosNiveis"
        Me.mnuPrincipal.ResumeLayout(False)
        CType(Me.grdNiveis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrupos.ResumeLayout(False)
        Me.gbGrupos.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As Global.sa_glo_Componentes.Titulo
    Friend WithEvents grdNiveis As System.Windows.Forms.DataGridView
    Friend WithEvents cbGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbGrupos As System.Windows.Forms.GroupBox
    Friend WithEvents txtDescricao As System.Windows.Forms.TextBox
    Friend WithEvents lblDescricao As System.Windows.Forms.Label
    Friend WithEvents txtTamanho As System.Windows.Forms.TextBox
    Friend WithEvents txtCodigo As System.Windows.Forms.TextBox
    Friend WithEvents lblTamanho As System.Windows.Forms.Label
    Friend WithEvents lblCodigo As System.Windows.Forms.Label
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AtualizaçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimpaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnExcluir As sa_glo_Componentes.Botao
    Friend WithEvents btnIncluir As sa_glo_Componentes.Botao
    Friend WithEvents btnAlterar As sa_glo_Componentes.Botao
End Class
