<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDigitacao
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

    'OBSERVAÇÃO: o procedimento abaixo é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDigitacao))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grpItens = New System.Windows.Forms.GroupBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.colIDItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescricaoItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQtdPerifericos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEditarItem = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colCancelarItem = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colRemoverItem = New System.Windows.Forms.DataGridViewImageColumn()
        Me.grpProducao = New System.Windows.Forms.GroupBox()
        Me.btnMotivoCancelamentoLote = New sa_glo_Componentes.Botao()
        Me.btnAlteraQtdItens = New sa_glo_Componentes.Botao()
        Me.btnNovaProducao = New sa_glo_Componentes.Botao()
        Me.lblCliente = New System.Windows.Forms.Label()
        Me.lblDescricaoProduto = New System.Windows.Forms.Label()
        Me.txtQtd = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.txtProduto = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCriarLote = New sa_glo_Componentes.Botao()
        Me.grpPerifericos = New System.Windows.Forms.GroupBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grdPerifericos = New System.Windows.Forms.DataGridView()
        Me.colCodMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescricaoMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantidadeMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSerializado = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colDistribuir = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colEstoque = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colExcluirMat = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colSerializadoOk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSolicitarPerifericos = New sa_glo_Componentes.Botao()
        Me.btnAddPeriferico = New sa_glo_Componentes.Botao()
        Me.btnAgrup = New sa_glo_Componentes.Botao()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnConcluirProducao = New sa_glo_Componentes.Botao()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.btnFinalizar = New sa_glo_Componentes.Botao()
        Me.grpItens.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProducao.SuspendLayout()
        Me.grpPerifericos.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPerifericos, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo.Size = New System.Drawing.Size(797, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = "Lote (0)"
        Me.Titulo.Titulo = "Produção"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grpItens
        '
        Me.grpItens.Controls.Add(Me.PictureBox10)
        Me.grpItens.Controls.Add(Me.Label13)
        Me.grpItens.Controls.Add(Me.PictureBox9)
        Me.grpItens.Controls.Add(Me.Label12)
        Me.grpItens.Controls.Add(Me.PictureBox8)
        Me.grpItens.Controls.Add(Me.Label11)
        Me.grpItens.Controls.Add(Me.PictureBox11)
        Me.grpItens.Controls.Add(Me.Label14)
        Me.grpItens.Controls.Add(Me.grdItens)
        Me.grpItens.ForeColor = System.Drawing.Color.Navy
        Me.grpItens.Location = New System.Drawing.Point(12, 179)
        Me.grpItens.Name = "grpItens"
        Me.grpItens.Size = New System.Drawing.Size(779, 192)
        Me.grpItens.TabIndex = 6
        Me.grpItens.TabStop = False
        Me.grpItens.Text = "Itens"
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = My.Resources.Resources.navigate_minus
        Me.PictureBox10.Location = New System.Drawing.Point(443, 170)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox10.TabIndex = 40
        Me.PictureBox10.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(465, 171)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 15)
        Me.Label13.TabIndex = 39
        Me.Label13.Text = "Remover item"
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.Resources.document_delete
        Me.PictureBox9.Location = New System.Drawing.Point(272, 170)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox9.TabIndex = 38
        Me.PictureBox9.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(294, 171)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(139, 15)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Motivo do cancelamento"
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = My.Resources.Resources.Cancelar_p
        Me.PictureBox8.Location = New System.Drawing.Point(149, 170)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox8.TabIndex = 36
        Me.PictureBox8.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(171, 171)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 15)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Cancelar Item "
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = My.Resources.Resources.document_edit
        Me.PictureBox11.Location = New System.Drawing.Point(6, 170)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox11.TabIndex = 30
        Me.PictureBox11.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(28, 171)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(101, 15)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "Detalhes do item"
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.AllowUserToResizeRows = False
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIDItem, Me.colDescricaoItem, Me.colQtdPerifericos, Me.colStatusItem, Me.colEditarItem, Me.colCancelarItem, Me.colRemoverItem})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdItens.DefaultCellStyle = DataGridViewCellStyle1
        Me.grdItens.Location = New System.Drawing.Point(6, 20)
        Me.grdItens.Name = "grdItens"
        Me.grdItens.ReadOnly = True
        Me.grdItens.RowHeadersVisible = False
        Me.grdItens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdItens.Size = New System.Drawing.Size(764, 147)
        Me.grdItens.TabIndex = 7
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
        Me.colDescricaoItem.Width = 350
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
        'colEditarItem
        '
        Me.colEditarItem.HeaderText = "Detal."
        Me.colEditarItem.Name = "colEditarItem"
        Me.colEditarItem.ReadOnly = True
        Me.colEditarItem.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colEditarItem.Width = 50
        '
        'colCancelarItem
        '
        Me.colCancelarItem.HeaderText = "Canc."
        Me.colCancelarItem.Name = "colCancelarItem"
        Me.colCancelarItem.ReadOnly = True
        Me.colCancelarItem.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colCancelarItem.Width = 50
        '
        'colRemoverItem
        '
        Me.colRemoverItem.HeaderText = "Rem."
        Me.colRemoverItem.Name = "colRemoverItem"
        Me.colRemoverItem.ReadOnly = True
        Me.colRemoverItem.Width = 50
        '
        'grpProducao
        '
        Me.grpProducao.Controls.Add(Me.btnMotivoCancelamentoLote)
        Me.grpProducao.Controls.Add(Me.btnAlteraQtdItens)
        Me.grpProducao.Controls.Add(Me.btnNovaProducao)
        Me.grpProducao.Controls.Add(Me.lblCliente)
        Me.grpProducao.Controls.Add(Me.lblDescricaoProduto)
        Me.grpProducao.Controls.Add(Me.txtQtd)
        Me.grpProducao.Controls.Add(Me.Label3)
        Me.grpProducao.Controls.Add(Me.txtCliente)
        Me.grpProducao.Controls.Add(Me.txtProduto)
        Me.grpProducao.Controls.Add(Me.Label2)
        Me.grpProducao.Controls.Add(Me.Label1)
        Me.grpProducao.Controls.Add(Me.btnCriarLote)
        Me.grpProducao.ForeColor = System.Drawing.Color.Navy
        Me.grpProducao.Location = New System.Drawing.Point(12, 62)
        Me.grpProducao.Name = "grpProducao"
        Me.grpProducao.Size = New System.Drawing.Size(779, 111)
        Me.grpProducao.TabIndex = 1
        Me.grpProducao.TabStop = False
        Me.grpProducao.Text = "Produção"
        '
        'btnMotivoCancelamentoLote
        '
        Me.btnMotivoCancelamentoLote.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnMotivoCancelamentoLote.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnMotivoCancelamentoLote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnMotivoCancelamentoLote.CorFonte = System.Drawing.Color.Navy
        Me.btnMotivoCancelamentoLote.CorFonteClick = System.Drawing.Color.Navy
        Me.btnMotivoCancelamentoLote.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnMotivoCancelamentoLote.CorFonteHover = System.Drawing.Color.Navy
        Me.btnMotivoCancelamentoLote.CorFrente1 = System.Drawing.Color.White
        Me.btnMotivoCancelamentoLote.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnMotivoCancelamentoLote.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnMotivoCancelamentoLote.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnMotivoCancelamentoLote.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnMotivoCancelamentoLote.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnMotivoCancelamentoLote.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnMotivoCancelamentoLote.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnMotivoCancelamentoLote.CorFundo = System.Drawing.Color.DarkGray
        Me.btnMotivoCancelamentoLote.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnMotivoCancelamentoLote.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnMotivoCancelamentoLote.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnMotivoCancelamentoLote.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMotivoCancelamentoLote.CorSombraClick = System.Drawing.Color.Gray
        Me.btnMotivoCancelamentoLote.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnMotivoCancelamentoLote.CorSombraHover = System.Drawing.Color.White
        Me.btnMotivoCancelamentoLote.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMotivoCancelamentoLote.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMotivoCancelamentoLote.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMotivoCancelamentoLote.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMotivoCancelamentoLote.Imagem = My.Resources.Resources.document_delete1
        Me.btnMotivoCancelamentoLote.Location = New System.Drawing.Point(307, 70)
        Me.btnMotivoCancelamentoLote.Name = "btnMotivoCancelamentoLote"
        Me.btnMotivoCancelamentoLote.RedimensionarImagem = True
        Me.btnMotivoCancelamentoLote.Size = New System.Drawing.Size(148, 29)
        Me.btnMotivoCancelamentoLote.TabIndex = 10
        Me.btnMotivoCancelamentoLote.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnMotivoCancelamentoLote.Texto = "      &Mot. do Cancel."
        '
        'btnAlteraQtdItens
        '
        Me.btnAlteraQtdItens.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnAlteraQtdItens.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAlteraQtdItens.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAlteraQtdItens.CorFonte = System.Drawing.Color.Navy
        Me.btnAlteraQtdItens.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAlteraQtdItens.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAlteraQtdItens.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAlteraQtdItens.CorFrente1 = System.Drawing.Color.White
        Me.btnAlteraQtdItens.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAlteraQtdItens.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAlteraQtdItens.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAlteraQtdItens.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAlteraQtdItens.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAlteraQtdItens.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAlteraQtdItens.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAlteraQtdItens.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAlteraQtdItens.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAlteraQtdItens.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAlteraQtdItens.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAlteraQtdItens.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAlteraQtdItens.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAlteraQtdItens.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAlteraQtdItens.CorSombraHover = System.Drawing.Color.White
        Me.btnAlteraQtdItens.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraQtdItens.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraQtdItens.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraQtdItens.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlteraQtdItens.Imagem = My.Resources.Resources.refresh
        Me.btnAlteraQtdItens.Location = New System.Drawing.Point(272, 70)
        Me.btnAlteraQtdItens.Name = "btnAlteraQtdItens"
        Me.btnAlteraQtdItens.RedimensionarImagem = True
        Me.btnAlteraQtdItens.Size = New System.Drawing.Size(29, 29)
        Me.btnAlteraQtdItens.TabIndex = 5
        Me.btnAlteraQtdItens.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAlteraQtdItens.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnAlteraQtdItens, "Alterar quantidade dos itens do lote.")
        '
        'btnNovaProducao
        '
        Me.btnNovaProducao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnNovaProducao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnNovaProducao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnNovaProducao.CorFonte = System.Drawing.Color.Navy
        Me.btnNovaProducao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnNovaProducao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnNovaProducao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnNovaProducao.CorFrente1 = System.Drawing.Color.White
        Me.btnNovaProducao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnNovaProducao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnNovaProducao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnNovaProducao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnNovaProducao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnNovaProducao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnNovaProducao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnNovaProducao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnNovaProducao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnNovaProducao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnNovaProducao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnNovaProducao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNovaProducao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnNovaProducao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnNovaProducao.CorSombraHover = System.Drawing.Color.White
        Me.btnNovaProducao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovaProducao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovaProducao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovaProducao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovaProducao.Imagem = My.Resources.Resources.box_new
        Me.btnNovaProducao.Location = New System.Drawing.Point(622, 70)
        Me.btnNovaProducao.Name = "btnNovaProducao"
        Me.btnNovaProducao.RedimensionarImagem = True
        Me.btnNovaProducao.Size = New System.Drawing.Size(148, 29)
        Me.btnNovaProducao.TabIndex = 6
        Me.btnNovaProducao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnNovaProducao.Texto = "      &Nova Produção"
        '
        'lblCliente
        '
        Me.lblCliente.AutoSize = True
        Me.lblCliente.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCliente.Location = New System.Drawing.Point(271, 23)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(121, 15)
        Me.lblCliente.TabIndex = 9
        Me.lblCliente.Text = "Razão Social Cliente"
        '
        'lblDescricaoProduto
        '
        Me.lblDescricaoProduto.AutoSize = True
        Me.lblDescricaoProduto.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricaoProduto.Location = New System.Drawing.Point(271, 50)
        Me.lblDescricaoProduto.Name = "lblDescricaoProduto"
        Me.lblDescricaoProduto.Size = New System.Drawing.Size(126, 15)
        Me.lblDescricaoProduto.TabIndex = 6
        Me.lblDescricaoProduto.Text = "Descrição do Produto"
        '
        'txtQtd
        '
        Me.txtQtd.Location = New System.Drawing.Point(130, 74)
        Me.txtQtd.MaxLength = 5
        Me.txtQtd.Name = "txtQtd"
        Me.txtQtd.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtQtd.Size = New System.Drawing.Size(135, 21)
        Me.txtQtd.TabIndex = 4
        Me.txtQtd.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Quantidade:"
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(130, 20)
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(135, 21)
        Me.txtCliente.TabIndex = 2
        '
        'txtProduto
        '
        Me.txtProduto.Location = New System.Drawing.Point(130, 47)
        Me.txtProduto.Name = "txtProduto"
        Me.txtProduto.Size = New System.Drawing.Size(135, 21)
        Me.txtProduto.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Código do Cliente:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Código do Produto:"
        '
        'btnCriarLote
        '
        Me.btnCriarLote.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnCriarLote.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCriarLote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCriarLote.CorFonte = System.Drawing.Color.Navy
        Me.btnCriarLote.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCriarLote.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCriarLote.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCriarLote.CorFrente1 = System.Drawing.Color.White
        Me.btnCriarLote.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCriarLote.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCriarLote.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCriarLote.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCriarLote.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCriarLote.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCriarLote.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCriarLote.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCriarLote.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCriarLote.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCriarLote.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCriarLote.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCriarLote.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCriarLote.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCriarLote.CorSombraHover = System.Drawing.Color.White
        Me.btnCriarLote.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCriarLote.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCriarLote.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCriarLote.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCriarLote.Imagem = My.Resources.Resources.box_add
        Me.btnCriarLote.Location = New System.Drawing.Point(461, 70)
        Me.btnCriarLote.Name = "btnCriarLote"
        Me.btnCriarLote.RedimensionarImagem = True
        Me.btnCriarLote.Size = New System.Drawing.Size(148, 29)
        Me.btnCriarLote.TabIndex = 5
        Me.btnCriarLote.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCriarLote.Texto = "      &Criar Produção"
        '
        'grpPerifericos
        '
        Me.grpPerifericos.Controls.Add(Me.PictureBox7)
        Me.grpPerifericos.Controls.Add(Me.Label10)
        Me.grpPerifericos.Controls.Add(Me.PictureBox5)
        Me.grpPerifericos.Controls.Add(Me.Label8)
        Me.grpPerifericos.Controls.Add(Me.PictureBox6)
        Me.grpPerifericos.Controls.Add(Me.Label9)
        Me.grpPerifericos.Controls.Add(Me.PictureBox3)
        Me.grpPerifericos.Controls.Add(Me.Label6)
        Me.grpPerifericos.Controls.Add(Me.PictureBox4)
        Me.grpPerifericos.Controls.Add(Me.Label7)
        Me.grpPerifericos.Controls.Add(Me.PictureBox2)
        Me.grpPerifericos.Controls.Add(Me.Label5)
        Me.grpPerifericos.Controls.Add(Me.PictureBox1)
        Me.grpPerifericos.Controls.Add(Me.Label4)
        Me.grpPerifericos.Controls.Add(Me.grdPerifericos)
        Me.grpPerifericos.Controls.Add(Me.btnSolicitarPerifericos)
        Me.grpPerifericos.Controls.Add(Me.btnAddPeriferico)
        Me.grpPerifericos.Controls.Add(Me.btnAgrup)
        Me.grpPerifericos.ForeColor = System.Drawing.Color.Navy
        Me.grpPerifericos.Location = New System.Drawing.Point(12, 377)
        Me.grpPerifericos.Name = "grpPerifericos"
        Me.grpPerifericos.Size = New System.Drawing.Size(779, 256)
        Me.grpPerifericos.TabIndex = 8
        Me.grpPerifericos.TabStop = False
        Me.grpPerifericos.Text = "Periféricos"
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.Cancelar_p
        Me.PictureBox7.Location = New System.Drawing.Point(477, 217)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.TabIndex = 28
        Me.PictureBox7.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(499, 218)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 15)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Excluir Periférico"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.Ok_p
        Me.PictureBox5.Location = New System.Drawing.Point(329, 217)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.TabIndex = 24
        Me.PictureBox5.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(351, 218)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 15)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Estoque Ok"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.Cuidado
        Me.PictureBox6.Location = New System.Drawing.Point(329, 234)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox6.TabIndex = 22
        Me.PictureBox6.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(351, 235)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 15)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Estoque Insuficiente"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.boxAtencao_p
        Me.PictureBox3.Location = New System.Drawing.Point(169, 234)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 20
        Me.PictureBox3.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(191, 235)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 15)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Distribuição Pendente"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.box_Ok
        Me.PictureBox4.Location = New System.Drawing.Point(169, 217)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.TabIndex = 18
        Me.PictureBox4.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(191, 218)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 15)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Distribuição Ok"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.PodutoAtencao_p
        Me.PictureBox2.Location = New System.Drawing.Point(6, 234)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 16
        Me.PictureBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(28, 235)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 15)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Serialização Pendente"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ProdutoOK
        Me.PictureBox1.Location = New System.Drawing.Point(6, 217)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(28, 218)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 15)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Serialização Ok"
        '
        'grdPerifericos
        '
        Me.grdPerifericos.AllowUserToAddRows = False
        Me.grdPerifericos.AllowUserToDeleteRows = False
        Me.grdPerifericos.AllowUserToResizeRows = False
        Me.grdPerifericos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPerifericos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCodMat, Me.colDescricaoMat, Me.colQuantidadeMat, Me.colSerializado, Me.colDistribuir, Me.colEstoque, Me.colExcluirMat, Me.colSerializadoOk})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPerifericos.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdPerifericos.Location = New System.Drawing.Point(6, 52)
        Me.grdPerifericos.Name = "grdPerifericos"
        Me.grdPerifericos.ReadOnly = True
        Me.grdPerifericos.RowHeadersVisible = False
        Me.grdPerifericos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdPerifericos.Size = New System.Drawing.Size(764, 163)
        Me.grdPerifericos.TabIndex = 12
        Me.grdPerifericos.TabStop = False
        '
        'colCodMat
        '
        Me.colCodMat.Frozen = True
        Me.colCodMat.HeaderText = "Código"
        Me.colCodMat.Name = "colCodMat"
        Me.colCodMat.ReadOnly = True
        Me.colCodMat.Width = 120
        '
        'colDescricaoMat
        '
        Me.colDescricaoMat.HeaderText = "Descrição"
        Me.colDescricaoMat.Name = "colDescricaoMat"
        Me.colDescricaoMat.ReadOnly = True
        Me.colDescricaoMat.Width = 330
        '
        'colQuantidadeMat
        '
        Me.colQuantidadeMat.HeaderText = "Quantidade"
        Me.colQuantidadeMat.Name = "colQuantidadeMat"
        Me.colQuantidadeMat.ReadOnly = True
        Me.colQuantidadeMat.Width = 80
        '
        'colSerializado
        '
        Me.colSerializado.HeaderText = "Ser."
        Me.colSerializado.Name = "colSerializado"
        Me.colSerializado.ReadOnly = True
        Me.colSerializado.ToolTipText = "Serialização"
        Me.colSerializado.Width = 50
        '
        'colDistribuir
        '
        Me.colDistribuir.HeaderText = "Dist."
        Me.colDistribuir.Name = "colDistribuir"
        Me.colDistribuir.ReadOnly = True
        Me.colDistribuir.ToolTipText = "Dsitribuição"
        Me.colDistribuir.Width = 50
        '
        'colEstoque
        '
        Me.colEstoque.HeaderText = "Est."
        Me.colEstoque.Name = "colEstoque"
        Me.colEstoque.ReadOnly = True
        Me.colEstoque.ToolTipText = "Estoque"
        Me.colEstoque.Width = 50
        '
        'colExcluirMat
        '
        Me.colExcluirMat.HeaderText = "Exc."
        Me.colExcluirMat.Name = "colExcluirMat"
        Me.colExcluirMat.ReadOnly = True
        Me.colExcluirMat.ToolTipText = "Excluir Periférico"
        Me.colExcluirMat.Width = 50
        '
        'colSerializadoOk
        '
        Me.colSerializadoOk.HeaderText = "colSerializadoOk"
        Me.colSerializadoOk.Name = "colSerializadoOk"
        Me.colSerializadoOk.ReadOnly = True
        Me.colSerializadoOk.Visible = False
        '
        'btnSolicitarPerifericos
        '
        Me.btnSolicitarPerifericos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSolicitarPerifericos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSolicitarPerifericos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSolicitarPerifericos.CorFonte = System.Drawing.Color.Navy
        Me.btnSolicitarPerifericos.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSolicitarPerifericos.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSolicitarPerifericos.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSolicitarPerifericos.CorFrente1 = System.Drawing.Color.White
        Me.btnSolicitarPerifericos.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSolicitarPerifericos.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSolicitarPerifericos.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSolicitarPerifericos.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSolicitarPerifericos.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSolicitarPerifericos.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSolicitarPerifericos.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSolicitarPerifericos.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSolicitarPerifericos.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSolicitarPerifericos.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSolicitarPerifericos.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSolicitarPerifericos.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSolicitarPerifericos.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSolicitarPerifericos.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSolicitarPerifericos.CorSombraHover = System.Drawing.Color.White
        Me.btnSolicitarPerifericos.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSolicitarPerifericos.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSolicitarPerifericos.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSolicitarPerifericos.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSolicitarPerifericos.Imagem = CType(resources.GetObject("btnSolicitarPerifericos.Imagem"), System.Drawing.Image)
        Me.btnSolicitarPerifericos.Location = New System.Drawing.Point(615, 17)
        Me.btnSolicitarPerifericos.Name = "btnSolicitarPerifericos"
        Me.btnSolicitarPerifericos.RedimensionarImagem = True
        Me.btnSolicitarPerifericos.Size = New System.Drawing.Size(155, 29)
        Me.btnSolicitarPerifericos.TabIndex = 11
        Me.btnSolicitarPerifericos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSolicitarPerifericos.Texto = "     So&licitar Periféricos"
        '
        'btnAddPeriferico
        '
        Me.btnAddPeriferico.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnAddPeriferico.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAddPeriferico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAddPeriferico.CorFonte = System.Drawing.Color.Navy
        Me.btnAddPeriferico.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAddPeriferico.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAddPeriferico.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAddPeriferico.CorFrente1 = System.Drawing.Color.White
        Me.btnAddPeriferico.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAddPeriferico.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAddPeriferico.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAddPeriferico.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAddPeriferico.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAddPeriferico.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAddPeriferico.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAddPeriferico.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAddPeriferico.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAddPeriferico.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAddPeriferico.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAddPeriferico.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAddPeriferico.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAddPeriferico.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAddPeriferico.CorSombraHover = System.Drawing.Color.White
        Me.btnAddPeriferico.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAddPeriferico.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAddPeriferico.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAddPeriferico.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAddPeriferico.Imagem = CType(resources.GetObject("btnAddPeriferico.Imagem"), System.Drawing.Image)
        Me.btnAddPeriferico.Location = New System.Drawing.Point(461, 17)
        Me.btnAddPeriferico.Name = "btnAddPeriferico"
        Me.btnAddPeriferico.RedimensionarImagem = True
        Me.btnAddPeriferico.Size = New System.Drawing.Size(148, 29)
        Me.btnAddPeriferico.TabIndex = 10
        Me.btnAddPeriferico.Tag = ""
        Me.btnAddPeriferico.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAddPeriferico.Texto = "   &Produto"
        '
        'btnAgrup
        '
        Me.btnAgrup.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnAgrup.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAgrup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAgrup.CorFonte = System.Drawing.Color.Navy
        Me.btnAgrup.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAgrup.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAgrup.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAgrup.CorFrente1 = System.Drawing.Color.White
        Me.btnAgrup.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAgrup.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAgrup.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAgrup.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAgrup.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAgrup.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAgrup.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAgrup.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAgrup.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAgrup.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAgrup.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAgrup.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAgrup.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAgrup.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAgrup.CorSombraHover = System.Drawing.Color.White
        Me.btnAgrup.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgrup.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgrup.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgrup.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgrup.Imagem = CType(resources.GetObject("btnAgrup.Imagem"), System.Drawing.Image)
        Me.btnAgrup.Location = New System.Drawing.Point(307, 17)
        Me.btnAgrup.Name = "btnAgrup"
        Me.btnAgrup.RedimensionarImagem = True
        Me.btnAgrup.Size = New System.Drawing.Size(148, 29)
        Me.btnAgrup.TabIndex = 9
        Me.btnAgrup.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAgrup.Texto = "      &Agrupamento"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Imagem = CType(resources.GetObject("btnSair.Imagem"), System.Drawing.Image)
        Me.btnSair.Location = New System.Drawing.Point(643, 639)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(148, 29)
        Me.btnSair.TabIndex = 17
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "  &Sair"
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnImprimir.Enabled = False
        Me.btnImprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.Imagem = CType(resources.GetObject("btnImprimir.Imagem"), System.Drawing.Image)
        Me.btnImprimir.Location = New System.Drawing.Point(335, 639)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = False
        Me.btnImprimir.Size = New System.Drawing.Size(148, 29)
        Me.btnImprimir.TabIndex = 15
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImprimir.Texto = "      &Imprimir Etiquetas"
        '
        'btnConcluirProducao
        '
        Me.btnConcluirProducao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConcluirProducao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnConcluirProducao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConcluirProducao.CorFonte = System.Drawing.Color.Navy
        Me.btnConcluirProducao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConcluirProducao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConcluirProducao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConcluirProducao.CorFrente1 = System.Drawing.Color.White
        Me.btnConcluirProducao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConcluirProducao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConcluirProducao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConcluirProducao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConcluirProducao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConcluirProducao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConcluirProducao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConcluirProducao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConcluirProducao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConcluirProducao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConcluirProducao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConcluirProducao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConcluirProducao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConcluirProducao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConcluirProducao.CorSombraHover = System.Drawing.Color.White
        Me.btnConcluirProducao.Enabled = False
        Me.btnConcluirProducao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConcluirProducao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConcluirProducao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConcluirProducao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConcluirProducao.Imagem = CType(resources.GetObject("btnConcluirProducao.Imagem"), System.Drawing.Image)
        Me.btnConcluirProducao.Location = New System.Drawing.Point(181, 639)
        Me.btnConcluirProducao.Name = "btnConcluirProducao"
        Me.btnConcluirProducao.RedimensionarImagem = True
        Me.btnConcluirProducao.Size = New System.Drawing.Size(148, 29)
        Me.btnConcluirProducao.TabIndex = 14
        Me.btnConcluirProducao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnConcluirProducao.Texto = "     C&oncluir Produção"
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCancelar.CorFonte = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCancelar.CorFrente1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCancelar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCancelar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCancelar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancelar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCancelar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCancelar.CorSombraHover = System.Drawing.Color.White
        Me.btnCancelar.Enabled = False
        Me.btnCancelar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.Imagem = CType(resources.GetObject("btnCancelar.Imagem"), System.Drawing.Image)
        Me.btnCancelar.Location = New System.Drawing.Point(27, 639)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(148, 29)
        Me.btnCancelar.TabIndex = 13
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "     Canc&elar Produção"
        '
        'btnFinalizar
        '
        Me.btnFinalizar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnFinalizar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFinalizar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFinalizar.CorFonte = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFrente1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFinalizar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFinalizar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFinalizar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFinalizar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFinalizar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFinalizar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFinalizar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFinalizar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFinalizar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFinalizar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFinalizar.CorSombraHover = System.Drawing.Color.White
        Me.btnFinalizar.Enabled = False
        Me.btnFinalizar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.Imagem = CType(resources.GetObject("btnFinalizar.Imagem"), System.Drawing.Image)
        Me.btnFinalizar.Location = New System.Drawing.Point(489, 639)
        Me.btnFinalizar.Name = "btnFinalizar"
        Me.btnFinalizar.RedimensionarImagem = True
        Me.btnFinalizar.Size = New System.Drawing.Size(148, 29)
        Me.btnFinalizar.TabIndex = 16
        Me.btnFinalizar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFinalizar.Texto = "     &Finalizar Produção"
        '
        'frmDigitacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(803, 690)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grpPerifericos)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.grpItens)
        Me.Controls.Add(Me.btnConcluirProducao)
        Me.Controls.Add(Me.grpProducao)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnFinalizar)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmDigitacao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SSForm1"
        Me.grpItens.ResumeLayout(False)
        Me.grpItens.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProducao.ResumeLayout(False)
        Me.grpProducao.PerformLayout()
        Me.grpPerifericos.ResumeLayout(False)
        Me.grpPerifericos.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPerifericos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnAddPeriferico As sa_glo_Componentes.Botao
    Friend WithEvents btnAgrup As sa_glo_Componentes.Botao
    Friend WithEvents grpItens As System.Windows.Forms.GroupBox
    Friend WithEvents grdItens As System.Windows.Forms.DataGridView
    Friend WithEvents grpProducao As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents btnFinalizar As sa_glo_Componentes.Botao
    Friend WithEvents btnSolicitarPerifericos As sa_glo_Componentes.Botao
    Friend WithEvents btnCriarLote As sa_glo_Componentes.Botao
    Friend WithEvents txtQtd As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCliente As System.Windows.Forms.TextBox
    Friend WithEvents txtProduto As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDescricaoProduto As System.Windows.Forms.Label
    Friend WithEvents btnConcluirProducao As sa_glo_Componentes.Botao
    Friend WithEvents grpPerifericos As System.Windows.Forms.GroupBox
    Friend WithEvents grdPerifericos As System.Windows.Forms.DataGridView
    Friend WithEvents lblCliente As System.Windows.Forms.Label
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnNovaProducao As sa_glo_Componentes.Botao
    Friend WithEvents btnAlteraQtdItens As sa_glo_Componentes.Botao
    Friend WithEvents colCodMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescricaoMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantidadeMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSerializado As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colDistribuir As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colEstoque As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colExcluirMat As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colSerializadoOk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnMotivoCancelamentoLote As sa_glo_Componentes.Botao
    Friend WithEvents colIDItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescricaoItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQtdPerifericos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatusItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEditarItem As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colCancelarItem As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colRemoverItem As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
