<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuElroro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuElroro))
        Me.Titulo1 = New Titulo.Titulo()
        Me.grpMenu = New System.Windows.Forms.GroupBox()
        Me.txtBuscaMenu = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.trvMenu = New System.Windows.Forms.TreeView()
        Me.grpClassesUsuarios = New System.Windows.Forms.GroupBox()
        Me.btnLimpar = New Botao.Botao()
        Me.chkMarcarTodosUsuarios = New System.Windows.Forms.CheckBox()
        Me.chkMarcarTodasClasses = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstUsuarios = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstClasses = New System.Windows.Forms.CheckedListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblCaminho = New System.Windows.Forms.Label()
        Me.mnuMenus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarcarSubmenusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarSubmenusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarcarTodosOsSubmenusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosOsSubmenusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSalvar = New Botao.Botao()
        Me.btnSair = New Botao.Botao()
        Me.grpMenu.SuspendLayout()
        Me.grpClassesUsuarios.SuspendLayout()
        Me.mnuMenus.SuspendLayout()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(875, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Bloqueio de menus"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grpMenu
        '
        Me.grpMenu.Controls.Add(Me.txtBuscaMenu)
        Me.grpMenu.Controls.Add(Me.Label2)
        Me.grpMenu.Controls.Add(Me.trvMenu)
        Me.grpMenu.ForeColor = System.Drawing.Color.Navy
        Me.grpMenu.Location = New System.Drawing.Point(12, 62)
        Me.grpMenu.Name = "grpMenu"
        Me.grpMenu.Size = New System.Drawing.Size(373, 473)
        Me.grpMenu.TabIndex = 1
        Me.grpMenu.TabStop = False
        Me.grpMenu.Text = "Menu"
        '
        'txtBuscaMenu
        '
        Me.txtBuscaMenu.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtBuscaMenu.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtBuscaMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBuscaMenu.ForeColor = System.Drawing.Color.Navy
        Me.txtBuscaMenu.Location = New System.Drawing.Point(76, 17)
        Me.txtBuscaMenu.Name = "txtBuscaMenu"
        Me.txtBuscaMenu.Size = New System.Drawing.Size(290, 20)
        Me.txtBuscaMenu.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 19)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Busca:"
        '
        'trvMenu
        '
        Me.trvMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvMenu.CheckBoxes = True
        Me.trvMenu.HideSelection = False
        Me.trvMenu.Location = New System.Drawing.Point(6, 44)
        Me.trvMenu.Name = "trvMenu"
        Me.trvMenu.Size = New System.Drawing.Size(360, 421)
        Me.trvMenu.TabIndex = 3
        '
        'grpClassesUsuarios
        '
        Me.grpClassesUsuarios.Controls.Add(Me.btnLimpar)
        Me.grpClassesUsuarios.Controls.Add(Me.chkMarcarTodosUsuarios)
        Me.grpClassesUsuarios.Controls.Add(Me.chkMarcarTodasClasses)
        Me.grpClassesUsuarios.Controls.Add(Me.Label3)
        Me.grpClassesUsuarios.Controls.Add(Me.lstUsuarios)
        Me.grpClassesUsuarios.Controls.Add(Me.Label1)
        Me.grpClassesUsuarios.Controls.Add(Me.lstClasses)
        Me.grpClassesUsuarios.Controls.Add(Me.Label10)
        Me.grpClassesUsuarios.Controls.Add(Me.lblCaminho)
        Me.grpClassesUsuarios.ForeColor = System.Drawing.Color.Navy
        Me.grpClassesUsuarios.Location = New System.Drawing.Point(391, 62)
        Me.grpClassesUsuarios.Name = "grpClassesUsuarios"
        Me.grpClassesUsuarios.Size = New System.Drawing.Size(479, 439)
        Me.grpClassesUsuarios.TabIndex = 4
        Me.grpClassesUsuarios.TabStop = False
        Me.grpClassesUsuarios.Text = "Classes/Usuários"
        '
        'btnLimpar
        '
        Me.btnLimpar.AlinharImagem = Botao.Botao.eAlinhar.Esquerda
        Me.btnLimpar.AlinharTexto = Botao.Botao.eAlinhar.Direita
        Me.btnLimpar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnLimpar.CorFonte = System.Drawing.Color.Navy
        Me.btnLimpar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnLimpar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnLimpar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnLimpar.CorFrente1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnLimpar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnLimpar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnLimpar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnLimpar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnLimpar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnLimpar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnLimpar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnLimpar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnLimpar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnLimpar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnLimpar.CorSombraHover = System.Drawing.Color.White
        Me.btnLimpar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.Imagem = My.Resources.Resources.Borracha
        Me.btnLimpar.Location = New System.Drawing.Point(280, 401)
        Me.btnLimpar.Name = "btnLimpar"
        Me.btnLimpar.RedimensionarImagem = True
        Me.btnLimpar.Size = New System.Drawing.Size(150, 28)
        Me.btnLimpar.TabIndex = 10
        Me.btnLimpar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnLimpar.Texto = "     &Limpar Boqueios"
        '
        'chkMarcarTodosUsuarios
        '
        Me.chkMarcarTodosUsuarios.AutoSize = True
        Me.chkMarcarTodosUsuarios.Location = New System.Drawing.Point(243, 60)
        Me.chkMarcarTodosUsuarios.Name = "chkMarcarTodosUsuarios"
        Me.chkMarcarTodosUsuarios.Size = New System.Drawing.Size(60, 18)
        Me.chkMarcarTodosUsuarios.TabIndex = 7
        Me.chkMarcarTodosUsuarios.Text = "Todos"
        Me.chkMarcarTodosUsuarios.UseVisualStyleBackColor = True
        '
        'chkMarcarTodasClasses
        '
        Me.chkMarcarTodasClasses.AutoSize = True
        Me.chkMarcarTodasClasses.Location = New System.Drawing.Point(11, 60)
        Me.chkMarcarTodasClasses.Name = "chkMarcarTodasClasses"
        Me.chkMarcarTodasClasses.Size = New System.Drawing.Size(60, 18)
        Me.chkMarcarTodasClasses.TabIndex = 5
        Me.chkMarcarTodasClasses.Text = "Todos"
        Me.chkMarcarTodasClasses.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(238, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 14)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Usuários:"
        '
        'lstUsuarios
        '
        Me.lstUsuarios.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstUsuarios.ForeColor = System.Drawing.Color.Navy
        Me.lstUsuarios.FormattingEnabled = True
        Me.lstUsuarios.Location = New System.Drawing.Point(241, 78)
        Me.lstUsuarios.Name = "lstUsuarios"
        Me.lstUsuarios.Size = New System.Drawing.Size(226, 317)
        Me.lstUsuarios.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 14)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Classes:"
        '
        'lstClasses
        '
        Me.lstClasses.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstClasses.ForeColor = System.Drawing.Color.Navy
        Me.lstClasses.FormattingEnabled = True
        Me.lstClasses.Location = New System.Drawing.Point(9, 78)
        Me.lstClasses.Name = "lstClasses"
        Me.lstClasses.Size = New System.Drawing.Size(226, 347)
        Me.lstClasses.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(129, 14)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Caminho Selecionado:"
        '
        'lblCaminho
        '
        Me.lblCaminho.AutoSize = True
        Me.lblCaminho.Location = New System.Drawing.Point(145, 21)
        Me.lblCaminho.Name = "lblCaminho"
        Me.lblCaminho.Size = New System.Drawing.Size(56, 14)
        Me.lblCaminho.TabIndex = 48
        Me.lblCaminho.Text = "Caminho"
        '
        'mnuMenus
        '
        Me.mnuMenus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcarSubmenusToolStripMenuItem, Me.DesmarcarSubmenusToolStripMenuItem, Me.ToolStripSeparator1, Me.MarcarTodosOsSubmenusToolStripMenuItem, Me.DesmarcarTodosOsSubmenusToolStripMenuItem})
        Me.mnuMenus.Name = "mnuMenus"
        Me.mnuMenus.Size = New System.Drawing.Size(237, 98)
        '
        'MarcarSubmenusToolStripMenuItem
        '
        Me.MarcarSubmenusToolStripMenuItem.Name = "MarcarSubmenusToolStripMenuItem"
        Me.MarcarSubmenusToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.MarcarSubmenusToolStripMenuItem.Text = "Marcar submenus"
        '
        'DesmarcarSubmenusToolStripMenuItem
        '
        Me.DesmarcarSubmenusToolStripMenuItem.Name = "DesmarcarSubmenusToolStripMenuItem"
        Me.DesmarcarSubmenusToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.DesmarcarSubmenusToolStripMenuItem.Text = "Desmarcar submenus"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(233, 6)
        '
        'MarcarTodosOsSubmenusToolStripMenuItem
        '
        Me.MarcarTodosOsSubmenusToolStripMenuItem.Name = "MarcarTodosOsSubmenusToolStripMenuItem"
        Me.MarcarTodosOsSubmenusToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.MarcarTodosOsSubmenusToolStripMenuItem.Text = "Marcar todos os submenus"
        '
        'DesmarcarTodosOsSubmenusToolStripMenuItem
        '
        Me.DesmarcarTodosOsSubmenusToolStripMenuItem.Name = "DesmarcarTodosOsSubmenusToolStripMenuItem"
        Me.DesmarcarTodosOsSubmenusToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.DesmarcarTodosOsSubmenusToolStripMenuItem.Text = "Desmarcar todos os submenus"
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = Botao.Botao.eAlinhar.Esquerda
        Me.btnSalvar.AlinharTexto = Botao.Botao.eAlinhar.Direita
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
        Me.btnSalvar.Location = New System.Drawing.Point(670, 507)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(97, 28)
        Me.btnSalvar.TabIndex = 11
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvar.Texto = "    S&alvar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = Botao.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = Botao.Botao.eAlinhar.Direita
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
        Me.btnSair.Imagem = My.Resources.Resources.Sair1
        Me.btnSair.Location = New System.Drawing.Point(773, 507)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(97, 28)
        Me.btnSair.TabIndex = 12
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "    &Sair"
        '
        'frmMenuElroro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(881, 558)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.grpClassesUsuarios)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grpMenu)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmMenuElroro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMenuElroro"
        Me.grpMenu.ResumeLayout(False)
        Me.grpMenu.PerformLayout()
        Me.grpClassesUsuarios.ResumeLayout(False)
        Me.grpClassesUsuarios.PerformLayout()
        Me.mnuMenus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As Titulo.Titulo
    Friend WithEvents grpMenu As System.Windows.Forms.GroupBox
    Friend WithEvents txtBuscaMenu As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents trvMenu As System.Windows.Forms.TreeView
    Friend WithEvents grpClassesUsuarios As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblCaminho As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstUsuarios As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstClasses As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnSalvar As Botao.Botao
    Friend WithEvents btnSair As Botao.Botao
    Friend WithEvents chkMarcarTodosUsuarios As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarcarTodasClasses As System.Windows.Forms.CheckBox
    Friend WithEvents mnuMenus As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MarcarSubmenusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarSubmenusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarcarTodosOsSubmenusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarTodosOsSubmenusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnLimpar As Botao.Botao
End Class
