<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFaturamento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFaturamento))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ImprimirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RelatórioFaturamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RelatórioFaturamentoPorDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblApenasAtivos = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblApenasCancelados = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblSerie = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblChaveDaNota = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblNumeroDaNota = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblVendedor = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDocumento = New System.Windows.Forms.Label()
        Me.lblPdv = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblIntervaloTurnos = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblPeriodoHoras = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblPeriodoDatas = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grdFaturamento = New System.Windows.Forms.DataGridView()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnPesquisarMovimentos = New sa_glo_Componentes.Botao()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblTotalLiquido = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblTotalAcrecimo = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblTotalDesconto = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblTotalCancelamento = New System.Windows.Forms.Label()
        Me.lblTotalVendaBruta = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnNota = New sa_glo_Componentes.Botao()
        Me.chkAgruparPDV = New System.Windows.Forms.CheckBox()
        Me.mnuPrincipal.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdFaturamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(988, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Faturamento"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImprimirToolStripMenuItem})
        Me.mnuPrincipal.Name = "mnuPrincipal"
        Me.mnuPrincipal.Size = New System.Drawing.Size(121, 26)
        '
        'ImprimirToolStripMenuItem
        '
        Me.ImprimirToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RelatórioFaturamentoToolStripMenuItem, Me.RelatórioFaturamentoPorDataToolStripMenuItem})
        Me.ImprimirToolStripMenuItem.Name = "ImprimirToolStripMenuItem"
        Me.ImprimirToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.ImprimirToolStripMenuItem.Text = "Imprimir"
        '
        'RelatórioFaturamentoToolStripMenuItem
        '
        Me.RelatórioFaturamentoToolStripMenuItem.Name = "RelatórioFaturamentoToolStripMenuItem"
        Me.RelatórioFaturamentoToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.RelatórioFaturamentoToolStripMenuItem.Text = "Relatório Faturamento"
        '
        'RelatórioFaturamentoPorDataToolStripMenuItem
        '
        Me.RelatórioFaturamentoPorDataToolStripMenuItem.Name = "RelatórioFaturamentoPorDataToolStripMenuItem"
        Me.RelatórioFaturamentoPorDataToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.RelatórioFaturamentoPorDataToolStripMenuItem.Text = "Relatório Faturamento por Data"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblApenasAtivos)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblApenasCancelados)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.lblSerie)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.lblChaveDaNota)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lblNumeroDaNota)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.lblVendedor)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblDocumento)
        Me.GroupBox1.Controls.Add(Me.lblPdv)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblIntervaloTurnos)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblPeriodoHoras)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblPeriodoDatas)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(968, 119)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'lblApenasAtivos
        '
        Me.lblApenasAtivos.AutoSize = True
        Me.lblApenasAtivos.Location = New System.Drawing.Point(861, 63)
        Me.lblApenasAtivos.Name = "lblApenasAtivos"
        Me.lblApenasAtivos.Size = New System.Drawing.Size(56, 15)
        Me.lblApenasAtivos.TabIndex = 24
        Me.lblApenasAtivos.Text = "11111111"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(759, 63)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 15)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Apenas Ativos:"
        '
        'lblApenasCancelados
        '
        Me.lblApenasCancelados.AutoSize = True
        Me.lblApenasCancelados.Location = New System.Drawing.Point(679, 63)
        Me.lblApenasCancelados.Name = "lblApenasCancelados"
        Me.lblApenasCancelados.Size = New System.Drawing.Size(56, 15)
        Me.lblApenasCancelados.TabIndex = 22
        Me.lblApenasCancelados.Text = "11111111"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(551, 63)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(123, 15)
        Me.Label20.TabIndex = 21
        Me.Label20.Text = "Apenas Cancelados:"
        '
        'lblSerie
        '
        Me.lblSerie.AutoSize = True
        Me.lblSerie.Location = New System.Drawing.Point(73, 92)
        Me.lblSerie.Name = "lblSerie"
        Me.lblSerie.Size = New System.Drawing.Size(14, 15)
        Me.lblSerie.TabIndex = 20
        Me.lblSerie.Text = "1"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(24, 92)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(43, 15)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Série :"
        '
        'lblChaveDaNota
        '
        Me.lblChaveDaNota.AutoSize = True
        Me.lblChaveDaNota.Location = New System.Drawing.Point(198, 92)
        Me.lblChaveDaNota.Name = "lblChaveDaNota"
        Me.lblChaveDaNota.Size = New System.Drawing.Size(315, 15)
        Me.lblChaveDaNota.TabIndex = 18
        Me.lblChaveDaNota.Text = "12345678901234567890123456789012345678901234"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(116, 92)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 15)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Chave Nota :"
        '
        'lblNumeroDaNota
        '
        Me.lblNumeroDaNota.AutoSize = True
        Me.lblNumeroDaNota.Location = New System.Drawing.Point(478, 63)
        Me.lblNumeroDaNota.Name = "lblNumeroDaNota"
        Me.lblNumeroDaNota.Size = New System.Drawing.Size(56, 15)
        Me.lblNumeroDaNota.TabIndex = 16
        Me.lblNumeroDaNota.Text = "11111111"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(368, 63)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 15)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Número da Nota :"
        '
        'lblVendedor
        '
        Me.lblVendedor.AutoSize = True
        Me.lblVendedor.Location = New System.Drawing.Point(226, 63)
        Me.lblVendedor.Name = "lblVendedor"
        Me.lblVendedor.Size = New System.Drawing.Size(139, 15)
        Me.lblVendedor.TabIndex = 12
        Me.lblVendedor.Text = "AbcAbcAbcAbcAbcAbc"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(155, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 15)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Vendedor :"
        '
        'lblDocumento
        '
        Me.lblDocumento.AutoSize = True
        Me.lblDocumento.Location = New System.Drawing.Point(107, 63)
        Me.lblDocumento.Name = "lblDocumento"
        Me.lblDocumento.Size = New System.Drawing.Size(42, 15)
        Me.lblDocumento.TabIndex = 10
        Me.lblDocumento.Text = "00000"
        '
        'lblPdv
        '
        Me.lblPdv.AutoSize = True
        Me.lblPdv.Location = New System.Drawing.Point(882, 30)
        Me.lblPdv.Name = "lblPdv"
        Me.lblPdv.Size = New System.Drawing.Size(35, 15)
        Me.lblPdv.TabIndex = 9
        Me.lblPdv.Text = "0000"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(839, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "PDV :"
        '
        'lblIntervaloTurnos
        '
        Me.lblIntervaloTurnos.AutoSize = True
        Me.lblIntervaloTurnos.Location = New System.Drawing.Point(736, 30)
        Me.lblIntervaloTurnos.Name = "lblIntervaloTurnos"
        Me.lblIntervaloTurnos.Size = New System.Drawing.Size(88, 15)
        Me.lblIntervaloTurnos.TabIndex = 7
        Me.lblIntervaloTurnos.Text = "0000   a   0000"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(612, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(121, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Intervalo de Turnos :"
        '
        'lblPeriodoHoras
        '
        Me.lblPeriodoHoras.AutoSize = True
        Me.lblPeriodoHoras.Location = New System.Drawing.Point(456, 30)
        Me.lblPeriodoHoras.Name = "lblPeriodoHoras"
        Me.lblPeriodoHoras.Size = New System.Drawing.Size(94, 15)
        Me.lblPeriodoHoras.TabIndex = 5
        Me.lblPeriodoHoras.Text = "22:00   a   23:00"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(337, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Intervalo de Horas :"
        '
        'lblPeriodoDatas
        '
        Me.lblPeriodoDatas.AutoSize = True
        Me.lblPeriodoDatas.Location = New System.Drawing.Point(139, 30)
        Me.lblPeriodoDatas.Name = "lblPeriodoDatas"
        Me.lblPeriodoDatas.Size = New System.Drawing.Size(156, 15)
        Me.lblPeriodoDatas.TabIndex = 3
        Me.lblPeriodoDatas.Text = "01/02/2000    a   01/012001"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Documento :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Intervalo de Datas :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Filtros usados"
        '
        'grdFaturamento
        '
        Me.grdFaturamento.AllowUserToAddRows = False
        Me.grdFaturamento.AllowUserToDeleteRows = False
        Me.grdFaturamento.AllowUserToResizeColumns = False
        Me.grdFaturamento.AllowUserToResizeRows = False
        Me.grdFaturamento.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.grdFaturamento.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFaturamento.GridColor = System.Drawing.SystemColors.ButtonFace
        Me.grdFaturamento.Location = New System.Drawing.Point(12, 305)
        Me.grdFaturamento.Name = "grdFaturamento"
        Me.grdFaturamento.ReadOnly = True
        Me.grdFaturamento.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdFaturamento.Size = New System.Drawing.Size(968, 263)
        Me.grdFaturamento.TabIndex = 2
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Location = New System.Drawing.Point(880, 573)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 35)
        Me.btnSair.TabIndex = 2
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "Sair"
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnImprimir.Location = New System.Drawing.Point(668, 573)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(100, 35)
        Me.btnImprimir.TabIndex = 0
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnImprimir.Texto = "Imprimir"
        '
        'btnPesquisarMovimentos
        '
        Me.btnPesquisarMovimentos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnPesquisarMovimentos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnPesquisarMovimentos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPesquisarMovimentos.CorFonte = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFrente1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPesquisarMovimentos.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPesquisarMovimentos.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPesquisarMovimentos.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPesquisarMovimentos.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPesquisarMovimentos.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPesquisarMovimentos.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPesquisarMovimentos.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPesquisarMovimentos.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPesquisarMovimentos.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPesquisarMovimentos.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPesquisarMovimentos.CorSombraHover = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.Imagem = My.Resources.Resources.Pesquisar
        Me.btnPesquisarMovimentos.Location = New System.Drawing.Point(773, 573)
        Me.btnPesquisarMovimentos.Name = "btnPesquisarMovimentos"
        Me.btnPesquisarMovimentos.RedimensionarImagem = True
        Me.btnPesquisarMovimentos.Size = New System.Drawing.Size(100, 35)
        Me.btnPesquisarMovimentos.TabIndex = 1
        Me.btnPesquisarMovimentos.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnPesquisarMovimentos.Texto = "Pesquisar"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblTotalLiquido)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.lblTotalAcrecimo)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.lblTotalDesconto)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.lblTotalCancelamento)
        Me.GroupBox2.Controls.Add(Me.lblTotalVendaBruta)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 187)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(968, 80)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        '
        'lblTotalLiquido
        '
        Me.lblTotalLiquido.AutoSize = True
        Me.lblTotalLiquido.Location = New System.Drawing.Point(893, 50)
        Me.lblTotalLiquido.Name = "lblTotalLiquido"
        Me.lblTotalLiquido.Size = New System.Drawing.Size(69, 15)
        Me.lblTotalLiquido.TabIndex = 16
        Me.lblTotalLiquido.Text = "100,000,00"
        Me.lblTotalLiquido.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(728, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(147, 15)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Total Líquido                  R$"
        '
        'lblTotalAcrecimo
        '
        Me.lblTotalAcrecimo.AutoSize = True
        Me.lblTotalAcrecimo.Location = New System.Drawing.Point(646, 26)
        Me.lblTotalAcrecimo.Name = "lblTotalAcrecimo"
        Me.lblTotalAcrecimo.Size = New System.Drawing.Size(69, 15)
        Me.lblTotalAcrecimo.TabIndex = 13
        Me.lblTotalAcrecimo.Text = "100,000,00"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(505, 26)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(132, 15)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "Total Acréscimo      R$"
        '
        'lblTotalDesconto
        '
        Me.lblTotalDesconto.AutoSize = True
        Me.lblTotalDesconto.Location = New System.Drawing.Point(431, 26)
        Me.lblTotalDesconto.Name = "lblTotalDesconto"
        Me.lblTotalDesconto.Size = New System.Drawing.Size(69, 15)
        Me.lblTotalDesconto.TabIndex = 7
        Me.lblTotalDesconto.Text = "100,000,00"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(256, 26)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(151, 15)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "Total Desconto               R$"
        '
        'lblTotalCancelamento
        '
        Me.lblTotalCancelamento.AutoSize = True
        Me.lblTotalCancelamento.Location = New System.Drawing.Point(893, 26)
        Me.lblTotalCancelamento.Name = "lblTotalCancelamento"
        Me.lblTotalCancelamento.Size = New System.Drawing.Size(69, 15)
        Me.lblTotalCancelamento.TabIndex = 5
        Me.lblTotalCancelamento.Text = "100,000,00"
        '
        'lblTotalVendaBruta
        '
        Me.lblTotalVendaBruta.AutoSize = True
        Me.lblTotalVendaBruta.Location = New System.Drawing.Point(188, 26)
        Me.lblTotalVendaBruta.Name = "lblTotalVendaBruta"
        Me.lblTotalVendaBruta.Size = New System.Drawing.Size(69, 15)
        Me.lblTotalVendaBruta.TabIndex = 4
        Me.lblTotalVendaBruta.Text = "100,000,00"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(728, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(149, 15)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Total Cancelamento     R$" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 15)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Totais"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(24, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(151, 15)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Total Venda Bruta          R$"
        '
        'btnNota
        '
        Me.btnNota.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnNota.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnNota.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnNota.CorFonte = System.Drawing.Color.Navy
        Me.btnNota.CorFonteClick = System.Drawing.Color.Navy
        Me.btnNota.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnNota.CorFonteHover = System.Drawing.Color.Navy
        Me.btnNota.CorFrente1 = System.Drawing.Color.White
        Me.btnNota.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnNota.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnNota.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnNota.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnNota.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnNota.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnNota.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnNota.CorFundo = System.Drawing.Color.DarkGray
        Me.btnNota.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnNota.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnNota.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnNota.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNota.CorSombraClick = System.Drawing.Color.Gray
        Me.btnNota.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnNota.CorSombraHover = System.Drawing.Color.White
        Me.btnNota.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNota.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNota.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNota.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNota.Imagem = CType(resources.GetObject("btnNota.Imagem"), System.Drawing.Image)
        Me.btnNota.Location = New System.Drawing.Point(584, 573)
        Me.btnNota.Name = "btnNota"
        Me.btnNota.RedimensionarImagem = True
        Me.btnNota.Size = New System.Drawing.Size(78, 35)
        Me.btnNota.TabIndex = 7
        Me.btnNota.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnNota.Texto = "Nota"
        '
        'chkAgruparPDV
        '
        Me.chkAgruparPDV.AutoSize = True
        Me.chkAgruparPDV.Location = New System.Drawing.Point(12, 574)
        Me.chkAgruparPDV.Name = "chkAgruparPDV"
        Me.chkAgruparPDV.Size = New System.Drawing.Size(287, 19)
        Me.chkAgruparPDV.TabIndex = 8
        Me.chkAgruparPDV.Text = "Agrupar PDV (Relatório Faturamento por Data)"
        Me.chkAgruparPDV.UseVisualStyleBackColor = True
        '
        'frmFaturamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(994, 633)
        Me.Controls.Add(Me.chkAgruparPDV)
        Me.Controls.Add(Me.btnNota)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.btnPesquisarMovimentos)
        Me.Controls.Add(Me.grdFaturamento)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmFaturamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFaturamento"
        Me.mnuPrincipal.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.grdFaturamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPeriodoDatas As System.Windows.Forms.Label
    Friend WithEvents lblPeriodoHoras As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblIntervaloTurnos As System.Windows.Forms.Label
    Friend WithEvents grdFaturamento As System.Windows.Forms.DataGridView
    Friend WithEvents btnPesquisarMovimentos As sa_glo_Componentes.Botao
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblPdv As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblDocumento As System.Windows.Forms.Label
    Friend WithEvents lblVendedor As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblNumeroDaNota As System.Windows.Forms.Label
    Friend WithEvents lblChaveDaNota As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSerie As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCancelamento As System.Windows.Forms.Label
    Friend WithEvents lblTotalVendaBruta As System.Windows.Forms.Label
    Friend WithEvents lblTotalDesconto As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblTotalAcrecimo As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblTotalLiquido As System.Windows.Forms.Label
    Friend WithEvents lblApenasCancelados As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblApenasAtivos As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnNota As sa_glo_Componentes.Botao
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImprimirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RelatórioFaturamentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RelatórioFaturamentoPorDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkAgruparPDV As CheckBox
End Class
