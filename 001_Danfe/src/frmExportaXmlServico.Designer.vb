<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportaXmlServico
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportaXmlServico))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnFiltrar = New sa_glo_Componentes.Botao()
        Me.txtCodigoCliente = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.grdDocumentos = New System.Windows.Forms.DataGridView()
        Me.colSel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colNumero = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChave = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRps = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNomePart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnExportarXml = New sa_glo_Componentes.Botao()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.mnuMenuContexto = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.grdDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMenuContexto.SuspendLayout()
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
        Me.Titulo.Menu = Nothing
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(1074, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Exportação do Xml de Serviço"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Location = New System.Drawing.Point(914, 431)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(154, 32)
        Me.btnSair.TabIndex = 17
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "  &Sair"
        '
        'btnFiltrar
        '
        Me.btnFiltrar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnFiltrar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnFiltrar.Location = New System.Drawing.Point(273, 89)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.RedimensionarImagem = True
        Me.btnFiltrar.Size = New System.Drawing.Size(111, 32)
        Me.btnFiltrar.TabIndex = 57
        Me.btnFiltrar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFiltrar.Texto = "     &Pesquisar"
        '
        'txtCodigoCliente
        '
        Me.txtCodigoCliente.Location = New System.Drawing.Point(152, 96)
        Me.txtCodigoCliente.Name = "txtCodigoCliente"
        Me.txtCodigoCliente.Size = New System.Drawing.Size(95, 21)
        Me.txtCodigoCliente.TabIndex = 56
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 15)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "Código do cliente:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 15)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "Data da emissão:"
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(273, 62)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(95, 21)
        Me.dtpDataFinal.TabIndex = 60
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(152, 62)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(95, 21)
        Me.dtpDataInicial.TabIndex = 59
        '
        'grdDocumentos
        '
        Me.grdDocumentos.AllowUserToAddRows = False
        Me.grdDocumentos.AllowUserToDeleteRows = False
        Me.grdDocumentos.AllowUserToResizeRows = False
        Me.grdDocumentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdDocumentos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSel, Me.colNumero, Me.colChave, Me.colData, Me.colValor, Me.colPart, Me.colRps, Me.colNomePart})
        Me.grdDocumentos.Location = New System.Drawing.Point(12, 139)
        Me.grdDocumentos.MultiSelect = False
        Me.grdDocumentos.Name = "grdDocumentos"
        Me.grdDocumentos.RowHeadersVisible = False
        Me.grdDocumentos.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdDocumentos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDocumentos.Size = New System.Drawing.Size(1056, 286)
        Me.grdDocumentos.TabIndex = 62
        '
        'colSel
        '
        Me.colSel.Frozen = True
        Me.colSel.HeaderText = "Sel."
        Me.colSel.Name = "colSel"
        Me.colSel.Width = 40
        '
        'colNumero
        '
        Me.colNumero.Frozen = True
        Me.colNumero.HeaderText = "Numero"
        Me.colNumero.Name = "colNumero"
        Me.colNumero.ReadOnly = True
        Me.colNumero.Width = 80
        '
        'colChave
        '
        Me.colChave.Frozen = True
        Me.colChave.HeaderText = "Chave NFe"
        Me.colChave.Name = "colChave"
        Me.colChave.ReadOnly = True
        Me.colChave.Width = 90
        '
        'colData
        '
        Me.colData.Frozen = True
        Me.colData.HeaderText = "Data Emissão"
        Me.colData.Name = "colData"
        Me.colData.ReadOnly = True
        Me.colData.Width = 110
        '
        'colValor
        '
        Me.colValor.Frozen = True
        Me.colValor.HeaderText = "Valor"
        Me.colValor.Name = "colValor"
        Me.colValor.Width = 70
        '
        'colPart
        '
        Me.colPart.Frozen = True
        Me.colPart.HeaderText = "Cód. Cliente"
        Me.colPart.Name = "colPart"
        Me.colPart.ReadOnly = True
        '
        'colRps
        '
        Me.colRps.Frozen = True
        Me.colRps.HeaderText = "RPS"
        Me.colRps.Name = "colRps"
        Me.colRps.Width = 35
        '
        'colNomePart
        '
        Me.colNomePart.HeaderText = "Nome Cliente"
        Me.colNomePart.Name = "colNomePart"
        Me.colNomePart.ReadOnly = True
        Me.colNomePart.Width = 527
        '
        'btnExportarXml
        '
        Me.btnExportarXml.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnExportarXml.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnExportarXml.Location = New System.Drawing.Point(754, 431)
        Me.btnExportarXml.Name = "btnExportarXml"
        Me.btnExportarXml.RedimensionarImagem = True
        Me.btnExportarXml.Size = New System.Drawing.Size(154, 32)
        Me.btnExportarXml.TabIndex = 63
        Me.btnExportarXml.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnExportarXml.Texto = "    &Exportar XML"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(253, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 15)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "a"
        '
        'mnuMenuContexto
        '
        Me.mnuMenuContexto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcarTodosToolStripMenuItem, Me.DesmarcarTodosToolStripMenuItem})
        Me.mnuMenuContexto.Name = "ContextMenuStrip1"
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
        'frmExportaXmlServico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1080, 494)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnExportarXml)
        Me.Controls.Add(Me.grdDocumentos)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpDataFinal)
        Me.Controls.Add(Me.dtpDataInicial)
        Me.Controls.Add(Me.btnFiltrar)
        Me.Controls.Add(Me.txtCodigoCliente)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmExportaXmlServico"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "00000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000"
        CType(Me.grdDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMenuContexto.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnFiltrar As sa_glo_Componentes.Botao
    Friend WithEvents txtCodigoCliente As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents dtpDataFinal As DateTimePicker
    Friend WithEvents dtpDataInicial As DateTimePicker
    Friend WithEvents grdDocumentos As DataGridView
    Friend WithEvents btnExportarXml As sa_glo_Componentes.Botao
    Friend WithEvents Label8 As Label
    Friend WithEvents mnuMenuContexto As ContextMenuStrip
    Friend WithEvents MarcarTodosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DesmarcarTodosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents colSel As DataGridViewCheckBoxColumn
    Friend WithEvents colNumero As DataGridViewTextBoxColumn
    Friend WithEvents colChave As DataGridViewTextBoxColumn
    Friend WithEvents colData As DataGridViewTextBoxColumn
    Friend WithEvents colValor As DataGridViewTextBoxColumn
    Friend WithEvents colPart As DataGridViewTextBoxColumn
    Friend WithEvents colRps As DataGridViewTextBoxColumn
    Friend WithEvents colNomePart As DataGridViewTextBoxColumn
End Class
