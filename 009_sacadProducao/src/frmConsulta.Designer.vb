<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsulta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsulta))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grpConsulta = New System.Windows.Forms.GroupBox()
        Me.chkData = New System.Windows.Forms.CheckBox()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.chkStatusCancelado = New System.Windows.Forms.CheckBox()
        Me.chkStatusFinalizado = New System.Windows.Forms.CheckBox()
        Me.chkStatusConcluido = New System.Windows.Forms.CheckBox()
        Me.chkStatusPendente = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPesquisa = New System.Windows.Forms.TextBox()
        Me.cmbTipoPesquisa = New System.Windows.Forms.ComboBox()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        Me.grpLotes = New System.Windows.Forms.GroupBox()
        Me.grdLotes = New System.Windows.Forms.DataGridView()
        Me.colIdLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescricaoLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantidadeItensLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDataLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpItens = New System.Windows.Forms.GroupBox()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.colIDItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescricaoItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQtdPerifericos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnCapturar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.grpConsulta.SuspendLayout()
        Me.grpLotes.SuspendLayout()
        CType(Me.grdLotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpItens.SuspendLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Navy
        Me.Titulo.BordaAutomatica = True
        Me.Titulo.ComMenu = False
        Me.Titulo.Empresa = 0
        Me.Titulo.ExibeLogotipo = True
        Me.Titulo.ExibeRodape = True
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(743, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Consulta de Produção"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grpConsulta
        '
        Me.grpConsulta.Controls.Add(Me.chkData)
        Me.grpConsulta.Controls.Add(Me.dtpDataFinal)
        Me.grpConsulta.Controls.Add(Me.Label3)
        Me.grpConsulta.Controls.Add(Me.dtpDataInicial)
        Me.grpConsulta.Controls.Add(Me.chkStatusCancelado)
        Me.grpConsulta.Controls.Add(Me.chkStatusFinalizado)
        Me.grpConsulta.Controls.Add(Me.chkStatusConcluido)
        Me.grpConsulta.Controls.Add(Me.chkStatusPendente)
        Me.grpConsulta.Controls.Add(Me.Label1)
        Me.grpConsulta.Controls.Add(Me.txtPesquisa)
        Me.grpConsulta.Controls.Add(Me.cmbTipoPesquisa)
        Me.grpConsulta.Controls.Add(Me.btnPesquisar)
        Me.grpConsulta.ForeColor = System.Drawing.Color.Navy
        Me.grpConsulta.Location = New System.Drawing.Point(12, 62)
        Me.grpConsulta.Name = "grpConsulta"
        Me.grpConsulta.Size = New System.Drawing.Size(728, 100)
        Me.grpConsulta.TabIndex = 1
        Me.grpConsulta.TabStop = False
        Me.grpConsulta.Text = "Consulta"
        '
        'chkData
        '
        Me.chkData.AutoSize = True
        Me.chkData.Location = New System.Drawing.Point(381, 51)
        Me.chkData.Name = "chkData"
        Me.chkData.Size = New System.Drawing.Size(55, 19)
        Me.chkData.TabIndex = 35
        Me.chkData.Text = "Data:"
        Me.chkData.UseVisualStyleBackColor = True
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(507, 73)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(100, 21)
        Me.dtpDataFinal.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(487, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 15)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "a"
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(381, 73)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(100, 21)
        Me.dtpDataInicial.TabIndex = 8
        '
        'chkStatusCancelado
        '
        Me.chkStatusCancelado.AutoSize = True
        Me.chkStatusCancelado.Location = New System.Drawing.Point(271, 74)
        Me.chkStatusCancelado.Name = "chkStatusCancelado"
        Me.chkStatusCancelado.Size = New System.Drawing.Size(86, 19)
        Me.chkStatusCancelado.TabIndex = 7
        Me.chkStatusCancelado.Text = "Cancelado"
        Me.chkStatusCancelado.UseVisualStyleBackColor = True
        '
        'chkStatusFinalizado
        '
        Me.chkStatusFinalizado.AutoSize = True
        Me.chkStatusFinalizado.Location = New System.Drawing.Point(183, 74)
        Me.chkStatusFinalizado.Name = "chkStatusFinalizado"
        Me.chkStatusFinalizado.Size = New System.Drawing.Size(82, 19)
        Me.chkStatusFinalizado.TabIndex = 6
        Me.chkStatusFinalizado.Text = "Finalizado"
        Me.chkStatusFinalizado.UseVisualStyleBackColor = True
        '
        'chkStatusConcluido
        '
        Me.chkStatusConcluido.AutoSize = True
        Me.chkStatusConcluido.Checked = True
        Me.chkStatusConcluido.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatusConcluido.Location = New System.Drawing.Point(95, 74)
        Me.chkStatusConcluido.Name = "chkStatusConcluido"
        Me.chkStatusConcluido.Size = New System.Drawing.Size(82, 19)
        Me.chkStatusConcluido.TabIndex = 5
        Me.chkStatusConcluido.Text = "Concluído"
        Me.chkStatusConcluido.UseVisualStyleBackColor = True
        '
        'chkStatusPendente
        '
        Me.chkStatusPendente.AutoSize = True
        Me.chkStatusPendente.Checked = True
        Me.chkStatusPendente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatusPendente.Location = New System.Drawing.Point(9, 74)
        Me.chkStatusPendente.Name = "chkStatusPendente"
        Me.chkStatusPendente.Size = New System.Drawing.Size(80, 19)
        Me.chkStatusPendente.TabIndex = 4
        Me.chkStatusPendente.Text = "Pendente"
        Me.chkStatusPendente.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 15)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Status:"
        '
        'txtPesquisa
        '
        Me.txtPesquisa.ForeColor = System.Drawing.Color.Navy
        Me.txtPesquisa.Location = New System.Drawing.Point(148, 24)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(459, 21)
        Me.txtPesquisa.TabIndex = 3
        '
        'cmbTipoPesquisa
        '
        Me.cmbTipoPesquisa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoPesquisa.FormattingEnabled = True
        Me.cmbTipoPesquisa.Location = New System.Drawing.Point(6, 22)
        Me.cmbTipoPesquisa.Name = "cmbTipoPesquisa"
        Me.cmbTipoPesquisa.Size = New System.Drawing.Size(136, 23)
        Me.cmbTipoPesquisa.TabIndex = 2
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnPesquisar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPesquisar.CorFonte = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFrente1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPesquisar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPesquisar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPesquisar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPesquisar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPesquisar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPesquisar.CorSombraHover = System.Drawing.Color.White
        Me.btnPesquisar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.Imagem = My.Resources.Resources.Pesquisar1
        Me.btnPesquisar.Location = New System.Drawing.Point(615, 64)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(106, 30)
        Me.btnPesquisar.TabIndex = 10
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisar.Texto = "    &Pesquisar"
        '
        'grpLotes
        '
        Me.grpLotes.Controls.Add(Me.grdLotes)
        Me.grpLotes.ForeColor = System.Drawing.Color.Navy
        Me.grpLotes.Location = New System.Drawing.Point(12, 168)
        Me.grpLotes.Name = "grpLotes"
        Me.grpLotes.Size = New System.Drawing.Size(728, 184)
        Me.grpLotes.TabIndex = 11
        Me.grpLotes.TabStop = False
        Me.grpLotes.Text = "Lotes"
        '
        'grdLotes
        '
        Me.grdLotes.AllowUserToAddRows = False
        Me.grdLotes.AllowUserToDeleteRows = False
        Me.grdLotes.AllowUserToResizeRows = False
        Me.grdLotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdLotes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIdLote, Me.colDescricaoLote, Me.colQuantidadeItensLote, Me.colStatusLote, Me.colDataLote})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdLotes.DefaultCellStyle = DataGridViewCellStyle5
        Me.grdLotes.Location = New System.Drawing.Point(6, 20)
        Me.grdLotes.Name = "grdLotes"
        Me.grdLotes.ReadOnly = True
        Me.grdLotes.RowHeadersVisible = False
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdLotes.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.grdLotes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdLotes.Size = New System.Drawing.Size(715, 158)
        Me.grdLotes.TabIndex = 9
        Me.grdLotes.TabStop = False
        '
        'colIdLote
        '
        Me.colIdLote.Frozen = True
        Me.colIdLote.HeaderText = "Id"
        Me.colIdLote.Name = "colIdLote"
        Me.colIdLote.ReadOnly = True
        Me.colIdLote.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colIdLote.Width = 80
        '
        'colDescricaoLote
        '
        Me.colDescricaoLote.HeaderText = "Descrição"
        Me.colDescricaoLote.Name = "colDescricaoLote"
        Me.colDescricaoLote.ReadOnly = True
        Me.colDescricaoLote.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDescricaoLote.Width = 350
        '
        'colQuantidadeItensLote
        '
        Me.colQuantidadeItensLote.HeaderText = "Qtd. Itens"
        Me.colQuantidadeItensLote.Name = "colQuantidadeItensLote"
        Me.colQuantidadeItensLote.ReadOnly = True
        Me.colQuantidadeItensLote.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colQuantidadeItensLote.Width = 90
        '
        'colStatusLote
        '
        Me.colStatusLote.HeaderText = "Status"
        Me.colStatusLote.Name = "colStatusLote"
        Me.colStatusLote.ReadOnly = True
        Me.colStatusLote.Width = 80
        '
        'colDataLote
        '
        Me.colDataLote.HeaderText = "Data"
        Me.colDataLote.Name = "colDataLote"
        Me.colDataLote.ReadOnly = True
        Me.colDataLote.Width = 85
        '
        'grpItens
        '
        Me.grpItens.Controls.Add(Me.grdItens)
        Me.grpItens.ForeColor = System.Drawing.Color.Navy
        Me.grpItens.Location = New System.Drawing.Point(12, 358)
        Me.grpItens.Name = "grpItens"
        Me.grpItens.Size = New System.Drawing.Size(728, 187)
        Me.grpItens.TabIndex = 13
        Me.grpItens.TabStop = False
        Me.grpItens.Text = "Itens"
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.AllowUserToResizeRows = False
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIDItem, Me.colDescricaoItem, Me.colQtdPerifericos, Me.colStatusItem})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdItens.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdItens.Location = New System.Drawing.Point(6, 20)
        Me.grdItens.Name = "grdItens"
        Me.grdItens.ReadOnly = True
        Me.grdItens.RowHeadersVisible = False
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdItens.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.grdItens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdItens.Size = New System.Drawing.Size(715, 161)
        Me.grdItens.TabIndex = 8
        Me.grdItens.TabStop = False
        '
        'colIDItem
        '
        Me.colIDItem.Frozen = True
        Me.colIDItem.HeaderText = "Seq."
        Me.colIDItem.Name = "colIDItem"
        Me.colIDItem.ReadOnly = True
        Me.colIDItem.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colIDItem.Width = 80
        '
        'colDescricaoItem
        '
        Me.colDescricaoItem.HeaderText = "Descrição"
        Me.colDescricaoItem.Name = "colDescricaoItem"
        Me.colDescricaoItem.ReadOnly = True
        Me.colDescricaoItem.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDescricaoItem.Width = 400
        '
        'colQtdPerifericos
        '
        Me.colQtdPerifericos.HeaderText = "Qtd. Periféricos"
        Me.colQtdPerifericos.Name = "colQtdPerifericos"
        Me.colQtdPerifericos.ReadOnly = True
        Me.colQtdPerifericos.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colQtdPerifericos.Width = 120
        '
        'colStatusItem
        '
        Me.colStatusItem.HeaderText = "Status"
        Me.colStatusItem.Name = "colStatusItem"
        Me.colStatusItem.ReadOnly = True
        Me.colStatusItem.Width = 80
        '
        'btnCapturar
        '
        Me.btnCapturar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnCapturar.Imagem = My.Resources.Resources.import1
        Me.btnCapturar.Location = New System.Drawing.Point(492, 551)
        Me.btnCapturar.Name = "btnCapturar"
        Me.btnCapturar.RedimensionarImagem = True
        Me.btnCapturar.Size = New System.Drawing.Size(121, 29)
        Me.btnCapturar.TabIndex = 14
        Me.btnCapturar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCapturar.Texto = "  &Capturar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Location = New System.Drawing.Point(619, 551)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(121, 29)
        Me.btnSair.TabIndex = 15
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "  &Sair"
        '
        'frmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(749, 602)
        Me.Controls.Add(Me.grpItens)
        Me.Controls.Add(Me.grpLotes)
        Me.Controls.Add(Me.grpConsulta)
        Me.Controls.Add(Me.btnCapturar)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsulta"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ",,,,,"
        Me.grpConsulta.ResumeLayout(False)
        Me.grpConsulta.PerformLayout()
        Me.grpLotes.ResumeLayout(False)
        CType(Me.grdLotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpItens.ResumeLayout(False)
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnCapturar As sa_glo_Componentes.Botao
    Friend WithEvents grpConsulta As System.Windows.Forms.GroupBox
    Friend WithEvents grpLotes As System.Windows.Forms.GroupBox
    Friend WithEvents grpItens As System.Windows.Forms.GroupBox
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents grdLotes As System.Windows.Forms.DataGridView
    Friend WithEvents colIdLote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescricaoLote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantidadeItensLote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatusLote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDataLote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grdItens As System.Windows.Forms.DataGridView
    Friend WithEvents txtPesquisa As System.Windows.Forms.TextBox
    Friend WithEvents cmbTipoPesquisa As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDataFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpDataInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkStatusCancelado As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatusFinalizado As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatusConcluido As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkData As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatusPendente As System.Windows.Forms.CheckBox
    Friend WithEvents colIDItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescricaoItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQtdPerifericos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatusItem As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
