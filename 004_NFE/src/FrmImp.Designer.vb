<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmImp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImp))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.GrdNotas = New System.Windows.Forms.DataGridView()
        Me.NumDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumNf = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Imprimir = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PesquisarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VisualizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataInicial = New System.Windows.Forms.DateTimePicker()
        Me.BtPesquisar = New sa_glo_Componentes.Botao()
        Me.BtImprimir = New sa_glo_Componentes.Botao()
        Me.BtVisualizar = New sa_glo_Componentes.Botao()
        Me.BtSair = New sa_glo_Componentes.Botao()
        Me.MnuMarcaTodos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDocInicial = New System.Windows.Forms.TextBox()
        Me.txtDocFinal = New System.Windows.Forms.TextBox()
        Me.txtNfFinal = New System.Windows.Forms.TextBox()
        Me.txtNfInicial = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkNotasImpressas = New System.Windows.Forms.CheckBox()
        CType(Me.GrdNotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMenu.SuspendLayout()
        Me.MnuMarcaTodos.SuspendLayout()
        Me.SuspendLayout()
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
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
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(794, 53)
        Me.Titulo.TabIndex = 9
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = ""
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'GrdNotas
        '
        Me.GrdNotas.AllowUserToAddRows = False
        Me.GrdNotas.AllowUserToDeleteRows = False
        Me.GrdNotas.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdNotas.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.GrdNotas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdNotas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NumDoc, Me.NumNf, Me.NumLote, Me.Imprimir, Me.Data, Me.Cliente})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdNotas.DefaultCellStyle = DataGridViewCellStyle4
        Me.GrdNotas.EnableHeadersVisualStyles = False
        Me.GrdNotas.GridColor = System.Drawing.Color.Navy
        Me.GrdNotas.Location = New System.Drawing.Point(16, 109)
        Me.GrdNotas.Name = "GrdNotas"
        Me.GrdNotas.Size = New System.Drawing.Size(641, 315)
        Me.GrdNotas.TabIndex = 10
        '
        'NumDoc
        '
        Me.NumDoc.Frozen = True
        Me.NumDoc.HeaderText = "Num. Doc."
        Me.NumDoc.Name = "NumDoc"
        Me.NumDoc.Width = 90
        '
        'NumNf
        '
        Me.NumNf.Frozen = True
        Me.NumNf.HeaderText = "Num. Nf."
        Me.NumNf.Name = "NumNf"
        Me.NumNf.Width = 90
        '
        'NumLote
        '
        Me.NumLote.Frozen = True
        Me.NumLote.HeaderText = "Num. Lote"
        Me.NumLote.Name = "NumLote"
        Me.NumLote.ReadOnly = True
        '
        'Imprimir
        '
        Me.Imprimir.Frozen = True
        Me.Imprimir.HeaderText = "Imp."
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Width = 50
        '
        'Data
        '
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.Width = 120
        '
        'Cliente
        '
        Me.Cliente.HeaderText = "Cliente"
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Width = 250
        '
        'PesquisarToolStripMenuItem
        '
        Me.PesquisarToolStripMenuItem.Name = "PesquisarToolStripMenuItem"
        Me.PesquisarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PesquisarToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.PesquisarToolStripMenuItem.Text = "Pesquisar"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirToolStripMenuItem
        '
        Me.ImprimirToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.ImprimirToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImprimirToolStripMenuItem.Name = "ImprimirToolStripMenuItem"
        Me.ImprimirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.ImprimirToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirToolStripMenuItem.Text = "Imprimir"
        '
        'mnuMenu
        '
        Me.mnuMenu.BackColor = System.Drawing.Color.White
        Me.mnuMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.mnuMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PesquisarToolStripMenuItem, Me.ImprimirToolStripMenuItem, Me.VisualizarToolStripMenuItem, Me.ToolStripSeparator2, Me.SairToolStripMenuItem})
        Me.mnuMenu.Name = "Menu"
        Me.mnuMenu.Size = New System.Drawing.Size(162, 98)
        '
        'VisualizarToolStripMenuItem
        '
        Me.VisualizarToolStripMenuItem.Name = "VisualizarToolStripMenuItem"
        Me.VisualizarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.VisualizarToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.VisualizarToolStripMenuItem.Text = "Visualizar"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(229, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Data Final"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataFinal
        '
        Me.DataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataFinal.Location = New System.Drawing.Point(309, 61)
        Me.DataFinal.Name = "DataFinal"
        Me.DataFinal.Size = New System.Drawing.Size(125, 20)
        Me.DataFinal.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(13, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Data Inicial"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataInicial
        '
        Me.DataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataInicial.Location = New System.Drawing.Point(99, 60)
        Me.DataInicial.Name = "DataInicial"
        Me.DataInicial.Size = New System.Drawing.Size(125, 20)
        Me.DataInicial.TabIndex = 1
        '
        'BtPesquisar
        '
        Me.BtPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.BtPesquisar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtPesquisar.CorFonte = System.Drawing.Color.Navy
        Me.BtPesquisar.CorFonteClick = System.Drawing.Color.Navy
        Me.BtPesquisar.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtPesquisar.CorFonteHover = System.Drawing.Color.Navy
        Me.BtPesquisar.CorFrente1 = System.Drawing.Color.White
        Me.BtPesquisar.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtPesquisar.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtPesquisar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtPesquisar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtPesquisar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtPesquisar.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtPesquisar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtPesquisar.CorFundo = System.Drawing.Color.DarkGray
        Me.BtPesquisar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtPesquisar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtPesquisar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtPesquisar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtPesquisar.CorSombraClick = System.Drawing.Color.Gray
        Me.BtPesquisar.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtPesquisar.CorSombraHover = System.Drawing.Color.White
        Me.BtPesquisar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtPesquisar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtPesquisar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtPesquisar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtPesquisar.Imagem = CType(resources.GetObject("BtPesquisar.Imagem"), System.Drawing.Image)
        Me.BtPesquisar.Location = New System.Drawing.Point(663, 109)
        Me.BtPesquisar.Name = "BtPesquisar"
        Me.BtPesquisar.RedimensionarImagem = True
        Me.BtPesquisar.Size = New System.Drawing.Size(125, 35)
        Me.BtPesquisar.TabIndex = 8
        Me.BtPesquisar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtPesquisar.Texto = "   &Pesquisar"
        '
        'BtImprimir
        '
        Me.BtImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.BtImprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtImprimir.CorFonte = System.Drawing.Color.Navy
        Me.BtImprimir.CorFonteClick = System.Drawing.Color.Navy
        Me.BtImprimir.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtImprimir.CorFonteHover = System.Drawing.Color.Navy
        Me.BtImprimir.CorFrente1 = System.Drawing.Color.White
        Me.BtImprimir.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtImprimir.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtImprimir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtImprimir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtImprimir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtImprimir.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtImprimir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtImprimir.CorFundo = System.Drawing.Color.DarkGray
        Me.BtImprimir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtImprimir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtImprimir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtImprimir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtImprimir.CorSombraClick = System.Drawing.Color.Gray
        Me.BtImprimir.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtImprimir.CorSombraHover = System.Drawing.Color.White
        Me.BtImprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImprimir.Imagem = CType(resources.GetObject("BtImprimir.Imagem"), System.Drawing.Image)
        Me.BtImprimir.Location = New System.Drawing.Point(663, 150)
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.RedimensionarImagem = True
        Me.BtImprimir.Size = New System.Drawing.Size(125, 35)
        Me.BtImprimir.TabIndex = 9
        Me.BtImprimir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtImprimir.Texto = "   &Imprimir"
        '
        'BtVisualizar
        '
        Me.BtVisualizar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtVisualizar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.BtVisualizar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtVisualizar.CorFonte = System.Drawing.Color.Navy
        Me.BtVisualizar.CorFonteClick = System.Drawing.Color.Navy
        Me.BtVisualizar.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtVisualizar.CorFonteHover = System.Drawing.Color.Navy
        Me.BtVisualizar.CorFrente1 = System.Drawing.Color.White
        Me.BtVisualizar.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtVisualizar.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtVisualizar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtVisualizar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtVisualizar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtVisualizar.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtVisualizar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtVisualizar.CorFundo = System.Drawing.Color.DarkGray
        Me.BtVisualizar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtVisualizar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtVisualizar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtVisualizar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtVisualizar.CorSombraClick = System.Drawing.Color.Gray
        Me.BtVisualizar.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtVisualizar.CorSombraHover = System.Drawing.Color.White
        Me.BtVisualizar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtVisualizar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtVisualizar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtVisualizar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtVisualizar.Imagem = CType(resources.GetObject("BtVisualizar.Imagem"), System.Drawing.Image)
        Me.BtVisualizar.Location = New System.Drawing.Point(663, 191)
        Me.BtVisualizar.Name = "BtVisualizar"
        Me.BtVisualizar.RedimensionarImagem = True
        Me.BtVisualizar.Size = New System.Drawing.Size(125, 35)
        Me.BtVisualizar.TabIndex = 10
        Me.BtVisualizar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtVisualizar.Texto = "   &Visualizar"
        '
        'BtSair
        '
        Me.BtSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.BtSair.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtSair.CorFonte = System.Drawing.Color.Navy
        Me.BtSair.CorFonteClick = System.Drawing.Color.Navy
        Me.BtSair.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtSair.CorFonteHover = System.Drawing.Color.Navy
        Me.BtSair.CorFrente1 = System.Drawing.Color.White
        Me.BtSair.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtSair.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtSair.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtSair.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtSair.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtSair.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtSair.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtSair.CorFundo = System.Drawing.Color.DarkGray
        Me.BtSair.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtSair.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtSair.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtSair.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtSair.CorSombraClick = System.Drawing.Color.Gray
        Me.BtSair.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtSair.CorSombraHover = System.Drawing.Color.White
        Me.BtSair.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtSair.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtSair.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtSair.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtSair.Imagem = CType(resources.GetObject("BtSair.Imagem"), System.Drawing.Image)
        Me.BtSair.Location = New System.Drawing.Point(663, 232)
        Me.BtSair.Name = "BtSair"
        Me.BtSair.RedimensionarImagem = True
        Me.BtSair.Size = New System.Drawing.Size(125, 35)
        Me.BtSair.TabIndex = 11
        Me.BtSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtSair.Texto = " &Sair"
        '
        'MnuMarcaTodos
        '
        Me.MnuMarcaTodos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcarTodosToolStripMenuItem, Me.DesmarcarTodosToolStripMenuItem})
        Me.MnuMarcaTodos.Name = "MnuMarcaTodos"
        Me.MnuMarcaTodos.Size = New System.Drawing.Size(167, 48)
        '
        'MarcarTodosToolStripMenuItem
        '
        Me.MarcarTodosToolStripMenuItem.Name = "MarcarTodosToolStripMenuItem"
        Me.MarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.MarcarTodosToolStripMenuItem.Text = "Marcar Todos"
        '
        'DesmarcarTodosToolStripMenuItem
        '
        Me.DesmarcarTodosToolStripMenuItem.Name = "DesmarcarTodosToolStripMenuItem"
        Me.DesmarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.DesmarcarTodosToolStripMenuItem.Text = "Desmarcar Todos"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(13, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 16)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Doc. Inicial"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(230, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Doc. Final"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDocInicial
        '
        Me.txtDocInicial.Location = New System.Drawing.Point(99, 83)
        Me.txtDocInicial.Name = "txtDocInicial"
        Me.txtDocInicial.Size = New System.Drawing.Size(125, 20)
        Me.txtDocInicial.TabIndex = 5
        '
        'txtDocFinal
        '
        Me.txtDocFinal.Location = New System.Drawing.Point(309, 83)
        Me.txtDocFinal.Name = "txtDocFinal"
        Me.txtDocFinal.Size = New System.Drawing.Size(125, 20)
        Me.txtDocFinal.TabIndex = 6
        '
        'txtNfFinal
        '
        Me.txtNfFinal.Location = New System.Drawing.Point(689, 60)
        Me.txtNfFinal.Name = "txtNfFinal"
        Me.txtNfFinal.Size = New System.Drawing.Size(99, 20)
        Me.txtNfFinal.TabIndex = 4
        '
        'txtNfInicial
        '
        Me.txtNfInicial.Location = New System.Drawing.Point(517, 60)
        Me.txtNfInicial.Name = "txtNfInicial"
        Me.txtNfInicial.Size = New System.Drawing.Size(96, 20)
        Me.txtNfInicial.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(619, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "NF. Final"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(440, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 16)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "NF. Inicial"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkNotasImpressas
        '
        Me.chkNotasImpressas.AutoSize = True
        Me.chkNotasImpressas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNotasImpressas.ForeColor = System.Drawing.Color.Navy
        Me.chkNotasImpressas.Location = New System.Drawing.Point(443, 84)
        Me.chkNotasImpressas.Name = "chkNotasImpressas"
        Me.chkNotasImpressas.Size = New System.Drawing.Size(145, 20)
        Me.chkNotasImpressas.TabIndex = 7
        Me.chkNotasImpressas.Text = "Notas já Impressas"
        Me.chkNotasImpressas.UseVisualStyleBackColor = True
        '
        'FrmImp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 453)
        Me.Controls.Add(Me.chkNotasImpressas)
        Me.Controls.Add(Me.txtNfFinal)
        Me.Controls.Add(Me.txtNfInicial)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtDocFinal)
        Me.Controls.Add(Me.txtDocInicial)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtSair)
        Me.Controls.Add(Me.BtVisualizar)
        Me.Controls.Add(Me.BtImprimir)
        Me.Controls.Add(Me.BtPesquisar)
        Me.Controls.Add(Me.DataFinal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataInicial)
        Me.Controls.Add(Me.Titulo)
        Me.Controls.Add(Me.GrdNotas)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "FrmImp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.GrdNotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMenu.ResumeLayout(False)
        Me.MnuMarcaTodos.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents GrdNotas As DataGridView
    Friend WithEvents PesquisarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ImprimirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuMenu As ContextMenuStrip
    Friend WithEvents Label2 As Label
    Friend WithEvents DataFinal As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents DataInicial As DateTimePicker
    Friend WithEvents VisualizarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NumDoc As DataGridViewTextBoxColumn
    Friend WithEvents NumNf As DataGridViewTextBoxColumn
    Friend WithEvents NumLote As DataGridViewTextBoxColumn
    Friend WithEvents Imprimir As DataGridViewCheckBoxColumn
    Friend WithEvents Data As DataGridViewTextBoxColumn
    Friend WithEvents Cliente As DataGridViewTextBoxColumn
    Friend WithEvents BtPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents BtImprimir As sa_glo_Componentes.Botao
    Friend WithEvents BtVisualizar As sa_glo_Componentes.Botao
    Friend WithEvents BtSair As sa_glo_Componentes.Botao
    Friend WithEvents MnuMarcaTodos As ContextMenuStrip
    Friend WithEvents MarcarTodosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DesmarcarTodosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtDocInicial As TextBox
    Friend WithEvents txtDocFinal As TextBox
    Friend WithEvents txtNfFinal As TextBox
    Friend WithEvents txtNfInicial As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents chkNotasImpressas As CheckBox
End Class
