<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDanfe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDanfe))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.mnuMenuContexto = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtNumNfFinal = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.txtNumNfInicial = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSeqFinal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSeqInicial = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCodigoCliente = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grdDocumentos = New System.Windows.Forms.DataGridView()
        Me.colSel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colNFEmiss = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSeq = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNumNF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNomePart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnGerarPDF = New sa_glo_Componentes.Botao()
        Me.btnAbrirXml = New sa_glo_Componentes.Botao()
        Me.btnSelecionar = New sa_glo_Componentes.Botao()
        Me.pctLogotipo = New System.Windows.Forms.PictureBox()
        Me.btnVisualizar = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnFiltrar = New sa_glo_Componentes.Botao()
        Me.btnExportarXml = New sa_glo_Componentes.Botao()
        Me.grpRodape = New System.Windows.Forms.GroupBox()
        Me.radCanhotoAbaixo = New System.Windows.Forms.RadioButton()
        Me.radCanhotoAcima = New System.Windows.Forms.RadioButton()
        Me.btnCartaCorrecao = New sa_glo_Componentes.Botao()
        Me.grpNFEmiss = New System.Windows.Forms.GroupBox()
        Me.ckb65 = New System.Windows.Forms.CheckBox()
        Me.ckb55 = New System.Windows.Forms.CheckBox()
        Me.chkCancelado = New System.Windows.Forms.CheckBox()
        Me.txtTipoMovimento = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblQtdReg = New System.Windows.Forms.Label()
        Me.mnuMenuContexto.SuspendLayout()
        CType(Me.grdDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctLogotipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRodape.SuspendLayout()
        Me.grpNFEmiss.SuspendLayout()
        Me.SuspendLayout()
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Navy
        Me.Titulo.BordaAutomatica = True
        Me.Titulo.ComMenu = True
        Me.Titulo.ContextMenuStrip = Me.mnuMenuContexto
        Me.Titulo.Empresa = 0
        Me.Titulo.ExibeLogotipo = True
        Me.Titulo.ExibeRodape = True
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Menu = Me.mnuMenuContexto
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(983, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Danfe NF-e"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'mnuMenuContexto
        '
        Me.mnuMenuContexto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcarTodosToolStripMenuItem, Me.DesmarcarTodosToolStripMenuItem})
        Me.mnuMenuContexto.Name = "mnuMenuContexto"
        Me.mnuMenuContexto.Size = New System.Drawing.Size(164, 48)
        '
        'MarcarTodosToolStripMenuItem
        '
        Me.MarcarTodosToolStripMenuItem.Name = "MarcarTodosToolStripMenuItem"
        Me.MarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.MarcarTodosToolStripMenuItem.Text = "Marcar todos"
        '
        'DesmarcarTodosToolStripMenuItem
        '
        Me.DesmarcarTodosToolStripMenuItem.Name = "DesmarcarTodosToolStripMenuItem"
        Me.DesmarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.DesmarcarTodosToolStripMenuItem.Text = "Desmarcar todos"
        '
        'txtNumNfFinal
        '
        Me.txtNumNfFinal.Location = New System.Drawing.Point(279, 92)
        Me.txtNumNfFinal.Name = "txtNumNfFinal"
        Me.txtNumNfFinal.Size = New System.Drawing.Size(95, 21)
        Me.txtNumNfFinal.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(259, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 15)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "a"
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(279, 65)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(95, 21)
        Me.dtpDataFinal.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(259, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 15)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "a"
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(158, 65)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(95, 21)
        Me.dtpDataInicial.TabIndex = 1
        '
        'txtNumNfInicial
        '
        Me.txtNumNfInicial.Location = New System.Drawing.Point(158, 92)
        Me.txtNumNfInicial.Name = "txtNumNfInicial"
        Me.txtNumNfInicial.Size = New System.Drawing.Size(95, 21)
        Me.txtNumNfInicial.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(137, 15)
        Me.Label6.TabIndex = 45
        Me.Label6.Text = "Número da nota fiscal: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 15)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Data da emissão:"
        '
        'txtSeqFinal
        '
        Me.txtSeqFinal.Location = New System.Drawing.Point(279, 119)
        Me.txtSeqFinal.Name = "txtSeqFinal"
        Me.txtSeqFinal.Size = New System.Drawing.Size(95, 21)
        Me.txtSeqFinal.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(259, 122)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 15)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "a"
        '
        'txtSeqInicial
        '
        Me.txtSeqInicial.Location = New System.Drawing.Point(158, 119)
        Me.txtSeqInicial.Name = "txtSeqInicial"
        Me.txtSeqInicial.Size = New System.Drawing.Size(95, 21)
        Me.txtSeqInicial.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 122)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 15)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Número do documento:"
        '
        'txtCodigoCliente
        '
        Me.txtCodigoCliente.Location = New System.Drawing.Point(158, 146)
        Me.txtCodigoCliente.Name = "txtCodigoCliente"
        Me.txtCodigoCliente.Size = New System.Drawing.Size(95, 21)
        Me.txtCodigoCliente.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 15)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Código do cliente:"
        '
        'grdDocumentos
        '
        Me.grdDocumentos.AllowUserToAddRows = False
        Me.grdDocumentos.AllowUserToDeleteRows = False
        Me.grdDocumentos.AllowUserToResizeRows = False
        Me.grdDocumentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdDocumentos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSel, Me.colNFEmiss, Me.colStatus, Me.colSeq, Me.colNumNF, Me.colData, Me.colPart, Me.colNomePart})
        Me.grdDocumentos.Location = New System.Drawing.Point(15, 180)
        Me.grdDocumentos.MultiSelect = False
        Me.grdDocumentos.Name = "grdDocumentos"
        Me.grdDocumentos.RowHeadersVisible = False
        Me.grdDocumentos.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdDocumentos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDocumentos.Size = New System.Drawing.Size(960, 328)
        Me.grdDocumentos.TabIndex = 10
        '
        'colSel
        '
        Me.colSel.Frozen = True
        Me.colSel.HeaderText = "Sel."
        Me.colSel.Name = "colSel"
        Me.colSel.Width = 40
        '
        'colNFEmiss
        '
        Me.colNFEmiss.Frozen = True
        Me.colNFEmiss.HeaderText = "Modelo de Nota"
        Me.colNFEmiss.Name = "colNFEmiss"
        '
        'colStatus
        '
        Me.colStatus.Frozen = True
        Me.colStatus.HeaderText = "Situação"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        '
        'colSeq
        '
        Me.colSeq.Frozen = True
        Me.colSeq.HeaderText = "Documento"
        Me.colSeq.Name = "colSeq"
        Me.colSeq.ReadOnly = True
        Me.colSeq.Width = 80
        '
        'colNumNF
        '
        Me.colNumNF.Frozen = True
        Me.colNumNF.HeaderText = "Num. NFe"
        Me.colNumNF.Name = "colNumNF"
        Me.colNumNF.ReadOnly = True
        Me.colNumNF.Width = 90
        '
        'colData
        '
        Me.colData.Frozen = True
        Me.colData.HeaderText = "Data Emissão"
        Me.colData.Name = "colData"
        Me.colData.ReadOnly = True
        Me.colData.Width = 110
        '
        'colPart
        '
        Me.colPart.Frozen = True
        Me.colPart.HeaderText = "Cód. Cliente"
        Me.colPart.Name = "colPart"
        Me.colPart.ReadOnly = True
        '
        'colNomePart
        '
        Me.colNomePart.Frozen = True
        Me.colNomePart.HeaderText = "Nome Cliente"
        Me.colNomePart.Name = "colNomePart"
        Me.colNomePart.ReadOnly = True
        Me.colNomePart.Width = 536
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(380, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 15)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "Logotipo:"
        '
        'btnGerarPDF
        '
        Me.btnGerarPDF.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGerarPDF.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnGerarPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGerarPDF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGerarPDF.CorFonte = System.Drawing.Color.Navy
        Me.btnGerarPDF.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGerarPDF.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGerarPDF.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGerarPDF.CorFrente1 = System.Drawing.Color.White
        Me.btnGerarPDF.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGerarPDF.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGerarPDF.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGerarPDF.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGerarPDF.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGerarPDF.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGerarPDF.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGerarPDF.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGerarPDF.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGerarPDF.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGerarPDF.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGerarPDF.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGerarPDF.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGerarPDF.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGerarPDF.CorSombraHover = System.Drawing.Color.White
        Me.btnGerarPDF.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarPDF.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarPDF.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarPDF.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarPDF.Imagem = My.Resources.Resources.Salvar1
        Me.btnGerarPDF.Location = New System.Drawing.Point(567, 513)
        Me.btnGerarPDF.Name = "btnGerarPDF"
        Me.btnGerarPDF.RedimensionarImagem = True
        Me.btnGerarPDF.Size = New System.Drawing.Size(132, 28)
        Me.btnGerarPDF.TabIndex = 14
        Me.btnGerarPDF.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnGerarPDF.Texto = "  Salvar P&DF"
        '
        'btnAbrirXml
        '
        Me.btnAbrirXml.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAbrirXml.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnAbrirXml.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAbrirXml.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAbrirXml.CorFonte = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFrente1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAbrirXml.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAbrirXml.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAbrirXml.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAbrirXml.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAbrirXml.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAbrirXml.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAbrirXml.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAbrirXml.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAbrirXml.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAbrirXml.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAbrirXml.CorSombraHover = System.Drawing.Color.White
        Me.btnAbrirXml.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.Imagem = My.Resources.Resources.Abrir
        Me.btnAbrirXml.Location = New System.Drawing.Point(153, 513)
        Me.btnAbrirXml.Name = "btnAbrirXml"
        Me.btnAbrirXml.RedimensionarImagem = True
        Me.btnAbrirXml.Size = New System.Drawing.Size(132, 28)
        Me.btnAbrirXml.TabIndex = 11
        Me.btnAbrirXml.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAbrirXml.Texto = "  &Abrir XML"
        '
        'btnSelecionar
        '
        Me.btnSelecionar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSelecionar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSelecionar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSelecionar.CorFonte = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFrente1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSelecionar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSelecionar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSelecionar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSelecionar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSelecionar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSelecionar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSelecionar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSelecionar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSelecionar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSelecionar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSelecionar.CorSombraHover = System.Drawing.Color.White
        Me.btnSelecionar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.Imagem = My.Resources.Resources.photo_scenery
        Me.btnSelecionar.Location = New System.Drawing.Point(583, 77)
        Me.btnSelecionar.Name = "btnSelecionar"
        Me.btnSelecionar.RedimensionarImagem = True
        Me.btnSelecionar.Size = New System.Drawing.Size(98, 28)
        Me.btnSelecionar.TabIndex = 9
        Me.btnSelecionar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSelecionar.Texto = "     Se&lecionar"
        '
        'pctLogotipo
        '
        Me.pctLogotipo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctLogotipo.Location = New System.Drawing.Point(383, 77)
        Me.pctLogotipo.Name = "pctLogotipo"
        Me.pctLogotipo.Size = New System.Drawing.Size(194, 97)
        Me.pctLogotipo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctLogotipo.TabIndex = 57
        Me.pctLogotipo.TabStop = False
        '
        'btnVisualizar
        '
        Me.btnVisualizar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnVisualizar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnVisualizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnVisualizar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnVisualizar.CorFonte = System.Drawing.Color.Navy
        Me.btnVisualizar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnVisualizar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnVisualizar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnVisualizar.CorFrente1 = System.Drawing.Color.White
        Me.btnVisualizar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnVisualizar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnVisualizar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnVisualizar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnVisualizar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnVisualizar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnVisualizar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnVisualizar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnVisualizar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnVisualizar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnVisualizar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnVisualizar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnVisualizar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnVisualizar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnVisualizar.CorSombraHover = System.Drawing.Color.White
        Me.btnVisualizar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizar.Imagem = My.Resources.Resources.Visualizar
        Me.btnVisualizar.Location = New System.Drawing.Point(429, 513)
        Me.btnVisualizar.Name = "btnVisualizar"
        Me.btnVisualizar.RedimensionarImagem = True
        Me.btnVisualizar.Size = New System.Drawing.Size(132, 28)
        Me.btnVisualizar.TabIndex = 13
        Me.btnVisualizar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnVisualizar.Texto = "  &Visualizar"
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImprimir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImprimir.CorFonte = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImprimir.CorFrente1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImprimir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImprimir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImprimir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImprimir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImprimir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImprimir.CorSombraHover = System.Drawing.Color.White
        Me.btnImprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.Imagem = My.Resources.Resources.Impressora
        Me.btnImprimir.Location = New System.Drawing.Point(705, 513)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(132, 28)
        Me.btnImprimir.TabIndex = 15
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImprimir.Texto = "  &Imprimir"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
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
        Me.btnSair.Location = New System.Drawing.Point(843, 513)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(132, 28)
        Me.btnSair.TabIndex = 16
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "  &Sair"
        '
        'btnFiltrar
        '
        Me.btnFiltrar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFiltrar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnFiltrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFiltrar.CorFonte = System.Drawing.Color.Navy
        Me.btnFiltrar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFiltrar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFiltrar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFiltrar.CorFrente1 = System.Drawing.Color.White
        Me.btnFiltrar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFiltrar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFiltrar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFiltrar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFiltrar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFiltrar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFiltrar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFiltrar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFiltrar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFiltrar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFiltrar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFiltrar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFiltrar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFiltrar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFiltrar.CorSombraHover = System.Drawing.Color.White
        Me.btnFiltrar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltrar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltrar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltrar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFiltrar.Imagem = My.Resources.Resources.Pesquisar
        Me.btnFiltrar.Location = New System.Drawing.Point(279, 147)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.RedimensionarImagem = True
        Me.btnFiltrar.Size = New System.Drawing.Size(94, 28)
        Me.btnFiltrar.TabIndex = 8
        Me.btnFiltrar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFiltrar.Texto = "     &Pesquisar"
        '
        'btnExportarXml
        '
        Me.btnExportarXml.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnExportarXml.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnExportarXml.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExportarXml.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnExportarXml.CorFonte = System.Drawing.Color.Navy
        Me.btnExportarXml.CorFonteClick = System.Drawing.Color.Navy
        Me.btnExportarXml.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnExportarXml.CorFonteHover = System.Drawing.Color.Navy
        Me.btnExportarXml.CorFrente1 = System.Drawing.Color.White
        Me.btnExportarXml.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnExportarXml.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnExportarXml.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnExportarXml.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnExportarXml.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnExportarXml.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnExportarXml.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnExportarXml.CorFundo = System.Drawing.Color.DarkGray
        Me.btnExportarXml.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnExportarXml.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnExportarXml.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnExportarXml.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExportarXml.CorSombraClick = System.Drawing.Color.Gray
        Me.btnExportarXml.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnExportarXml.CorSombraHover = System.Drawing.Color.White
        Me.btnExportarXml.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExportarXml.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExportarXml.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExportarXml.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExportarXml.Imagem = My.Resources.Resources.Salvar
        Me.btnExportarXml.Location = New System.Drawing.Point(290, 513)
        Me.btnExportarXml.Name = "btnExportarXml"
        Me.btnExportarXml.RedimensionarImagem = True
        Me.btnExportarXml.Size = New System.Drawing.Size(132, 28)
        Me.btnExportarXml.TabIndex = 12
        Me.btnExportarXml.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnExportarXml.Texto = "    &Exportar XML"
        '
        'grpRodape
        '
        Me.grpRodape.Controls.Add(Me.radCanhotoAbaixo)
        Me.grpRodape.Controls.Add(Me.radCanhotoAcima)
        Me.grpRodape.ForeColor = System.Drawing.Color.Navy
        Me.grpRodape.Location = New System.Drawing.Point(583, 111)
        Me.grpRodape.Name = "grpRodape"
        Me.grpRodape.Size = New System.Drawing.Size(236, 63)
        Me.grpRodape.TabIndex = 58
        Me.grpRodape.TabStop = False
        Me.grpRodape.Text = "Posição do canhoto"
        '
        'radCanhotoAbaixo
        '
        Me.radCanhotoAbaixo.AutoSize = True
        Me.radCanhotoAbaixo.Location = New System.Drawing.Point(118, 27)
        Me.radCanhotoAbaixo.Name = "radCanhotoAbaixo"
        Me.radCanhotoAbaixo.Size = New System.Drawing.Size(109, 19)
        Me.radCanhotoAbaixo.TabIndex = 1
        Me.radCanhotoAbaixo.Text = "Abaixo da nota"
        Me.radCanhotoAbaixo.UseVisualStyleBackColor = True
        '
        'radCanhotoAcima
        '
        Me.radCanhotoAcima.AutoSize = True
        Me.radCanhotoAcima.Checked = True
        Me.radCanhotoAcima.Location = New System.Drawing.Point(6, 27)
        Me.radCanhotoAcima.Name = "radCanhotoAcima"
        Me.radCanhotoAcima.Size = New System.Drawing.Size(106, 19)
        Me.radCanhotoAcima.TabIndex = 0
        Me.radCanhotoAcima.TabStop = True
        Me.radCanhotoAcima.Text = "Acima da nota"
        Me.radCanhotoAcima.UseVisualStyleBackColor = True
        '
        'btnCartaCorrecao
        '
        Me.btnCartaCorrecao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCartaCorrecao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnCartaCorrecao.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCartaCorrecao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCartaCorrecao.CorFonte = System.Drawing.Color.Navy
        Me.btnCartaCorrecao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCartaCorrecao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCartaCorrecao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCartaCorrecao.CorFrente1 = System.Drawing.Color.White
        Me.btnCartaCorrecao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCartaCorrecao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCartaCorrecao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCartaCorrecao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCartaCorrecao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCartaCorrecao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCartaCorrecao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCartaCorrecao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCartaCorrecao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCartaCorrecao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCartaCorrecao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCartaCorrecao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCartaCorrecao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCartaCorrecao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCartaCorrecao.CorSombraHover = System.Drawing.Color.White
        Me.btnCartaCorrecao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCartaCorrecao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCartaCorrecao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCartaCorrecao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCartaCorrecao.Imagem = My.Resources.Resources.Impressora
        Me.btnCartaCorrecao.Location = New System.Drawing.Point(15, 513)
        Me.btnCartaCorrecao.Name = "btnCartaCorrecao"
        Me.btnCartaCorrecao.RedimensionarImagem = True
        Me.btnCartaCorrecao.Size = New System.Drawing.Size(132, 28)
        Me.btnCartaCorrecao.TabIndex = 59
        Me.btnCartaCorrecao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCartaCorrecao.Texto = "  &Carta Correção"
        '
        'grpNFEmiss
        '
        Me.grpNFEmiss.Controls.Add(Me.ckb65)
        Me.grpNFEmiss.Controls.Add(Me.ckb55)
        Me.grpNFEmiss.ForeColor = System.Drawing.Color.Navy
        Me.grpNFEmiss.Location = New System.Drawing.Point(687, 65)
        Me.grpNFEmiss.Name = "grpNFEmiss"
        Me.grpNFEmiss.Size = New System.Drawing.Size(172, 48)
        Me.grpNFEmiss.TabIndex = 60
        Me.grpNFEmiss.TabStop = False
        Me.grpNFEmiss.Text = "Modelo de Nota"
        '
        'ckb65
        '
        Me.ckb65.AutoSize = True
        Me.ckb65.Location = New System.Drawing.Point(84, 20)
        Me.ckb65.Name = "ckb65"
        Me.ckb65.Size = New System.Drawing.Size(80, 19)
        Me.ckb65.TabIndex = 1
        Me.ckb65.Text = "NFCe (65)"
        Me.ckb65.UseVisualStyleBackColor = True
        '
        'ckb55
        '
        Me.ckb55.AutoSize = True
        Me.ckb55.Location = New System.Drawing.Point(6, 20)
        Me.ckb55.Name = "ckb55"
        Me.ckb55.Size = New System.Drawing.Size(72, 19)
        Me.ckb55.TabIndex = 0
        Me.ckb55.Text = "NFe (55)"
        Me.ckb55.UseVisualStyleBackColor = True
        '
        'chkCancelado
        '
        Me.chkCancelado.AutoSize = True
        Me.chkCancelado.Location = New System.Drawing.Point(825, 119)
        Me.chkCancelado.Name = "chkCancelado"
        Me.chkCancelado.Size = New System.Drawing.Size(128, 19)
        Me.chkCancelado.TabIndex = 0
        Me.chkCancelado.Text = "Exibir Canceladas"
        Me.chkCancelado.UseVisualStyleBackColor = True
        '
        'txtTipoMovimento
        '
        Me.txtTipoMovimento.Location = New System.Drawing.Point(865, 84)
        Me.txtTipoMovimento.Name = "txtTipoMovimento"
        Me.txtTipoMovimento.Size = New System.Drawing.Size(95, 21)
        Me.txtTipoMovimento.TabIndex = 61
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(865, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 15)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "Tipo de Movimento:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(822, 159)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 15)
        Me.Label10.TabIndex = 63
        Me.Label10.Text = "Qtd. registros:"
        '
        'lblQtdReg
        '
        Me.lblQtdReg.AutoSize = True
        Me.lblQtdReg.Location = New System.Drawing.Point(907, 159)
        Me.lblQtdReg.Name = "lblQtdReg"
        Me.lblQtdReg.Size = New System.Drawing.Size(0, 15)
        Me.lblQtdReg.TabIndex = 64
        '
        'frmDanfe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(989, 565)
        Me.Controls.Add(Me.lblQtdReg)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtTipoMovimento)
        Me.Controls.Add(Me.chkCancelado)
        Me.Controls.Add(Me.grpNFEmiss)
        Me.Controls.Add(Me.btnCartaCorrecao)
        Me.Controls.Add(Me.grpRodape)
        Me.Controls.Add(Me.btnExportarXml)
        Me.Controls.Add(Me.btnGerarPDF)
        Me.Controls.Add(Me.btnAbrirXml)
        Me.Controls.Add(Me.btnSelecionar)
        Me.Controls.Add(Me.pctLogotipo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnVisualizar)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grdDocumentos)
        Me.Controls.Add(Me.btnFiltrar)
        Me.Controls.Add(Me.txtCodigoCliente)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSeqFinal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSeqInicial)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtNumNfFinal)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.dtpDataFinal)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.dtpDataInicial)
        Me.Controls.Add(Me.txtNumNfInicial)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmDanfe"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDanfe"
        Me.mnuMenuContexto.ResumeLayout(False)
        CType(Me.grdDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctLogotipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRodape.ResumeLayout(False)
        Me.grpRodape.PerformLayout()
        Me.grpNFEmiss.ResumeLayout(False)
        Me.grpNFEmiss.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents txtNumNfFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpDataFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dtpDataInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtNumNfInicial As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSeqFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSeqInicial As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoCliente As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnFiltrar As sa_glo_Componentes.Botao
    Friend WithEvents grdDocumentos As System.Windows.Forms.DataGridView
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnVisualizar As sa_glo_Componentes.Botao
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pctLogotipo As System.Windows.Forms.PictureBox
    Friend WithEvents btnSelecionar As sa_glo_Componentes.Botao
    Friend WithEvents btnAbrirXml As sa_glo_Componentes.Botao
    Friend WithEvents btnGerarPDF As sa_glo_Componentes.Botao
    Friend WithEvents mnuMenuContexto As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MarcarTodosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarTodosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExportarXml As sa_glo_Componentes.Botao
    Friend WithEvents grpRodape As System.Windows.Forms.GroupBox
    Friend WithEvents radCanhotoAbaixo As System.Windows.Forms.RadioButton
    Friend WithEvents radCanhotoAcima As System.Windows.Forms.RadioButton
    Friend WithEvents btnCartaCorrecao As sa_glo_Componentes.Botao
    Friend WithEvents grpNFEmiss As System.Windows.Forms.GroupBox
    Friend WithEvents ckb65 As System.Windows.Forms.CheckBox
    Friend WithEvents ckb55 As System.Windows.Forms.CheckBox
    Friend WithEvents colSel As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colNFEmiss As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSeq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNumNF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colData As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNomePart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkCancelado As System.Windows.Forms.CheckBox
    Friend WithEvents txtTipoMovimento As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblQtdReg As System.Windows.Forms.Label
End Class
