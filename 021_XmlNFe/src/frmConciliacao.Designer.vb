Partial Class frmConciliacao
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grdConcilia = New System.Windows.Forms.DataGridView()
        Me.colStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colCodigoItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantidadePed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValorUnitPedido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValorTotalPedido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantidadeRecebida = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValorUnitarioRecebido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValorTotalRecebido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAuxStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grdSobra = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnVisualizar = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btCancelar = New sa_glo_Componentes.Botao()
        Me.btOk = New sa_glo_Componentes.Botao()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        CType(Me.grdConcilia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSobra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdConcilia
        '
        Me.grdConcilia.AllowUserToAddRows = False
        Me.grdConcilia.AllowUserToDeleteRows = False
        Me.grdConcilia.AllowUserToOrderColumns = True
        Me.grdConcilia.BackgroundColor = System.Drawing.Color.White
        Me.grdConcilia.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdConcilia.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colStatus, Me.colCodigoItem, Me.colDescItem, Me.colQuantidadePed, Me.colValorUnitPedido, Me.colValorTotalPedido, Me.colQuantidadeRecebida, Me.colValorUnitarioRecebido, Me.colValorTotalRecebido, Me.colAuxStatus})
        Me.grdConcilia.Location = New System.Drawing.Point(12, 56)
        Me.grdConcilia.Name = "grdConcilia"
        Me.grdConcilia.ReadOnly = True
        Me.grdConcilia.Size = New System.Drawing.Size(926, 315)
        Me.grdConcilia.TabIndex = 40
        '
        'colStatus
        '
        Me.colStatus.Frozen = True
        Me.colStatus.HeaderText = ""
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        Me.colStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colStatus.Width = 20
        '
        'colCodigoItem
        '
        Me.colCodigoItem.Frozen = True
        Me.colCodigoItem.HeaderText = "Cod. Item"
        Me.colCodigoItem.Name = "colCodigoItem"
        Me.colCodigoItem.ReadOnly = True
        '
        'colDescItem
        '
        Me.colDescItem.HeaderText = "Desc. Item"
        Me.colDescItem.Name = "colDescItem"
        Me.colDescItem.ReadOnly = True
        Me.colDescItem.Width = 120
        '
        'colQuantidadePed
        '
        Me.colQuantidadePed.HeaderText = "Qtd. Pedida"
        Me.colQuantidadePed.Name = "colQuantidadePed"
        Me.colQuantidadePed.ReadOnly = True
        '
        'colValorUnitPedido
        '
        Me.colValorUnitPedido.HeaderText = "Val. Unit. Ped."
        Me.colValorUnitPedido.Name = "colValorUnitPedido"
        Me.colValorUnitPedido.ReadOnly = True
        '
        'colValorTotalPedido
        '
        Me.colValorTotalPedido.HeaderText = "Val. Tot. Ped."
        Me.colValorTotalPedido.Name = "colValorTotalPedido"
        Me.colValorTotalPedido.ReadOnly = True
        '
        'colQuantidadeRecebida
        '
        Me.colQuantidadeRecebida.HeaderText = "Qtd. Recebida."
        Me.colQuantidadeRecebida.Name = "colQuantidadeRecebida"
        Me.colQuantidadeRecebida.ReadOnly = True
        Me.colQuantidadeRecebida.Width = 110
        '
        'colValorUnitarioRecebido
        '
        Me.colValorUnitarioRecebido.HeaderText = "Val. Unit. Rec."
        Me.colValorUnitarioRecebido.Name = "colValorUnitarioRecebido"
        Me.colValorUnitarioRecebido.ReadOnly = True
        Me.colValorUnitarioRecebido.Width = 110
        '
        'colValorTotalRecebido
        '
        Me.colValorTotalRecebido.HeaderText = "Val. tot. Rec."
        Me.colValorTotalRecebido.Name = "colValorTotalRecebido"
        Me.colValorTotalRecebido.ReadOnly = True
        Me.colValorTotalRecebido.Width = 110
        '
        'colAuxStatus
        '
        Me.colAuxStatus.HeaderText = "StatusAux"
        Me.colAuxStatus.Name = "colAuxStatus"
        Me.colAuxStatus.ReadOnly = True
        Me.colAuxStatus.Visible = False
        '
        'grdSobra
        '
        Me.grdSobra.AllowUserToAddRows = False
        Me.grdSobra.AllowUserToDeleteRows = False
        Me.grdSobra.AllowUserToOrderColumns = True
        Me.grdSobra.BackgroundColor = System.Drawing.Color.White
        Me.grdSobra.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSobra.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8})
        Me.grdSobra.Location = New System.Drawing.Point(12, 424)
        Me.grdSobra.Name = "grdSobra"
        Me.grdSobra.ReadOnly = True
        Me.grdSobra.Size = New System.Drawing.Size(926, 138)
        Me.grdSobra.TabIndex = 44
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Cod. Item"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Desc. Item"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 220
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "Qtd. Recebida."
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 110
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Val. Unit. Rec."
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 110
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "Val. tot. Rec."
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 110
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(12, 405)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 16)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Itens não pedidos:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(12, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Itens pedidos:"
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.Size = New System.Drawing.Size(944, 32)
        Me.Titulo1.TabIndex = 47
        Me.Titulo1.TabStop = False
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Conciliação de NF-e e Pedido de Compra."
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnVisualizar
        '
        Me.btnVisualizar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnVisualizar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnVisualizar.Location = New System.Drawing.Point(614, 568)
        Me.btnVisualizar.Name = "btnVisualizar"
        Me.btnVisualizar.RedimensionarImagem = True
        Me.btnVisualizar.Size = New System.Drawing.Size(104, 29)
        Me.btnVisualizar.TabIndex = 2
        Me.btnVisualizar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnVisualizar.Texto = "    &Visualizar"
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnImprimir.Location = New System.Drawing.Point(504, 568)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(104, 29)
        Me.btnImprimir.TabIndex = 1
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImprimir.Texto = "  &Imprimir"
        '
        'btCancelar
        '
        Me.btCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btCancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btCancelar.CorFonte = System.Drawing.Color.Navy
        Me.btCancelar.CorFonteClick = System.Drawing.Color.Navy
        Me.btCancelar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btCancelar.CorFonteHover = System.Drawing.Color.Navy
        Me.btCancelar.CorFrente1 = System.Drawing.Color.White
        Me.btCancelar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btCancelar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btCancelar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btCancelar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btCancelar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btCancelar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btCancelar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btCancelar.CorFundo = System.Drawing.Color.DarkGray
        Me.btCancelar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btCancelar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btCancelar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btCancelar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btCancelar.CorSombraClick = System.Drawing.Color.Gray
        Me.btCancelar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btCancelar.CorSombraHover = System.Drawing.Color.White
        Me.btCancelar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btCancelar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btCancelar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btCancelar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btCancelar.Imagem = My.Resources.Resources.Cancel
        Me.btCancelar.Location = New System.Drawing.Point(834, 568)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.RedimensionarImagem = True
        Me.btCancelar.Size = New System.Drawing.Size(104, 29)
        Me.btCancelar.TabIndex = 4
        Me.btCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btCancelar.Texto = "  &Cancelar"
        '
        'btOk
        '
        Me.btOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btOk.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btOk.CorFonte = System.Drawing.Color.Navy
        Me.btOk.CorFonteClick = System.Drawing.Color.Navy
        Me.btOk.CorFonteFocus = System.Drawing.Color.Navy
        Me.btOk.CorFonteHover = System.Drawing.Color.Navy
        Me.btOk.CorFrente1 = System.Drawing.Color.White
        Me.btOk.CorFrente2 = System.Drawing.Color.LightGray
        Me.btOk.CorFrenteClick1 = System.Drawing.Color.White
        Me.btOk.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btOk.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btOk.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btOk.CorFrenteHover1 = System.Drawing.Color.White
        Me.btOk.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btOk.CorFundo = System.Drawing.Color.DarkGray
        Me.btOk.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btOk.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btOk.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btOk.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btOk.CorSombraClick = System.Drawing.Color.Gray
        Me.btOk.CorSombraFocus = System.Drawing.Color.Blue
        Me.btOk.CorSombraHover = System.Drawing.Color.White
        Me.btOk.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.Imagem = My.Resources.Resources.Ok
        Me.btOk.Location = New System.Drawing.Point(724, 568)
        Me.btOk.Name = "btOk"
        Me.btOk.RedimensionarImagem = True
        Me.btOk.Size = New System.Drawing.Size(104, 29)
        Me.btOk.TabIndex = 3
        Me.btOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btOk.Texto = "    C&onfirmar"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Ok_P
        Me.PictureBox1.Location = New System.Drawing.Point(86, 374)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 49
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(12, 374)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 16)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Legenda:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(108, 374)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 16)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "= Item Ok"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(205, 374)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "= Falta"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.Cancel_P
        Me.PictureBox2.Location = New System.Drawing.Point(183, 374)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 51
        Me.PictureBox2.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(307, 374)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(199, 16)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "= Item com diferença de valor"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.Acima_At
        Me.PictureBox3.Location = New System.Drawing.Point(263, 374)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 53
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.Baixo_At
        Me.PictureBox4.Location = New System.Drawing.Point(285, 374)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 55
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.Abaixo
        Me.PictureBox5.Location = New System.Drawing.Point(534, 374)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 58
        Me.PictureBox5.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(556, 374)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(239, 16)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "= Item com diferença de quantidade"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.Acima
        Me.PictureBox6.Location = New System.Drawing.Point(512, 374)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.TabIndex = 56
        Me.PictureBox6.TabStop = False
        '
        'frmConciliacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(950, 609)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.btnVisualizar)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grdSobra)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.grdConcilia)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConciliacao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRelatorioConciliacao"
        CType(Me.grdConcilia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSobra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btOk As sa_glo_Componentes.Botao
End Class
