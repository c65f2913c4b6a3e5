<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNFSE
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNFSE))
        Me.mnuMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PesquisarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnviarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetornoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConferirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrdNotas = New System.Windows.Forms.DataGridView()
        Me.Imagem = New System.Windows.Forms.DataGridViewImageColumn()
        Me.NumDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumNF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Enviar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Receber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Confere = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Cancelar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusNF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumProtocolo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Mensagem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusErro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.DataInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Legenda1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblLegenda3 = New System.Windows.Forms.Label()
        Me.BtSair = New sa_glo_Componentes.Botao()
        Me.BtCancelar = New sa_glo_Componentes.Botao()
        Me.BtRetorno = New sa_glo_Componentes.Botao()
        Me.BtEnviar = New sa_glo_Componentes.Botao()
        Me.BtImpressao = New sa_glo_Componentes.Botao()
        Me.BtPesquisar = New sa_glo_Componentes.Botao()
        Me.PicLegenda1 = New System.Windows.Forms.PictureBox()
        Me.PicLegenda2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarcarTodosEnviarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosEnviarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarcarTodosConferirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosConferirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarcarTodosRetornoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosRetornoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkNotasOk = New System.Windows.Forms.CheckBox()
        Me.txtProximaRPS = New System.Windows.Forms.TextBox()
        Me.lblProximaRPS = New System.Windows.Forms.Label()
        Me.cmdSalvarRPS = New sa_glo_Componentes.Botao()
        Me.mnuMenu.SuspendLayout()
        CType(Me.GrdNotas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLegenda1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLegenda2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMenu
        '
        Me.mnuMenu.BackColor = System.Drawing.Color.White
        Me.mnuMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.mnuMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PesquisarToolStripMenuItem, Me.ImprimirToolStripMenuItem, Me.ToolStripSeparator1, Me.EnviarToolStripMenuItem, Me.RetornoToolStripMenuItem, Me.ConferirToolStripMenuItem, Me.CancelarToolStripMenuItem, Me.ToolStripSeparator2, Me.SairToolStripMenuItem})
        Me.mnuMenu.Name = "Menu"
        Me.mnuMenu.Size = New System.Drawing.Size(162, 192)
        '
        'PesquisarToolStripMenuItem
        '
        Me.PesquisarToolStripMenuItem.Name = "PesquisarToolStripMenuItem"
        Me.PesquisarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PesquisarToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.PesquisarToolStripMenuItem.Text = "Pesquisar"
        '
        'ImprimirToolStripMenuItem
        '
        Me.ImprimirToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.ImprimirToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImprimirToolStripMenuItem.Name = "ImprimirToolStripMenuItem"
        Me.ImprimirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.ImprimirToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirToolStripMenuItem.Text = "Impressão"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(158, 6)
        '
        'EnviarToolStripMenuItem
        '
        Me.EnviarToolStripMenuItem.Name = "EnviarToolStripMenuItem"
        Me.EnviarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.EnviarToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.EnviarToolStripMenuItem.Text = "Enviar"
        '
        'RetornoToolStripMenuItem
        '
        Me.RetornoToolStripMenuItem.Name = "RetornoToolStripMenuItem"
        Me.RetornoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RetornoToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RetornoToolStripMenuItem.Text = "Retorno"
        '
        'ConferirToolStripMenuItem
        '
        Me.ConferirToolStripMenuItem.Name = "ConferirToolStripMenuItem"
        Me.ConferirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ConferirToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ConferirToolStripMenuItem.Text = "Conferir"
        '
        'CancelarToolStripMenuItem
        '
        Me.CancelarToolStripMenuItem.Name = "CancelarToolStripMenuItem"
        Me.CancelarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CancelarToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.CancelarToolStripMenuItem.Text = "Cancelar"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(158, 6)
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'GrdNotas
        '
        Me.GrdNotas.AllowUserToAddRows = False
        Me.GrdNotas.AllowUserToDeleteRows = False
        Me.GrdNotas.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdNotas.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrdNotas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdNotas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Imagem, Me.NumDoc, Me.NumNF, Me.Enviar, Me.Receber, Me.Confere, Me.Cancelar, Me.Data, Me.StatusNF, Me.StatusDoc, Me.NumLote, Me.NumProtocolo, Me.Cliente, Me.Mensagem, Me.StatusErro})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdNotas.DefaultCellStyle = DataGridViewCellStyle2
        Me.GrdNotas.EnableHeadersVisualStyles = False
        Me.GrdNotas.GridColor = System.Drawing.Color.Navy
        Me.GrdNotas.Location = New System.Drawing.Point(12, 87)
        Me.GrdNotas.Name = "GrdNotas"
        Me.GrdNotas.Size = New System.Drawing.Size(741, 370)
        Me.GrdNotas.TabIndex = 4
        '
        'Imagem
        '
        Me.Imagem.Frozen = True
        Me.Imagem.HeaderText = ""
        Me.Imagem.Name = "Imagem"
        Me.Imagem.ReadOnly = True
        Me.Imagem.Width = 18
        '
        'NumDoc
        '
        Me.NumDoc.HeaderText = "Num. Doc."
        Me.NumDoc.Name = "NumDoc"
        Me.NumDoc.ReadOnly = True
        Me.NumDoc.Width = 85
        '
        'NumNF
        '
        Me.NumNF.HeaderText = "Num. NF."
        Me.NumNF.Name = "NumNF"
        Me.NumNF.ReadOnly = True
        Me.NumNF.Width = 80
        '
        'Enviar
        '
        Me.Enviar.HeaderText = "Env."
        Me.Enviar.Name = "Enviar"
        Me.Enviar.Width = 30
        '
        'Receber
        '
        Me.Receber.HeaderText = "Ret."
        Me.Receber.Name = "Receber"
        Me.Receber.ReadOnly = True
        Me.Receber.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Receber.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Receber.Width = 35
        '
        'Confere
        '
        Me.Confere.HeaderText = "Conf."
        Me.Confere.Name = "Confere"
        Me.Confere.Width = 37
        '
        'Cancelar
        '
        Me.Cancelar.HeaderText = "Canc."
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Width = 37
        '
        'Data
        '
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StatusNF
        '
        Me.StatusNF.HeaderText = "Status NF."
        Me.StatusNF.Name = "StatusNF"
        Me.StatusNF.ReadOnly = True
        Me.StatusNF.Width = 82
        '
        'StatusDoc
        '
        Me.StatusDoc.HeaderText = "Status Doc."
        Me.StatusDoc.Name = "StatusDoc"
        Me.StatusDoc.ReadOnly = True
        Me.StatusDoc.Width = 88
        '
        'NumLote
        '
        Me.NumLote.HeaderText = "Num. Lote"
        Me.NumLote.Name = "NumLote"
        Me.NumLote.ReadOnly = True
        '
        'NumProtocolo
        '
        Me.NumProtocolo.HeaderText = "Num. Protocolo"
        Me.NumProtocolo.Name = "NumProtocolo"
        Me.NumProtocolo.ReadOnly = True
        '
        'Cliente
        '
        Me.Cliente.HeaderText = "Cliente"
        Me.Cliente.Name = "Cliente"
        Me.Cliente.ReadOnly = True
        Me.Cliente.Width = 300
        '
        'Mensagem
        '
        Me.Mensagem.HeaderText = "Mensagem"
        Me.Mensagem.Name = "Mensagem"
        Me.Mensagem.ReadOnly = True
        '
        'StatusErro
        '
        Me.StatusErro.HeaderText = "StatusErro"
        Me.StatusErro.Name = "StatusErro"
        Me.StatusErro.Visible = False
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
        Me.Titulo.Size = New System.Drawing.Size(886, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = ""
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'DataInicial
        '
        Me.DataInicial.CalendarForeColor = System.Drawing.Color.Black
        Me.DataInicial.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataInicial.Location = New System.Drawing.Point(98, 58)
        Me.DataInicial.Name = "DataInicial"
        Me.DataInicial.Size = New System.Drawing.Size(104, 22)
        Me.DataInicial.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(12, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Data Inicial"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(250, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Data Final"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataFinal
        '
        Me.DataFinal.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataFinal.Location = New System.Drawing.Point(329, 58)
        Me.DataFinal.Name = "DataFinal"
        Me.DataFinal.Size = New System.Drawing.Size(104, 22)
        Me.DataFinal.TabIndex = 2
        '
        'Legenda1
        '
        Me.Legenda1.AutoSize = True
        Me.Legenda1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Legenda1.ForeColor = System.Drawing.Color.Navy
        Me.Legenda1.Location = New System.Drawing.Point(33, 468)
        Me.Legenda1.Name = "Legenda1"
        Me.Legenda1.Size = New System.Drawing.Size(145, 14)
        Me.Legenda1.TabIndex = 14
        Me.Legenda1.Text = "= Notas pendentes de envio."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(250, 468)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(303, 14)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "= Notas pendentes de retorno, conferência ou cancelamento."
        '
        'LblLegenda3
        '
        Me.LblLegenda3.AutoSize = True
        Me.LblLegenda3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLegenda3.ForeColor = System.Drawing.Color.Navy
        Me.LblLegenda3.Location = New System.Drawing.Point(627, 468)
        Me.LblLegenda3.Name = "LblLegenda3"
        Me.LblLegenda3.Size = New System.Drawing.Size(99, 14)
        Me.LblLegenda3.TabIndex = 16
        Me.LblLegenda3.Text = "= Notas com Erros."
        '
        'BtSair
        '
        Me.BtSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.BtSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.BtSair.Location = New System.Drawing.Point(759, 292)
        Me.BtSair.Name = "BtSair"
        Me.BtSair.RedimensionarImagem = True
        Me.BtSair.Size = New System.Drawing.Size(123, 35)
        Me.BtSair.TabIndex = 10
        Me.BtSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtSair.Texto = "   &Sair"
        '
        'BtCancelar
        '
        Me.BtCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.BtCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtCancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtCancelar.CorFonte = System.Drawing.Color.Navy
        Me.BtCancelar.CorFonteClick = System.Drawing.Color.Navy
        Me.BtCancelar.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtCancelar.CorFonteHover = System.Drawing.Color.Navy
        Me.BtCancelar.CorFrente1 = System.Drawing.Color.White
        Me.BtCancelar.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtCancelar.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtCancelar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtCancelar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtCancelar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtCancelar.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtCancelar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtCancelar.CorFundo = System.Drawing.Color.DarkGray
        Me.BtCancelar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtCancelar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtCancelar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtCancelar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtCancelar.CorSombraClick = System.Drawing.Color.Gray
        Me.BtCancelar.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtCancelar.CorSombraHover = System.Drawing.Color.White
        Me.BtCancelar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtCancelar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtCancelar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtCancelar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtCancelar.Imagem = CType(resources.GetObject("BtCancelar.Imagem"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(759, 251)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.RedimensionarImagem = True
        Me.BtCancelar.Size = New System.Drawing.Size(123, 35)
        Me.BtCancelar.TabIndex = 9
        Me.BtCancelar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtCancelar.Texto = "    &Cancelar"
        '
        'BtRetorno
        '
        Me.BtRetorno.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.BtRetorno.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtRetorno.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtRetorno.CorFonte = System.Drawing.Color.Navy
        Me.BtRetorno.CorFonteClick = System.Drawing.Color.Navy
        Me.BtRetorno.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtRetorno.CorFonteHover = System.Drawing.Color.Navy
        Me.BtRetorno.CorFrente1 = System.Drawing.Color.White
        Me.BtRetorno.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtRetorno.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtRetorno.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtRetorno.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtRetorno.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtRetorno.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtRetorno.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtRetorno.CorFundo = System.Drawing.Color.DarkGray
        Me.BtRetorno.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtRetorno.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtRetorno.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtRetorno.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtRetorno.CorSombraClick = System.Drawing.Color.Gray
        Me.BtRetorno.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtRetorno.CorSombraHover = System.Drawing.Color.White
        Me.BtRetorno.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtRetorno.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtRetorno.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtRetorno.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtRetorno.Imagem = CType(resources.GetObject("BtRetorno.Imagem"), System.Drawing.Image)
        Me.BtRetorno.Location = New System.Drawing.Point(759, 210)
        Me.BtRetorno.Name = "BtRetorno"
        Me.BtRetorno.RedimensionarImagem = True
        Me.BtRetorno.Size = New System.Drawing.Size(123, 35)
        Me.BtRetorno.TabIndex = 8
        Me.BtRetorno.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtRetorno.Texto = "    &Retorno"
        '
        'BtEnviar
        '
        Me.BtEnviar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.BtEnviar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtEnviar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtEnviar.CorFonte = System.Drawing.Color.Navy
        Me.BtEnviar.CorFonteClick = System.Drawing.Color.Navy
        Me.BtEnviar.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtEnviar.CorFonteHover = System.Drawing.Color.Navy
        Me.BtEnviar.CorFrente1 = System.Drawing.Color.White
        Me.BtEnviar.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtEnviar.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtEnviar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtEnviar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtEnviar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtEnviar.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtEnviar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtEnviar.CorFundo = System.Drawing.Color.DarkGray
        Me.BtEnviar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtEnviar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtEnviar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtEnviar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtEnviar.CorSombraClick = System.Drawing.Color.Gray
        Me.BtEnviar.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtEnviar.CorSombraHover = System.Drawing.Color.White
        Me.BtEnviar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtEnviar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtEnviar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtEnviar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtEnviar.Imagem = CType(resources.GetObject("BtEnviar.Imagem"), System.Drawing.Image)
        Me.BtEnviar.Location = New System.Drawing.Point(759, 169)
        Me.BtEnviar.Name = "BtEnviar"
        Me.BtEnviar.RedimensionarImagem = True
        Me.BtEnviar.Size = New System.Drawing.Size(123, 35)
        Me.BtEnviar.TabIndex = 7
        Me.BtEnviar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtEnviar.Texto = "    &Enviar"
        '
        'BtImpressao
        '
        Me.BtImpressao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.BtImpressao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.BtImpressao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtImpressao.CorFonte = System.Drawing.Color.Navy
        Me.BtImpressao.CorFonteClick = System.Drawing.Color.Navy
        Me.BtImpressao.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtImpressao.CorFonteHover = System.Drawing.Color.Navy
        Me.BtImpressao.CorFrente1 = System.Drawing.Color.White
        Me.BtImpressao.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtImpressao.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtImpressao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtImpressao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtImpressao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtImpressao.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtImpressao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtImpressao.CorFundo = System.Drawing.Color.DarkGray
        Me.BtImpressao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtImpressao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtImpressao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtImpressao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtImpressao.CorSombraClick = System.Drawing.Color.Gray
        Me.BtImpressao.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.BtImpressao.CorSombraHover = System.Drawing.Color.White
        Me.BtImpressao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImpressao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImpressao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImpressao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtImpressao.Imagem = CType(resources.GetObject("BtImpressao.Imagem"), System.Drawing.Image)
        Me.BtImpressao.Location = New System.Drawing.Point(759, 128)
        Me.BtImpressao.Name = "BtImpressao"
        Me.BtImpressao.RedimensionarImagem = True
        Me.BtImpressao.Size = New System.Drawing.Size(123, 35)
        Me.BtImpressao.TabIndex = 6
        Me.BtImpressao.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtImpressao.Texto = "      &Impressão"
        '
        'BtPesquisar
        '
        Me.BtPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.BtPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.BtPesquisar.Location = New System.Drawing.Point(759, 87)
        Me.BtPesquisar.Name = "BtPesquisar"
        Me.BtPesquisar.RedimensionarImagem = True
        Me.BtPesquisar.Size = New System.Drawing.Size(123, 35)
        Me.BtPesquisar.TabIndex = 5
        Me.BtPesquisar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.BtPesquisar.Texto = "     &Pesquisar"
        '
        'PicLegenda1
        '
        Me.PicLegenda1.Image = My.Resources.Resources.Enviar
        Me.PicLegenda1.Location = New System.Drawing.Point(12, 465)
        Me.PicLegenda1.Name = "PicLegenda1"
        Me.PicLegenda1.Size = New System.Drawing.Size(15, 16)
        Me.PicLegenda1.TabIndex = 24
        Me.PicLegenda1.TabStop = False
        '
        'PicLegenda2
        '
        Me.PicLegenda2.Image = My.Resources.Resources.Atencao
        Me.PicLegenda2.Location = New System.Drawing.Point(230, 466)
        Me.PicLegenda2.Name = "PicLegenda2"
        Me.PicLegenda2.Size = New System.Drawing.Size(17, 16)
        Me.PicLegenda2.TabIndex = 25
        Me.PicLegenda2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Erro
        Me.PictureBox1.Location = New System.Drawing.Point(606, 466)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(15, 16)
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'CMenu
        '
        Me.CMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcarTodosEnviarToolStripMenuItem, Me.DesmarcarTodosEnviarToolStripMenuItem, Me.ToolStripSeparator3, Me.MarcarTodosConferirToolStripMenuItem, Me.DesmarcarTodosConferirToolStripMenuItem, Me.ToolStripSeparator4, Me.MarcarTodosRetornoToolStripMenuItem, Me.DesmarcarTodosRetornoToolStripMenuItem})
        Me.CMenu.Name = "ContextMenuStrip1"
        Me.CMenu.Size = New System.Drawing.Size(216, 148)
        '
        'MarcarTodosEnviarToolStripMenuItem
        '
        Me.MarcarTodosEnviarToolStripMenuItem.Name = "MarcarTodosEnviarToolStripMenuItem"
        Me.MarcarTodosEnviarToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.MarcarTodosEnviarToolStripMenuItem.Text = "Marcar Todos Enviar"
        '
        'DesmarcarTodosEnviarToolStripMenuItem
        '
        Me.DesmarcarTodosEnviarToolStripMenuItem.Name = "DesmarcarTodosEnviarToolStripMenuItem"
        Me.DesmarcarTodosEnviarToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DesmarcarTodosEnviarToolStripMenuItem.Text = "Desmarcar Todos Enviar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
        '
        'MarcarTodosConferirToolStripMenuItem
        '
        Me.MarcarTodosConferirToolStripMenuItem.Name = "MarcarTodosConferirToolStripMenuItem"
        Me.MarcarTodosConferirToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.MarcarTodosConferirToolStripMenuItem.Text = "Marcar Todos Conferir"
        '
        'DesmarcarTodosConferirToolStripMenuItem
        '
        Me.DesmarcarTodosConferirToolStripMenuItem.Name = "DesmarcarTodosConferirToolStripMenuItem"
        Me.DesmarcarTodosConferirToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DesmarcarTodosConferirToolStripMenuItem.Text = "Desmarcar Todos Conferir"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(212, 6)
        '
        'MarcarTodosRetornoToolStripMenuItem
        '
        Me.MarcarTodosRetornoToolStripMenuItem.Name = "MarcarTodosRetornoToolStripMenuItem"
        Me.MarcarTodosRetornoToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.MarcarTodosRetornoToolStripMenuItem.Text = "Marcar Todos Cancelar"
        '
        'DesmarcarTodosRetornoToolStripMenuItem
        '
        Me.DesmarcarTodosRetornoToolStripMenuItem.Name = "DesmarcarTodosRetornoToolStripMenuItem"
        Me.DesmarcarTodosRetornoToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DesmarcarTodosRetornoToolStripMenuItem.Text = "Desmarcar Todos Cancelar"
        '
        'chkNotasOk
        '
        Me.chkNotasOk.AutoSize = True
        Me.chkNotasOk.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNotasOk.ForeColor = System.Drawing.Color.Navy
        Me.chkNotasOk.Location = New System.Drawing.Point(482, 58)
        Me.chkNotasOk.Name = "chkNotasOk"
        Me.chkNotasOk.Size = New System.Drawing.Size(139, 20)
        Me.chkNotasOk.TabIndex = 3
        Me.chkNotasOk.Text = "Notas ja enviadas"
        Me.chkNotasOk.UseVisualStyleBackColor = True
        '
        'txtProximaRPS
        '
        Me.txtProximaRPS.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProximaRPS.ForeColor = System.Drawing.Color.Navy
        Me.txtProximaRPS.Location = New System.Drawing.Point(762, 61)
        Me.txtProximaRPS.Name = "txtProximaRPS"
        Me.txtProximaRPS.ReadOnly = True
        Me.txtProximaRPS.Size = New System.Drawing.Size(114, 22)
        Me.txtProximaRPS.TabIndex = 32
        Me.txtProximaRPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblProximaRPS
        '
        Me.lblProximaRPS.AutoSize = True
        Me.lblProximaRPS.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProximaRPS.ForeColor = System.Drawing.Color.Navy
        Me.lblProximaRPS.Location = New System.Drawing.Point(652, 62)
        Me.lblProximaRPS.Name = "lblProximaRPS"
        Me.lblProximaRPS.Size = New System.Drawing.Size(101, 16)
        Me.lblProximaRPS.TabIndex = 33
        Me.lblProximaRPS.Text = "Próxima RPS :"
        Me.lblProximaRPS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSalvarRPS
        '
        Me.cmdSalvarRPS.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.cmdSalvarRPS.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.cmdSalvarRPS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdSalvarRPS.CorFonte = System.Drawing.Color.Navy
        Me.cmdSalvarRPS.CorFonteClick = System.Drawing.Color.Navy
        Me.cmdSalvarRPS.CorFonteFocus = System.Drawing.Color.Navy
        Me.cmdSalvarRPS.CorFonteHover = System.Drawing.Color.Navy
        Me.cmdSalvarRPS.CorFrente1 = System.Drawing.Color.White
        Me.cmdSalvarRPS.CorFrente2 = System.Drawing.Color.LightGray
        Me.cmdSalvarRPS.CorFrenteClick1 = System.Drawing.Color.White
        Me.cmdSalvarRPS.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.cmdSalvarRPS.CorFrenteFocus1 = System.Drawing.Color.White
        Me.cmdSalvarRPS.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.cmdSalvarRPS.CorFrenteHover1 = System.Drawing.Color.White
        Me.cmdSalvarRPS.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.cmdSalvarRPS.CorFundo = System.Drawing.Color.DarkGray
        Me.cmdSalvarRPS.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.cmdSalvarRPS.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.cmdSalvarRPS.CorFundoHover = System.Drawing.Color.DarkGray
        Me.cmdSalvarRPS.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdSalvarRPS.CorSombraClick = System.Drawing.Color.Gray
        Me.cmdSalvarRPS.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.cmdSalvarRPS.CorSombraHover = System.Drawing.Color.White
        Me.cmdSalvarRPS.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSalvarRPS.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSalvarRPS.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSalvarRPS.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSalvarRPS.Imagem = CType(resources.GetObject("cmdSalvarRPS.Imagem"), System.Drawing.Image)
        Me.cmdSalvarRPS.Location = New System.Drawing.Point(846, 58)
        Me.cmdSalvarRPS.Name = "cmdSalvarRPS"
        Me.cmdSalvarRPS.RedimensionarImagem = True
        Me.cmdSalvarRPS.Size = New System.Drawing.Size(34, 29)
        Me.cmdSalvarRPS.TabIndex = 34
        Me.cmdSalvarRPS.Tag = "Alterar o Número da RPS Externa"
        Me.cmdSalvarRPS.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.cmdSalvarRPS.Texto = ""
        Me.cmdSalvarRPS.Visible = False
        '
        'FrmNFSE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(892, 512)
        Me.Controls.Add(Me.cmdSalvarRPS)
        Me.Controls.Add(Me.txtProximaRPS)
        Me.Controls.Add(Me.lblProximaRPS)
        Me.Controls.Add(Me.chkNotasOk)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PicLegenda2)
        Me.Controls.Add(Me.PicLegenda1)
        Me.Controls.Add(Me.LblLegenda3)
        Me.Controls.Add(Me.BtRetorno)
        Me.Controls.Add(Me.BtEnviar)
        Me.Controls.Add(Me.BtSair)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtImpressao)
        Me.Controls.Add(Me.BtPesquisar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Legenda1)
        Me.Controls.Add(Me.DataFinal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Titulo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataInicial)
        Me.Controls.Add(Me.GrdNotas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "FrmNFSE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmNFSE_Web"
        Me.mnuMenu.ResumeLayout(False)
        CType(Me.GrdNotas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLegenda1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLegenda2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents mnuMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImprimirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrdNotas As System.Windows.Forms.DataGridView
    Friend WithEvents PesquisarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnviarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetornoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DataInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents ConferirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Legenda1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblLegenda3 As System.Windows.Forms.Label
    Friend WithEvents BtPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents BtImpressao As sa_glo_Componentes.Botao
    Friend WithEvents BtEnviar As sa_glo_Componentes.Botao
    Friend WithEvents BtRetorno As sa_glo_Componentes.Botao
    Friend WithEvents BtCancelar As sa_glo_Componentes.Botao
    Friend WithEvents BtSair As sa_glo_Componentes.Botao
    Friend WithEvents PicLegenda1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicLegenda2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MarcarTodosEnviarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarTodosEnviarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarcarTodosRetornoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarTodosRetornoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcarTodosConferirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarTodosConferirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkNotasOk As System.Windows.Forms.CheckBox
    Friend WithEvents Imagem As DataGridViewImageColumn
    Friend WithEvents NumDoc As DataGridViewTextBoxColumn
    Friend WithEvents NumNF As DataGridViewTextBoxColumn
    Friend WithEvents Enviar As DataGridViewCheckBoxColumn
    Friend WithEvents Receber As DataGridViewTextBoxColumn
    Friend WithEvents Confere As DataGridViewCheckBoxColumn
    Friend WithEvents Cancelar As DataGridViewCheckBoxColumn
    Friend WithEvents Data As DataGridViewTextBoxColumn
    Friend WithEvents StatusNF As DataGridViewTextBoxColumn
    Friend WithEvents StatusDoc As DataGridViewTextBoxColumn
    Friend WithEvents NumLote As DataGridViewTextBoxColumn
    Friend WithEvents NumProtocolo As DataGridViewTextBoxColumn
    Friend WithEvents Cliente As DataGridViewTextBoxColumn
    Friend WithEvents Mensagem As DataGridViewTextBoxColumn
    Friend WithEvents StatusErro As DataGridViewTextBoxColumn
    Friend WithEvents txtProximaRPS As System.Windows.Forms.TextBox
    Friend WithEvents lblProximaRPS As System.Windows.Forms.Label
    Friend WithEvents cmdSalvarRPS As sa_glo_Componentes.Botao
End Class
