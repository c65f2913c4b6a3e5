Partial Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpImportar = New System.Windows.Forms.GroupBox()
        Me.chkVerificaDescontos = New System.Windows.Forms.CheckBox()
        Me.chkUsoConsumo = New System.Windows.Forms.CheckBox()
        Me.cbPedidos = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.btLeitura = New sa_glo_Componentes.Botao()
        Me.txNomeComprador = New System.Windows.Forms.TextBox()
        Me.txTipoMovimento = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txDepartamento = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txComprador = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btImportarNFE = New sa_glo_Componentes.Botao()
        Me.txBaseIcmsTotal = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grpTotaisDaNota = New System.Windows.Forms.GroupBox()
        Me.txValorTotalNota = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txAcrescimo = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txDesconto = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txSeguro = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txFrete = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txQuantidadeTotalItens = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txBaseIPITotal = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txValorCofinsTotal = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txValorPISTotal = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txValorIPITotal = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txValorICMSSTotal = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txBaseICMSSTotal = New System.Windows.Forms.TextBox()
        Me.txValICMSTotal = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.dpDataEntrada = New System.Windows.Forms.DateTimePicker()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txUf = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txDataNf = New System.Windows.Forms.MaskedTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txSerieNf = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxChaveNfe = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txNumeroNf = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txCodEmit = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txIEemit = New System.Windows.Forms.MaskedTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txCnpjEmit = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxNomeEmit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpItem = New System.Windows.Forms.GroupBox()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.Ok = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Item = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodAsso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Descricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Quantidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValDesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Alíquota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OkAux = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkRemessaGarantia = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.txValDescPecit = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnAdicionaCFOP = New sa_glo_Componentes.Botao()
        Me.txAliquotaCofinsItem = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txAliquotaPISItem = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txValorCofinsItem = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txBaseCofinsItem = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txValorPISItem = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txBasePISItem = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txAliquotaIPIItem = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txValorIPIItem = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txBaseIPIItem = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txValorICMSSItem = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txBaseICMSSItem = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txValorICMSItem = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txBaseICMSItem = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txAliquotaIcmsItem = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cbCSTCofinsItem = New System.Windows.Forms.ComboBox()
        Me.cbCSTPISItem = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.btOutroItem = New sa_glo_Componentes.Botao()
        Me.txCSTItem = New System.Windows.Forms.TextBox()
        Me.txValorTotalItem = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txQuantidadeItem = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txValUnitItem = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txDescricaoItem = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.cbProdAssocItem = New System.Windows.Forms.ComboBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cbCFOPItem = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnObservacao = New sa_glo_Componentes.Botao()
        Me.btBuscaPedidos = New sa_glo_Componentes.Botao()
        Me.btConciliacao = New sa_glo_Componentes.Botao()
        Me.btDuplicatas = New sa_glo_Componentes.Botao()
        Me.btSair = New sa_glo_Componentes.Botao()
        Me.btLiberarXml = New sa_glo_Componentes.Botao()
        Me.btRejeitar = New sa_glo_Componentes.Botao()
        Me.btnCalcular = New sa_glo_Componentes.Botao()
        Me.grpImportar.SuspendLayout()
        Me.grpTotaisDaNota.SuspendLayout()
        Me.grpItem.SuspendLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpImportar
        '
        Me.grpImportar.Controls.Add(Me.chkVerificaDescontos)
        Me.grpImportar.Controls.Add(Me.chkUsoConsumo)
        Me.grpImportar.Controls.Add(Me.cbPedidos)
        Me.grpImportar.Controls.Add(Me.Label23)
        Me.grpImportar.Controls.Add(Me.btLeitura)
        Me.grpImportar.Controls.Add(Me.txNomeComprador)
        Me.grpImportar.Controls.Add(Me.txTipoMovimento)
        Me.grpImportar.Controls.Add(Me.Label1)
        Me.grpImportar.Controls.Add(Me.txDepartamento)
        Me.grpImportar.Controls.Add(Me.Label3)
        Me.grpImportar.Controls.Add(Me.txComprador)
        Me.grpImportar.Controls.Add(Me.Label2)
        Me.grpImportar.Controls.Add(Me.btImportarNFE)
        Me.grpImportar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpImportar.ForeColor = System.Drawing.Color.Navy
        Me.grpImportar.Location = New System.Drawing.Point(12, 56)
        Me.grpImportar.Name = "grpImportar"
        Me.grpImportar.Size = New System.Drawing.Size(945, 50)
        Me.grpImportar.TabIndex = 3
        Me.grpImportar.TabStop = False
        '
        'chkVerificaDescontos
        '
        Me.chkVerificaDescontos.AutoSize = True
        Me.chkVerificaDescontos.Location = New System.Drawing.Point(380, 28)
        Me.chkVerificaDescontos.Name = "chkVerificaDescontos"
        Me.chkVerificaDescontos.Size = New System.Drawing.Size(129, 18)
        Me.chkVerificaDescontos.TabIndex = 169
        Me.chkVerificaDescontos.Text = "Verifica Descontos"
        Me.chkVerificaDescontos.UseVisualStyleBackColor = True
        '
        'chkUsoConsumo
        '
        Me.chkUsoConsumo.AutoSize = True
        Me.chkUsoConsumo.Location = New System.Drawing.Point(380, 10)
        Me.chkUsoConsumo.Name = "chkUsoConsumo"
        Me.chkUsoConsumo.Size = New System.Drawing.Size(114, 18)
        Me.chkUsoConsumo.TabIndex = 168
        Me.chkUsoConsumo.Text = "Uso e Consumo"
        Me.chkUsoConsumo.UseVisualStyleBackColor = True
        '
        'cbPedidos
        '
        Me.cbPedidos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPedidos.ForeColor = System.Drawing.Color.Navy
        Me.cbPedidos.FormattingEnabled = True
        Me.cbPedidos.Location = New System.Drawing.Point(539, 23)
        Me.cbPedidos.Name = "cbPedidos"
        Me.cbPedidos.Size = New System.Drawing.Size(107, 22)
        Me.cbPedidos.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(536, 10)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(55, 14)
        Me.Label23.TabIndex = 167
        Me.Label23.Text = "Pedidos:"
        '
        'btLeitura
        '
        Me.btLeitura.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btLeitura.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btLeitura.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btLeitura.CorFonte = System.Drawing.Color.Navy
        Me.btLeitura.CorFonteClick = System.Drawing.Color.Navy
        Me.btLeitura.CorFonteFocus = System.Drawing.Color.Navy
        Me.btLeitura.CorFonteHover = System.Drawing.Color.Navy
        Me.btLeitura.CorFrente1 = System.Drawing.Color.White
        Me.btLeitura.CorFrente2 = System.Drawing.Color.LightGray
        Me.btLeitura.CorFrenteClick1 = System.Drawing.Color.White
        Me.btLeitura.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btLeitura.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btLeitura.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btLeitura.CorFrenteHover1 = System.Drawing.Color.White
        Me.btLeitura.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btLeitura.CorFundo = System.Drawing.Color.DarkGray
        Me.btLeitura.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btLeitura.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btLeitura.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btLeitura.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btLeitura.CorSombraClick = System.Drawing.Color.Gray
        Me.btLeitura.CorSombraFocus = System.Drawing.Color.Blue
        Me.btLeitura.CorSombraHover = System.Drawing.Color.White
        Me.btLeitura.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLeitura.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLeitura.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLeitura.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLeitura.Imagem = Global.XmlNFe.My.Resources.Resources.barcode
        Me.btLeitura.Location = New System.Drawing.Point(652, 15)
        Me.btLeitura.Name = "btLeitura"
        Me.btLeitura.RedimensionarImagem = True
        Me.btLeitura.Size = New System.Drawing.Size(141, 31)
        Me.btLeitura.TabIndex = 6
        Me.btLeitura.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btLeitura.Texto = "     Código de &barras"
        '
        'txNomeComprador
        '
        Me.txNomeComprador.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txNomeComprador.ForeColor = System.Drawing.Color.Navy
        Me.txNomeComprador.Location = New System.Drawing.Point(42, 25)
        Me.txNomeComprador.Name = "txNomeComprador"
        Me.txNomeComprador.ReadOnly = True
        Me.txNomeComprador.Size = New System.Drawing.Size(199, 20)
        Me.txNomeComprador.TabIndex = 8
        Me.txNomeComprador.TabStop = False
        '
        'txTipoMovimento
        '
        Me.txTipoMovimento.ForeColor = System.Drawing.Color.Navy
        Me.txTipoMovimento.Location = New System.Drawing.Point(297, 23)
        Me.txTipoMovimento.Mask = "00000"
        Me.txTipoMovimento.Name = "txTipoMovimento"
        Me.txTipoMovimento.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txTipoMovimento.Size = New System.Drawing.Size(53, 20)
        Me.txTipoMovimento.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txTipoMovimento, "Digite o tipo de Movimento")
        Me.txTipoMovimento.ValidatingType = GetType(Integer)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(294, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 14)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Movimento"
        '
        'txDepartamento
        '
        Me.txDepartamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txDepartamento.Enabled = False
        Me.txDepartamento.ForeColor = System.Drawing.Color.Navy
        Me.txDepartamento.Location = New System.Drawing.Point(252, 25)
        Me.txDepartamento.Mask = "00000"
        Me.txDepartamento.Name = "txDepartamento"
        Me.txDepartamento.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txDepartamento.Size = New System.Drawing.Size(28, 20)
        Me.txDepartamento.TabIndex = 2
        Me.txDepartamento.TabStop = False
        Me.txDepartamento.ValidatingType = GetType(Integer)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(251, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 14)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Dept.:"
        '
        'txComprador
        '
        Me.txComprador.ForeColor = System.Drawing.Color.Navy
        Me.txComprador.Location = New System.Drawing.Point(9, 25)
        Me.txComprador.Mask = "00000"
        Me.txComprador.Name = "txComprador"
        Me.txComprador.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txComprador.Size = New System.Drawing.Size(30, 20)
        Me.txComprador.TabIndex = 1
        Me.txComprador.ValidatingType = GetType(Integer)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 14)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Comprador:"
        '
        'btImportarNFE
        '
        Me.btImportarNFE.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btImportarNFE.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btImportarNFE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btImportarNFE.CorFonte = System.Drawing.Color.Navy
        Me.btImportarNFE.CorFonteClick = System.Drawing.Color.Navy
        Me.btImportarNFE.CorFonteFocus = System.Drawing.Color.Navy
        Me.btImportarNFE.CorFonteHover = System.Drawing.Color.Navy
        Me.btImportarNFE.CorFrente1 = System.Drawing.Color.White
        Me.btImportarNFE.CorFrente2 = System.Drawing.Color.LightGray
        Me.btImportarNFE.CorFrenteClick1 = System.Drawing.Color.White
        Me.btImportarNFE.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btImportarNFE.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btImportarNFE.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btImportarNFE.CorFrenteHover1 = System.Drawing.Color.White
        Me.btImportarNFE.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btImportarNFE.CorFundo = System.Drawing.Color.DarkGray
        Me.btImportarNFE.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btImportarNFE.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btImportarNFE.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btImportarNFE.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btImportarNFE.CorSombraClick = System.Drawing.Color.Gray
        Me.btImportarNFE.CorSombraFocus = System.Drawing.Color.Blue
        Me.btImportarNFE.CorSombraHover = System.Drawing.Color.White
        Me.btImportarNFE.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btImportarNFE.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btImportarNFE.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btImportarNFE.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btImportarNFE.Imagem = Global.XmlNFe.My.Resources.Resources.Documento_Retorno
        Me.btImportarNFE.Location = New System.Drawing.Point(799, 15)
        Me.btImportarNFE.Name = "btImportarNFE"
        Me.btImportarNFE.RedimensionarImagem = True
        Me.btImportarNFE.Size = New System.Drawing.Size(141, 31)
        Me.btImportarNFE.TabIndex = 7
        Me.btImportarNFE.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btImportarNFE.Texto = "     &Importar NF-e"
        '
        'txBaseIcmsTotal
        '
        Me.txBaseIcmsTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseIcmsTotal.ForeColor = System.Drawing.Color.Navy
        Me.txBaseIcmsTotal.Location = New System.Drawing.Point(130, 71)
        Me.txBaseIcmsTotal.Name = "txBaseIcmsTotal"
        Me.txBaseIcmsTotal.ReadOnly = True
        Me.txBaseIcmsTotal.Size = New System.Drawing.Size(80, 20)
        Me.txBaseIcmsTotal.TabIndex = 18
        Me.txBaseIcmsTotal.TabStop = False
        Me.txBaseIcmsTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(10, 74)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(114, 14)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "Base Total de ICMS:"
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = False
        Me.Titulo1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(963, 53)
        Me.Titulo1.TabIndex = 13
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Importador de NF-e Simplificado"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grpTotaisDaNota
        '
        Me.grpTotaisDaNota.Controls.Add(Me.txValorTotalNota)
        Me.grpTotaisDaNota.Controls.Add(Me.Label18)
        Me.grpTotaisDaNota.Controls.Add(Me.txAcrescimo)
        Me.grpTotaisDaNota.Controls.Add(Me.Label17)
        Me.grpTotaisDaNota.Controls.Add(Me.txDesconto)
        Me.grpTotaisDaNota.Controls.Add(Me.Label16)
        Me.grpTotaisDaNota.Controls.Add(Me.txSeguro)
        Me.grpTotaisDaNota.Controls.Add(Me.Label15)
        Me.grpTotaisDaNota.Controls.Add(Me.txFrete)
        Me.grpTotaisDaNota.Controls.Add(Me.Label14)
        Me.grpTotaisDaNota.Controls.Add(Me.txQuantidadeTotalItens)
        Me.grpTotaisDaNota.Controls.Add(Me.Label13)
        Me.grpTotaisDaNota.Controls.Add(Me.txBaseIPITotal)
        Me.grpTotaisDaNota.Controls.Add(Me.Label26)
        Me.grpTotaisDaNota.Controls.Add(Me.txValorCofinsTotal)
        Me.grpTotaisDaNota.Controls.Add(Me.Label31)
        Me.grpTotaisDaNota.Controls.Add(Me.txValorPISTotal)
        Me.grpTotaisDaNota.Controls.Add(Me.Label29)
        Me.grpTotaisDaNota.Controls.Add(Me.txValorIPITotal)
        Me.grpTotaisDaNota.Controls.Add(Me.Label27)
        Me.grpTotaisDaNota.Controls.Add(Me.Label28)
        Me.grpTotaisDaNota.Controls.Add(Me.txValorICMSSTotal)
        Me.grpTotaisDaNota.Controls.Add(Me.Label22)
        Me.grpTotaisDaNota.Controls.Add(Me.txBaseICMSSTotal)
        Me.grpTotaisDaNota.Controls.Add(Me.txValICMSTotal)
        Me.grpTotaisDaNota.Controls.Add(Me.Label21)
        Me.grpTotaisDaNota.Controls.Add(Me.dpDataEntrada)
        Me.grpTotaisDaNota.Controls.Add(Me.Label19)
        Me.grpTotaisDaNota.Controls.Add(Me.txBaseIcmsTotal)
        Me.grpTotaisDaNota.Controls.Add(Me.Label20)
        Me.grpTotaisDaNota.Controls.Add(Me.txUf)
        Me.grpTotaisDaNota.Controls.Add(Me.Label12)
        Me.grpTotaisDaNota.Controls.Add(Me.txDataNf)
        Me.grpTotaisDaNota.Controls.Add(Me.Label11)
        Me.grpTotaisDaNota.Controls.Add(Me.txSerieNf)
        Me.grpTotaisDaNota.Controls.Add(Me.Label10)
        Me.grpTotaisDaNota.Controls.Add(Me.TxChaveNfe)
        Me.grpTotaisDaNota.Controls.Add(Me.Label9)
        Me.grpTotaisDaNota.Controls.Add(Me.txNumeroNf)
        Me.grpTotaisDaNota.Controls.Add(Me.Label8)
        Me.grpTotaisDaNota.Controls.Add(Me.txCodEmit)
        Me.grpTotaisDaNota.Controls.Add(Me.Label7)
        Me.grpTotaisDaNota.Controls.Add(Me.txIEemit)
        Me.grpTotaisDaNota.Controls.Add(Me.Label6)
        Me.grpTotaisDaNota.Controls.Add(Me.txCnpjEmit)
        Me.grpTotaisDaNota.Controls.Add(Me.Label5)
        Me.grpTotaisDaNota.Controls.Add(Me.TxNomeEmit)
        Me.grpTotaisDaNota.Controls.Add(Me.Label4)
        Me.grpTotaisDaNota.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTotaisDaNota.ForeColor = System.Drawing.Color.Navy
        Me.grpTotaisDaNota.Location = New System.Drawing.Point(12, 108)
        Me.grpTotaisDaNota.Name = "grpTotaisDaNota"
        Me.grpTotaisDaNota.Size = New System.Drawing.Size(945, 149)
        Me.grpTotaisDaNota.TabIndex = 15
        Me.grpTotaisDaNota.TabStop = False
        Me.grpTotaisDaNota.Text = "Nota fiscal"
        '
        'txValorTotalNota
        '
        Me.txValorTotalNota.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorTotalNota.ForeColor = System.Drawing.Color.Navy
        Me.txValorTotalNota.Location = New System.Drawing.Point(849, 123)
        Me.txValorTotalNota.MaxLength = 12
        Me.txValorTotalNota.Name = "txValorTotalNota"
        Me.txValorTotalNota.ReadOnly = True
        Me.txValorTotalNota.Size = New System.Drawing.Size(80, 20)
        Me.txValorTotalNota.TabIndex = 31
        Me.txValorTotalNota.TabStop = False
        Me.txValorTotalNota.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(764, 126)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(79, 14)
        Me.Label18.TabIndex = 96
        Me.Label18.Text = "Total da Nota:"
        '
        'txAcrescimo
        '
        Me.txAcrescimo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAcrescimo.ForeColor = System.Drawing.Color.Navy
        Me.txAcrescimo.Location = New System.Drawing.Point(675, 123)
        Me.txAcrescimo.Name = "txAcrescimo"
        Me.txAcrescimo.ReadOnly = True
        Me.txAcrescimo.Size = New System.Drawing.Size(80, 20)
        Me.txAcrescimo.TabIndex = 30
        Me.txAcrescimo.TabStop = False
        Me.txAcrescimo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(620, 126)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 14)
        Me.Label17.TabIndex = 94
        Me.Label17.Text = "Acresc:"
        '
        'txDesconto
        '
        Me.txDesconto.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txDesconto.ForeColor = System.Drawing.Color.Navy
        Me.txDesconto.Location = New System.Drawing.Point(534, 123)
        Me.txDesconto.Name = "txDesconto"
        Me.txDesconto.ReadOnly = True
        Me.txDesconto.Size = New System.Drawing.Size(80, 20)
        Me.txDesconto.TabIndex = 29
        Me.txDesconto.TabStop = False
        Me.txDesconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(466, 126)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 14)
        Me.Label16.TabIndex = 92
        Me.Label16.Text = "Desconto:"
        '
        'txSeguro
        '
        Me.txSeguro.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txSeguro.ForeColor = System.Drawing.Color.Navy
        Me.txSeguro.Location = New System.Drawing.Point(380, 123)
        Me.txSeguro.Name = "txSeguro"
        Me.txSeguro.ReadOnly = True
        Me.txSeguro.Size = New System.Drawing.Size(80, 20)
        Me.txSeguro.TabIndex = 28
        Me.txSeguro.TabStop = False
        Me.txSeguro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(324, 126)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(50, 14)
        Me.Label15.TabIndex = 90
        Me.Label15.Text = "Seguro:"
        '
        'txFrete
        '
        Me.txFrete.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txFrete.ForeColor = System.Drawing.Color.Navy
        Me.txFrete.Location = New System.Drawing.Point(238, 123)
        Me.txFrete.Name = "txFrete"
        Me.txFrete.ReadOnly = True
        Me.txFrete.Size = New System.Drawing.Size(80, 20)
        Me.txFrete.TabIndex = 27
        Me.txFrete.TabStop = False
        Me.txFrete.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(193, 126)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(39, 14)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "Frete:"
        '
        'txQuantidadeTotalItens
        '
        Me.txQuantidadeTotalItens.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txQuantidadeTotalItens.ForeColor = System.Drawing.Color.Navy
        Me.txQuantidadeTotalItens.Location = New System.Drawing.Point(105, 123)
        Me.txQuantidadeTotalItens.Name = "txQuantidadeTotalItens"
        Me.txQuantidadeTotalItens.ReadOnly = True
        Me.txQuantidadeTotalItens.Size = New System.Drawing.Size(80, 20)
        Me.txQuantidadeTotalItens.TabIndex = 26
        Me.txQuantidadeTotalItens.TabStop = False
        Me.txQuantidadeTotalItens.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 126)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 14)
        Me.Label13.TabIndex = 86
        Me.Label13.Text = "Total dos itens:"
        '
        'txBaseIPITotal
        '
        Me.txBaseIPITotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseIPITotal.ForeColor = System.Drawing.Color.Navy
        Me.txBaseIPITotal.Location = New System.Drawing.Point(130, 97)
        Me.txBaseIPITotal.Name = "txBaseIPITotal"
        Me.txBaseIPITotal.ReadOnly = True
        Me.txBaseIPITotal.Size = New System.Drawing.Size(80, 20)
        Me.txBaseIPITotal.TabIndex = 22
        Me.txBaseIPITotal.TabStop = False
        Me.txBaseIPITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(10, 100)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(97, 14)
        Me.Label26.TabIndex = 84
        Me.Label26.Text = "Base total de IPI:"
        '
        'txValorCofinsTotal
        '
        Me.txValorCofinsTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorCofinsTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorCofinsTotal.Location = New System.Drawing.Point(849, 97)
        Me.txValorCofinsTotal.Name = "txValorCofinsTotal"
        Me.txValorCofinsTotal.ReadOnly = True
        Me.txValorCofinsTotal.Size = New System.Drawing.Size(80, 20)
        Me.txValorCofinsTotal.TabIndex = 25
        Me.txValorCofinsTotal.TabStop = False
        Me.txValorCofinsTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.Navy
        Me.Label31.Location = New System.Drawing.Point(687, 100)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(121, 14)
        Me.Label31.TabIndex = 82
        Me.Label31.Text = "Valor total de Cofins:"
        '
        'txValorPISTotal
        '
        Me.txValorPISTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorPISTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorPISTotal.Location = New System.Drawing.Point(589, 100)
        Me.txValorPISTotal.Name = "txValorPISTotal"
        Me.txValorPISTotal.ReadOnly = True
        Me.txValorPISTotal.Size = New System.Drawing.Size(80, 20)
        Me.txValorPISTotal.TabIndex = 24
        Me.txValorPISTotal.TabStop = False
        Me.txValorPISTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(427, 100)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(102, 14)
        Me.Label29.TabIndex = 80
        Me.Label29.Text = "Valor total de PIS:"
        '
        'txValorIPITotal
        '
        Me.txValorIPITotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorIPITotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorIPITotal.Location = New System.Drawing.Point(337, 97)
        Me.txValorIPITotal.Name = "txValorIPITotal"
        Me.txValorIPITotal.ReadOnly = True
        Me.txValorIPITotal.Size = New System.Drawing.Size(80, 20)
        Me.txValorIPITotal.TabIndex = 23
        Me.txValorIPITotal.TabStop = False
        Me.txValorIPITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(216, 100)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(98, 14)
        Me.Label27.TabIndex = 78
        Me.Label27.Text = "Valor total de IPI:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.Navy
        Me.Label28.Location = New System.Drawing.Point(687, 74)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(149, 14)
        Me.Label28.TabIndex = 77
        Me.Label28.Text = "Valor Total de ICMS Subs.:"
        '
        'txValorICMSSTotal
        '
        Me.txValorICMSSTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorICMSSTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorICMSSTotal.Location = New System.Drawing.Point(849, 71)
        Me.txValorICMSSTotal.MaxLength = 12
        Me.txValorICMSSTotal.Name = "txValorICMSSTotal"
        Me.txValorICMSSTotal.ReadOnly = True
        Me.txValorICMSSTotal.Size = New System.Drawing.Size(80, 20)
        Me.txValorICMSSTotal.TabIndex = 21
        Me.txValorICMSSTotal.TabStop = False
        Me.txValorICMSSTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(427, 74)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(148, 14)
        Me.Label22.TabIndex = 75
        Me.Label22.Text = "Base Total de ICMS Subs.:"
        '
        'txBaseICMSSTotal
        '
        Me.txBaseICMSSTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseICMSSTotal.ForeColor = System.Drawing.Color.Navy
        Me.txBaseICMSSTotal.Location = New System.Drawing.Point(589, 74)
        Me.txBaseICMSSTotal.MaxLength = 12
        Me.txBaseICMSSTotal.Name = "txBaseICMSSTotal"
        Me.txBaseICMSSTotal.ReadOnly = True
        Me.txBaseICMSSTotal.Size = New System.Drawing.Size(80, 20)
        Me.txBaseICMSSTotal.TabIndex = 20
        Me.txBaseICMSSTotal.TabStop = False
        Me.txBaseICMSSTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txValICMSTotal
        '
        Me.txValICMSTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValICMSTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValICMSTotal.Location = New System.Drawing.Point(337, 71)
        Me.txValICMSTotal.Name = "txValICMSTotal"
        Me.txValICMSTotal.ReadOnly = True
        Me.txValICMSTotal.Size = New System.Drawing.Size(80, 20)
        Me.txValICMSTotal.TabIndex = 19
        Me.txValICMSTotal.TabStop = False
        Me.txValICMSTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(216, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(115, 14)
        Me.Label21.TabIndex = 72
        Me.Label21.Text = "Valor Total de ICMS:"
        '
        'dpDataEntrada
        '
        Me.dpDataEntrada.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dpDataEntrada.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dpDataEntrada.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpDataEntrada.Location = New System.Drawing.Point(825, 45)
        Me.dpDataEntrada.Name = "dpDataEntrada"
        Me.dpDataEntrada.Size = New System.Drawing.Size(105, 20)
        Me.dpDataEntrada.TabIndex = 17
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(724, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(95, 14)
        Me.Label19.TabIndex = 71
        Me.Label19.Text = "Data de entrada:"
        '
        'txUf
        '
        Me.txUf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txUf.ForeColor = System.Drawing.Color.Navy
        Me.txUf.Location = New System.Drawing.Point(775, 19)
        Me.txUf.Name = "txUf"
        Me.txUf.ReadOnly = True
        Me.txUf.Size = New System.Drawing.Size(28, 20)
        Me.txUf.TabIndex = 12
        Me.txUf.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(746, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 14)
        Me.Label12.TabIndex = 56
        Me.Label12.Text = "UF:"
        '
        'txDataNf
        '
        Me.txDataNf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txDataNf.ForeColor = System.Drawing.Color.Navy
        Me.txDataNf.Location = New System.Drawing.Point(645, 45)
        Me.txDataNf.Mask = "00/00/0000"
        Me.txDataNf.Name = "txDataNf"
        Me.txDataNf.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txDataNf.ReadOnly = True
        Me.txDataNf.Size = New System.Drawing.Size(62, 20)
        Me.txDataNf.TabIndex = 16
        Me.txDataNf.TabStop = False
        Me.txDataNf.ValidatingType = GetType(Date)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(495, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(144, 14)
        Me.Label11.TabIndex = 54
        Me.Label11.Text = "Data de emissão da nota:"
        '
        'txSerieNf
        '
        Me.txSerieNf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txSerieNf.ForeColor = System.Drawing.Color.Navy
        Me.txSerieNf.Location = New System.Drawing.Point(50, 45)
        Me.txSerieNf.Name = "txSerieNf"
        Me.txSerieNf.ReadOnly = True
        Me.txSerieNf.Size = New System.Drawing.Size(53, 20)
        Me.txSerieNf.TabIndex = 14
        Me.txSerieNf.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 14)
        Me.Label10.TabIndex = 52
        Me.Label10.Text = "Série:"
        '
        'TxChaveNfe
        '
        Me.TxChaveNfe.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxChaveNfe.ForeColor = System.Drawing.Color.Navy
        Me.TxChaveNfe.Location = New System.Drawing.Point(175, 45)
        Me.TxChaveNfe.Name = "TxChaveNfe"
        Me.TxChaveNfe.ReadOnly = True
        Me.TxChaveNfe.Size = New System.Drawing.Size(314, 20)
        Me.TxChaveNfe.TabIndex = 15
        Me.TxChaveNfe.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(109, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 14)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "Chv NF-e:"
        '
        'txNumeroNf
        '
        Me.txNumeroNf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txNumeroNf.ForeColor = System.Drawing.Color.Navy
        Me.txNumeroNf.Location = New System.Drawing.Point(869, 19)
        Me.txNumeroNf.Name = "txNumeroNf"
        Me.txNumeroNf.ReadOnly = True
        Me.txNumeroNf.Size = New System.Drawing.Size(61, 20)
        Me.txNumeroNf.TabIndex = 13
        Me.txNumeroNf.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(809, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 14)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "Número:"
        '
        'txCodEmit
        '
        Me.txCodEmit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCodEmit.ForeColor = System.Drawing.Color.Navy
        Me.txCodEmit.Location = New System.Drawing.Point(50, 19)
        Me.txCodEmit.Name = "txCodEmit"
        Me.txCodEmit.ReadOnly = True
        Me.txCodEmit.Size = New System.Drawing.Size(53, 20)
        Me.txCodEmit.TabIndex = 8
        Me.txCodEmit.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 14)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Cód.:"
        '
        'txIEemit
        '
        Me.txIEemit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txIEemit.ForeColor = System.Drawing.Color.Navy
        Me.txIEemit.Location = New System.Drawing.Point(678, 19)
        Me.txIEemit.Mask = "00000000"
        Me.txIEemit.Name = "txIEemit"
        Me.txIEemit.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txIEemit.ReadOnly = True
        Me.txIEemit.Size = New System.Drawing.Size(62, 20)
        Me.txIEemit.TabIndex = 11
        Me.txIEemit.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(653, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 14)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "IE:"
        '
        'txCnpjEmit
        '
        Me.txCnpjEmit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCnpjEmit.ForeColor = System.Drawing.Color.Navy
        Me.txCnpjEmit.Location = New System.Drawing.Point(539, 19)
        Me.txCnpjEmit.Mask = "00,000,000/0000-00"
        Me.txCnpjEmit.Name = "txCnpjEmit"
        Me.txCnpjEmit.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txCnpjEmit.ReadOnly = True
        Me.txCnpjEmit.Size = New System.Drawing.Size(108, 20)
        Me.txCnpjEmit.TabIndex = 10
        Me.txCnpjEmit.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(495, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 14)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "CNPJ:"
        '
        'TxNomeEmit
        '
        Me.TxNomeEmit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxNomeEmit.ForeColor = System.Drawing.Color.Navy
        Me.TxNomeEmit.Location = New System.Drawing.Point(175, 19)
        Me.TxNomeEmit.Name = "TxNomeEmit"
        Me.TxNomeEmit.ReadOnly = True
        Me.TxNomeEmit.Size = New System.Drawing.Size(314, 20)
        Me.TxNomeEmit.TabIndex = 9
        Me.TxNomeEmit.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(110, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 14)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Emitente:"
        '
        'grpItem
        '
        Me.grpItem.Controls.Add(Me.grdItens)
        Me.grpItem.Controls.Add(Me.txValDescPecit)
        Me.grpItem.Controls.Add(Me.Label24)
        Me.grpItem.Controls.Add(Me.btnAdicionaCFOP)
        Me.grpItem.Controls.Add(Me.txAliquotaCofinsItem)
        Me.grpItem.Controls.Add(Me.Label49)
        Me.grpItem.Controls.Add(Me.txAliquotaPISItem)
        Me.grpItem.Controls.Add(Me.Label48)
        Me.grpItem.Controls.Add(Me.txValorCofinsItem)
        Me.grpItem.Controls.Add(Me.Label40)
        Me.grpItem.Controls.Add(Me.txBaseCofinsItem)
        Me.grpItem.Controls.Add(Me.Label41)
        Me.grpItem.Controls.Add(Me.txValorPISItem)
        Me.grpItem.Controls.Add(Me.Label42)
        Me.grpItem.Controls.Add(Me.txBasePISItem)
        Me.grpItem.Controls.Add(Me.Label43)
        Me.grpItem.Controls.Add(Me.txAliquotaIPIItem)
        Me.grpItem.Controls.Add(Me.Label47)
        Me.grpItem.Controls.Add(Me.txValorIPIItem)
        Me.grpItem.Controls.Add(Me.Label45)
        Me.grpItem.Controls.Add(Me.txBaseIPIItem)
        Me.grpItem.Controls.Add(Me.Label46)
        Me.grpItem.Controls.Add(Me.txValorICMSSItem)
        Me.grpItem.Controls.Add(Me.Label34)
        Me.grpItem.Controls.Add(Me.txBaseICMSSItem)
        Me.grpItem.Controls.Add(Me.Label35)
        Me.grpItem.Controls.Add(Me.txValorICMSItem)
        Me.grpItem.Controls.Add(Me.Label37)
        Me.grpItem.Controls.Add(Me.txBaseICMSItem)
        Me.grpItem.Controls.Add(Me.Label38)
        Me.grpItem.Controls.Add(Me.txAliquotaIcmsItem)
        Me.grpItem.Controls.Add(Me.Label39)
        Me.grpItem.Controls.Add(Me.cbCSTCofinsItem)
        Me.grpItem.Controls.Add(Me.cbCSTPISItem)
        Me.grpItem.Controls.Add(Me.Label51)
        Me.grpItem.Controls.Add(Me.Label50)
        Me.grpItem.Controls.Add(Me.btOutroItem)
        Me.grpItem.Controls.Add(Me.txCSTItem)
        Me.grpItem.Controls.Add(Me.txValorTotalItem)
        Me.grpItem.Controls.Add(Me.Label57)
        Me.grpItem.Controls.Add(Me.txQuantidadeItem)
        Me.grpItem.Controls.Add(Me.Label56)
        Me.grpItem.Controls.Add(Me.txValUnitItem)
        Me.grpItem.Controls.Add(Me.Label55)
        Me.grpItem.Controls.Add(Me.Label54)
        Me.grpItem.Controls.Add(Me.txDescricaoItem)
        Me.grpItem.Controls.Add(Me.Label58)
        Me.grpItem.Controls.Add(Me.cbProdAssocItem)
        Me.grpItem.Controls.Add(Me.Label53)
        Me.grpItem.Controls.Add(Me.cbCFOPItem)
        Me.grpItem.Controls.Add(Me.Label52)
        Me.grpItem.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpItem.ForeColor = System.Drawing.Color.Navy
        Me.grpItem.Location = New System.Drawing.Point(12, 263)
        Me.grpItem.Name = "grpItem"
        Me.grpItem.Size = New System.Drawing.Size(945, 378)
        Me.grpItem.TabIndex = 8
        Me.grpItem.TabStop = False
        Me.grpItem.Text = "Itens"
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdItens.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdItens.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.NullValue = Nothing
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdItens.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Ok, Me.Item, Me.Codigo, Me.CodAsso, Me.Descricao, Me.ValUnit, Me.Quantidade, Me.ValDesc, Me.ValTotal, Me.CFOP, Me.Alíquota, Me.CST, Me.OkAux, Me.chkRemessaGarantia})
        Me.grdItens.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.grdItens.Location = New System.Drawing.Point(13, 26)
        Me.grdItens.Name = "grdItens"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdItens.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdItens.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.grdItens.Size = New System.Drawing.Size(939, 183)
        Me.grdItens.TabIndex = 166
        '
        'Ok
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.NullValue = Nothing
        Me.Ok.DefaultCellStyle = DataGridViewCellStyle5
        Me.Ok.Frozen = True
        Me.Ok.HeaderText = ""
        Me.Ok.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.Ok.Name = "Ok"
        Me.Ok.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Ok.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Ok.Width = 20
        '
        'Item
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Navy
        Me.Item.DefaultCellStyle = DataGridViewCellStyle6
        Me.Item.Frozen = True
        Me.Item.HeaderText = "Item"
        Me.Item.Name = "Item"
        Me.Item.ReadOnly = True
        Me.Item.Width = 35
        '
        'Codigo
        '
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Navy
        Me.Codigo.DefaultCellStyle = DataGridViewCellStyle7
        Me.Codigo.Frozen = True
        Me.Codigo.HeaderText = "Código"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        '
        'CodAsso
        '
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodAsso.DefaultCellStyle = DataGridViewCellStyle8
        Me.CodAsso.HeaderText = "Cod. Assoc."
        Me.CodAsso.Name = "CodAsso"
        Me.CodAsso.ReadOnly = True
        '
        'Descricao
        '
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Descricao.DefaultCellStyle = DataGridViewCellStyle9
        Me.Descricao.HeaderText = "Descrição"
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ReadOnly = True
        Me.Descricao.Width = 210
        '
        'ValUnit
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValUnit.DefaultCellStyle = DataGridViewCellStyle10
        Me.ValUnit.HeaderText = "Val. Unit."
        Me.ValUnit.Name = "ValUnit"
        Me.ValUnit.ReadOnly = True
        Me.ValUnit.Width = 80
        '
        'Quantidade
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Quantidade.DefaultCellStyle = DataGridViewCellStyle11
        Me.Quantidade.HeaderText = "Qtd."
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.ReadOnly = True
        Me.Quantidade.Width = 50
        '
        'ValDesc
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValDesc.DefaultCellStyle = DataGridViewCellStyle12
        Me.ValDesc.HeaderText = "Desconto"
        Me.ValDesc.Name = "ValDesc"
        Me.ValDesc.ReadOnly = True
        Me.ValDesc.Width = 80
        '
        'ValTotal
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValTotal.DefaultCellStyle = DataGridViewCellStyle13
        Me.ValTotal.HeaderText = "Val. Total"
        Me.ValTotal.Name = "ValTotal"
        Me.ValTotal.ReadOnly = True
        Me.ValTotal.Width = 80
        '
        'CFOP
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFOP.DefaultCellStyle = DataGridViewCellStyle14
        Me.CFOP.HeaderText = "CFOP"
        Me.CFOP.Name = "CFOP"
        Me.CFOP.ReadOnly = True
        Me.CFOP.Width = 50
        '
        'Alíquota
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Alíquota.DefaultCellStyle = DataGridViewCellStyle15
        Me.Alíquota.HeaderText = "Aliquota"
        Me.Alíquota.Name = "Alíquota"
        Me.Alíquota.ReadOnly = True
        Me.Alíquota.Width = 80
        '
        'CST
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CST.DefaultCellStyle = DataGridViewCellStyle16
        Me.CST.HeaderText = "CST"
        Me.CST.Name = "CST"
        Me.CST.ReadOnly = True
        Me.CST.Width = 50
        '
        'OkAux
        '
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkAux.DefaultCellStyle = DataGridViewCellStyle17
        Me.OkAux.HeaderText = ""
        Me.OkAux.Name = "OkAux"
        Me.OkAux.Visible = False
        '
        'chkRemessaGarantia
        '
        Me.chkRemessaGarantia.HeaderText = "Remessa em Garantia"
        Me.chkRemessaGarantia.Name = "chkRemessaGarantia"
        Me.chkRemessaGarantia.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.chkRemessaGarantia.Width = 140
        '
        'txValDescPecit
        '
        Me.txValDescPecit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValDescPecit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValDescPecit.ForeColor = System.Drawing.Color.Navy
        Me.txValDescPecit.Location = New System.Drawing.Point(688, 241)
        Me.txValDescPecit.Name = "txValDescPecit"
        Me.txValDescPecit.ReadOnly = True
        Me.txValDescPecit.Size = New System.Drawing.Size(80, 20)
        Me.txValDescPecit.TabIndex = 164
        Me.txValDescPecit.TabStop = False
        Me.txValDescPecit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(614, 244)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(66, 14)
        Me.Label24.TabIndex = 165
        Me.Label24.Text = "Valor Desc :"
        '
        'btnAdicionaCFOP
        '
        Me.btnAdicionaCFOP.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAdicionaCFOP.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAdicionaCFOP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAdicionaCFOP.CorFonte = System.Drawing.Color.Navy
        Me.btnAdicionaCFOP.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAdicionaCFOP.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAdicionaCFOP.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAdicionaCFOP.CorFrente1 = System.Drawing.Color.White
        Me.btnAdicionaCFOP.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAdicionaCFOP.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAdicionaCFOP.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAdicionaCFOP.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAdicionaCFOP.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAdicionaCFOP.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAdicionaCFOP.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAdicionaCFOP.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAdicionaCFOP.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAdicionaCFOP.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAdicionaCFOP.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAdicionaCFOP.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAdicionaCFOP.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAdicionaCFOP.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAdicionaCFOP.CorSombraHover = System.Drawing.Color.White
        Me.btnAdicionaCFOP.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionaCFOP.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionaCFOP.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionaCFOP.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionaCFOP.Imagem = Global.XmlNFe.My.Resources.Resources.Adicionar
        Me.btnAdicionaCFOP.Location = New System.Drawing.Point(108, 241)
        Me.btnAdicionaCFOP.Name = "btnAdicionaCFOP"
        Me.btnAdicionaCFOP.RedimensionarImagem = True
        Me.btnAdicionaCFOP.Size = New System.Drawing.Size(26, 22)
        Me.btnAdicionaCFOP.TabIndex = 37
        Me.btnAdicionaCFOP.TamnhoImagem = New System.Drawing.Size(16, 16)
        Me.btnAdicionaCFOP.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnAdicionaCFOP, "Adicionar CFOP ao item")
        '
        'txAliquotaCofinsItem
        '
        Me.txAliquotaCofinsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaCofinsItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txAliquotaCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaCofinsItem.Location = New System.Drawing.Point(353, 345)
        Me.txAliquotaCofinsItem.Name = "txAliquotaCofinsItem"
        Me.txAliquotaCofinsItem.ReadOnly = True
        Me.txAliquotaCofinsItem.Size = New System.Drawing.Size(80, 20)
        Me.txAliquotaCofinsItem.TabIndex = 54
        Me.txAliquotaCofinsItem.TabStop = False
        Me.txAliquotaCofinsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.Color.Navy
        Me.Label49.Location = New System.Drawing.Point(252, 349)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(98, 14)
        Me.Label49.TabIndex = 163
        Me.Label49.Text = "Aliquota do Cofins:"
        '
        'txAliquotaPISItem
        '
        Me.txAliquotaPISItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaPISItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txAliquotaPISItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaPISItem.Location = New System.Drawing.Point(353, 319)
        Me.txAliquotaPISItem.Name = "txAliquotaPISItem"
        Me.txAliquotaPISItem.ReadOnly = True
        Me.txAliquotaPISItem.Size = New System.Drawing.Size(80, 20)
        Me.txAliquotaPISItem.TabIndex = 50
        Me.txAliquotaPISItem.TabStop = False
        Me.txAliquotaPISItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.ForeColor = System.Drawing.Color.Navy
        Me.Label48.Location = New System.Drawing.Point(254, 322)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(82, 14)
        Me.Label48.TabIndex = 161
        Me.Label48.Text = "Aliquota do PIS:"
        '
        'txValorCofinsItem
        '
        Me.txValorCofinsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorCofinsItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorCofinsItem.Location = New System.Drawing.Point(525, 345)
        Me.txValorCofinsItem.Name = "txValorCofinsItem"
        Me.txValorCofinsItem.ReadOnly = True
        Me.txValorCofinsItem.Size = New System.Drawing.Size(80, 20)
        Me.txValorCofinsItem.TabIndex = 55
        Me.txValorCofinsItem.TabStop = False
        Me.txValorCofinsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(436, 345)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(84, 14)
        Me.Label40.TabIndex = 159
        Me.Label40.Text = "Valor de Cofins:"
        '
        'txBaseCofinsItem
        '
        Me.txBaseCofinsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseCofinsItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBaseCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseCofinsItem.Location = New System.Drawing.Point(155, 346)
        Me.txBaseCofinsItem.Name = "txBaseCofinsItem"
        Me.txBaseCofinsItem.ReadOnly = True
        Me.txBaseCofinsItem.Size = New System.Drawing.Size(80, 20)
        Me.txBaseCofinsItem.TabIndex = 53
        Me.txBaseCofinsItem.TabStop = False
        Me.txBaseCofinsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Navy
        Me.Label41.Location = New System.Drawing.Point(9, 350)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(136, 14)
        Me.Label41.TabIndex = 157
        Me.Label41.Text = "Base de cálculo de Cofins:"
        '
        'txValorPISItem
        '
        Me.txValorPISItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorPISItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorPISItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorPISItem.Location = New System.Drawing.Point(525, 319)
        Me.txValorPISItem.Name = "txValorPISItem"
        Me.txValorPISItem.ReadOnly = True
        Me.txValorPISItem.Size = New System.Drawing.Size(80, 20)
        Me.txValorPISItem.TabIndex = 51
        Me.txValorPISItem.TabStop = False
        Me.txValorPISItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Navy
        Me.Label42.Location = New System.Drawing.Point(436, 319)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(68, 14)
        Me.Label42.TabIndex = 155
        Me.Label42.Text = "Valor de PIS:"
        '
        'txBasePISItem
        '
        Me.txBasePISItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBasePISItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBasePISItem.ForeColor = System.Drawing.Color.Navy
        Me.txBasePISItem.Location = New System.Drawing.Point(155, 319)
        Me.txBasePISItem.Name = "txBasePISItem"
        Me.txBasePISItem.ReadOnly = True
        Me.txBasePISItem.Size = New System.Drawing.Size(80, 20)
        Me.txBasePISItem.TabIndex = 49
        Me.txBasePISItem.TabStop = False
        Me.txBasePISItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Navy
        Me.Label43.Location = New System.Drawing.Point(9, 323)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(120, 14)
        Me.Label43.TabIndex = 153
        Me.Label43.Text = "Base de cálculo de PIS:"
        '
        'txAliquotaIPIItem
        '
        Me.txAliquotaIPIItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaIPIItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txAliquotaIPIItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaIPIItem.Location = New System.Drawing.Point(353, 293)
        Me.txAliquotaIPIItem.Name = "txAliquotaIPIItem"
        Me.txAliquotaIPIItem.ReadOnly = True
        Me.txAliquotaIPIItem.Size = New System.Drawing.Size(80, 20)
        Me.txAliquotaIPIItem.TabIndex = 47
        Me.txAliquotaIPIItem.TabStop = False
        Me.txAliquotaIPIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Navy
        Me.Label47.Location = New System.Drawing.Point(253, 297)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(77, 14)
        Me.Label47.TabIndex = 151
        Me.Label47.Text = "Aliquota do IPI:"
        '
        'txValorIPIItem
        '
        Me.txValorIPIItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorIPIItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorIPIItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorIPIItem.Location = New System.Drawing.Point(525, 293)
        Me.txValorIPIItem.Name = "txValorIPIItem"
        Me.txValorIPIItem.ReadOnly = True
        Me.txValorIPIItem.Size = New System.Drawing.Size(80, 20)
        Me.txValorIPIItem.TabIndex = 48
        Me.txValorIPIItem.TabStop = False
        Me.txValorIPIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.Color.Navy
        Me.Label45.Location = New System.Drawing.Point(436, 294)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(63, 14)
        Me.Label45.TabIndex = 149
        Me.Label45.Text = "Valor do IPI:"
        '
        'txBaseIPIItem
        '
        Me.txBaseIPIItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseIPIItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBaseIPIItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseIPIItem.Location = New System.Drawing.Point(155, 293)
        Me.txBaseIPIItem.Name = "txBaseIPIItem"
        Me.txBaseIPIItem.ReadOnly = True
        Me.txBaseIPIItem.Size = New System.Drawing.Size(80, 20)
        Me.txBaseIPIItem.TabIndex = 46
        Me.txBaseIPIItem.TabStop = False
        Me.txBaseIPIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Navy
        Me.Label46.Location = New System.Drawing.Point(9, 297)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(115, 14)
        Me.Label46.TabIndex = 147
        Me.Label46.Text = "Base de cálculo de IPI:"
        '
        'txValorICMSSItem
        '
        Me.txValorICMSSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorICMSSItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorICMSSItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorICMSSItem.Location = New System.Drawing.Point(688, 267)
        Me.txValorICMSSItem.MaxLength = 12
        Me.txValorICMSSItem.Name = "txValorICMSSItem"
        Me.txValorICMSSItem.ReadOnly = True
        Me.txValorICMSSItem.Size = New System.Drawing.Size(80, 20)
        Me.txValorICMSSItem.TabIndex = 45
        Me.txValorICMSSItem.TabStop = False
        Me.txValorICMSSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Navy
        Me.Label34.Location = New System.Drawing.Point(614, 270)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(71, 14)
        Me.Label34.TabIndex = 145
        Me.Label34.Text = "Val ICMS Sub"
        '
        'txBaseICMSSItem
        '
        Me.txBaseICMSSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseICMSSItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBaseICMSSItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseICMSSItem.Location = New System.Drawing.Point(525, 267)
        Me.txBaseICMSSItem.MaxLength = 12
        Me.txBaseICMSSItem.Name = "txBaseICMSSItem"
        Me.txBaseICMSSItem.ReadOnly = True
        Me.txBaseICMSSItem.Size = New System.Drawing.Size(80, 20)
        Me.txBaseICMSSItem.TabIndex = 44
        Me.txBaseICMSSItem.TabStop = False
        Me.txBaseICMSSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Navy
        Me.Label35.Location = New System.Drawing.Point(436, 267)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(85, 14)
        Me.Label35.TabIndex = 143
        Me.Label35.Text = "BC de ICMS Sub"
        '
        'txValorICMSItem
        '
        Me.txValorICMSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorICMSItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorICMSItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorICMSItem.Location = New System.Drawing.Point(353, 267)
        Me.txValorICMSItem.Name = "txValorICMSItem"
        Me.txValorICMSItem.ReadOnly = True
        Me.txValorICMSItem.Size = New System.Drawing.Size(80, 20)
        Me.txValorICMSItem.TabIndex = 43
        Me.txValorICMSItem.TabStop = False
        Me.txValorICMSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Navy
        Me.Label37.Location = New System.Drawing.Point(253, 270)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(77, 14)
        Me.Label37.TabIndex = 141
        Me.Label37.Text = "Valor de ICMS:"
        '
        'txBaseICMSItem
        '
        Me.txBaseICMSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseICMSItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBaseICMSItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseICMSItem.Location = New System.Drawing.Point(155, 267)
        Me.txBaseICMSItem.Name = "txBaseICMSItem"
        Me.txBaseICMSItem.ReadOnly = True
        Me.txBaseICMSItem.Size = New System.Drawing.Size(80, 20)
        Me.txBaseICMSItem.TabIndex = 42
        Me.txBaseICMSItem.TabStop = False
        Me.txBaseICMSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(8, 270)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(129, 14)
        Me.Label38.TabIndex = 139
        Me.Label38.Text = "Base de cálculo de ICMS:"
        '
        'txAliquotaIcmsItem
        '
        Me.txAliquotaIcmsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaIcmsItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txAliquotaIcmsItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaIcmsItem.Location = New System.Drawing.Point(857, 267)
        Me.txAliquotaIcmsItem.Name = "txAliquotaIcmsItem"
        Me.txAliquotaIcmsItem.ReadOnly = True
        Me.txAliquotaIcmsItem.Size = New System.Drawing.Size(80, 20)
        Me.txAliquotaIcmsItem.TabIndex = 38
        Me.txAliquotaIcmsItem.TabStop = False
        Me.txAliquotaIcmsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(775, 270)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(76, 14)
        Me.Label39.TabIndex = 137
        Me.Label39.Text = "Alíquota ICMS:"
        '
        'cbCSTCofinsItem
        '
        Me.cbCSTCofinsItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCSTCofinsItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCSTCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.cbCSTCofinsItem.FormattingEnabled = True
        Me.cbCSTCofinsItem.Location = New System.Drawing.Point(692, 342)
        Me.cbCSTCofinsItem.Name = "cbCSTCofinsItem"
        Me.cbCSTCofinsItem.Size = New System.Drawing.Size(80, 22)
        Me.cbCSTCofinsItem.TabIndex = 56
        Me.cbCSTCofinsItem.TabStop = False
        '
        'cbCSTPISItem
        '
        Me.cbCSTPISItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCSTPISItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCSTPISItem.ForeColor = System.Drawing.Color.Navy
        Me.cbCSTPISItem.FormattingEnabled = True
        Me.cbCSTPISItem.Location = New System.Drawing.Point(692, 313)
        Me.cbCSTPISItem.Name = "cbCSTPISItem"
        Me.cbCSTPISItem.Size = New System.Drawing.Size(80, 22)
        Me.cbCSTPISItem.TabIndex = 52
        Me.cbCSTPISItem.TabStop = False
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(614, 346)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(64, 14)
        Me.Label51.TabIndex = 136
        Me.Label51.Text = "CST Cofins:"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(614, 319)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(48, 14)
        Me.Label50.TabIndex = 135
        Me.Label50.Text = "CST PIS:"
        '
        'btOutroItem
        '
        Me.btOutroItem.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btOutroItem.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btOutroItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btOutroItem.CorFonte = System.Drawing.Color.Navy
        Me.btOutroItem.CorFonteClick = System.Drawing.Color.Navy
        Me.btOutroItem.CorFonteFocus = System.Drawing.Color.Navy
        Me.btOutroItem.CorFonteHover = System.Drawing.Color.Navy
        Me.btOutroItem.CorFrente1 = System.Drawing.Color.White
        Me.btOutroItem.CorFrente2 = System.Drawing.Color.LightGray
        Me.btOutroItem.CorFrenteClick1 = System.Drawing.Color.White
        Me.btOutroItem.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btOutroItem.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btOutroItem.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btOutroItem.CorFrenteHover1 = System.Drawing.Color.White
        Me.btOutroItem.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btOutroItem.CorFundo = System.Drawing.Color.DarkGray
        Me.btOutroItem.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btOutroItem.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btOutroItem.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btOutroItem.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btOutroItem.CorSombraClick = System.Drawing.Color.Gray
        Me.btOutroItem.CorSombraFocus = System.Drawing.Color.Blue
        Me.btOutroItem.CorSombraHover = System.Drawing.Color.White
        Me.btOutroItem.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOutroItem.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOutroItem.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOutroItem.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOutroItem.Imagem = Nothing
        Me.btOutroItem.Location = New System.Drawing.Point(878, 215)
        Me.btOutroItem.Name = "btOutroItem"
        Me.btOutroItem.RedimensionarImagem = True
        Me.btOutroItem.Size = New System.Drawing.Size(58, 22)
        Me.btOutroItem.TabIndex = 35
        Me.btOutroItem.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btOutroItem.Texto = "&Outro..."
        '
        'txCSTItem
        '
        Me.txCSTItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCSTItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCSTItem.ForeColor = System.Drawing.Color.Navy
        Me.txCSTItem.Location = New System.Drawing.Point(177, 241)
        Me.txCSTItem.MaxLength = 2
        Me.txCSTItem.Name = "txCSTItem"
        Me.txCSTItem.ReadOnly = True
        Me.txCSTItem.Size = New System.Drawing.Size(58, 20)
        Me.txCSTItem.TabIndex = 37
        Me.txCSTItem.TabStop = False
        Me.txCSTItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txValorTotalItem
        '
        Me.txValorTotalItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorTotalItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorTotalItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorTotalItem.Location = New System.Drawing.Point(857, 241)
        Me.txValorTotalItem.Name = "txValorTotalItem"
        Me.txValorTotalItem.ReadOnly = True
        Me.txValorTotalItem.Size = New System.Drawing.Size(80, 20)
        Me.txValorTotalItem.TabIndex = 41
        Me.txValorTotalItem.TabStop = False
        Me.txValorTotalItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.Color.Navy
        Me.Label57.Location = New System.Drawing.Point(782, 245)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(63, 14)
        Me.Label57.TabIndex = 130
        Me.Label57.Text = "Valor Total: "
        '
        'txQuantidadeItem
        '
        Me.txQuantidadeItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txQuantidadeItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txQuantidadeItem.ForeColor = System.Drawing.Color.Navy
        Me.txQuantidadeItem.Location = New System.Drawing.Point(525, 241)
        Me.txQuantidadeItem.Name = "txQuantidadeItem"
        Me.txQuantidadeItem.ReadOnly = True
        Me.txQuantidadeItem.Size = New System.Drawing.Size(80, 20)
        Me.txQuantidadeItem.TabIndex = 40
        Me.txQuantidadeItem.TabStop = False
        Me.txQuantidadeItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.Color.Navy
        Me.Label56.Location = New System.Drawing.Point(439, 245)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(68, 14)
        Me.Label56.TabIndex = 128
        Me.Label56.Text = "Quantidade: "
        '
        'txValUnitItem
        '
        Me.txValUnitItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValUnitItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValUnitItem.ForeColor = System.Drawing.Color.Navy
        Me.txValUnitItem.Location = New System.Drawing.Point(353, 242)
        Me.txValUnitItem.Name = "txValUnitItem"
        Me.txValUnitItem.ReadOnly = True
        Me.txValUnitItem.Size = New System.Drawing.Size(80, 20)
        Me.txValUnitItem.TabIndex = 39
        Me.txValUnitItem.TabStop = False
        Me.txValUnitItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.Color.Navy
        Me.Label55.Location = New System.Drawing.Point(252, 244)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(77, 14)
        Me.Label55.TabIndex = 126
        Me.Label55.Text = "Valor Unitário: "
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(140, 245)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(29, 14)
        Me.Label54.TabIndex = 125
        Me.Label54.Text = "CST:"
        '
        'txDescricaoItem
        '
        Me.txDescricaoItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txDescricaoItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDescricaoItem.ForeColor = System.Drawing.Color.Navy
        Me.txDescricaoItem.Location = New System.Drawing.Point(44, 214)
        Me.txDescricaoItem.Name = "txDescricaoItem"
        Me.txDescricaoItem.ReadOnly = True
        Me.txDescricaoItem.Size = New System.Drawing.Size(373, 20)
        Me.txDescricaoItem.TabIndex = 33
        Me.txDescricaoItem.TabStop = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.Color.Navy
        Me.Label58.Location = New System.Drawing.Point(8, 217)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(38, 14)
        Me.Label58.TabIndex = 123
        Me.Label58.Text = "Desc: "
        '
        'cbProdAssocItem
        '
        Me.cbProdAssocItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProdAssocItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbProdAssocItem.ForeColor = System.Drawing.Color.Navy
        Me.cbProdAssocItem.FormattingEnabled = True
        Me.cbProdAssocItem.Location = New System.Drawing.Point(524, 214)
        Me.cbProdAssocItem.Name = "cbProdAssocItem"
        Me.cbProdAssocItem.Size = New System.Drawing.Size(347, 22)
        Me.cbProdAssocItem.TabIndex = 34
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.Color.Navy
        Me.Label53.Location = New System.Drawing.Point(420, 217)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(100, 14)
        Me.Label53.TabIndex = 122
        Me.Label53.Text = "Produto associado:"
        '
        'cbCFOPItem
        '
        Me.cbCFOPItem.ForeColor = System.Drawing.Color.Navy
        Me.cbCFOPItem.FormattingEnabled = True
        Me.cbCFOPItem.Location = New System.Drawing.Point(44, 241)
        Me.cbCFOPItem.MaxLength = 4
        Me.cbCFOPItem.Name = "cbCFOPItem"
        Me.cbCFOPItem.Size = New System.Drawing.Size(60, 26)
        Me.cbCFOPItem.TabIndex = 36
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(8, 245)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(37, 14)
        Me.Label52.TabIndex = 121
        Me.Label52.Text = "CFOP:"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.BackColor = System.Drawing.Color.White
        Me.ToolTip1.ForeColor = System.Drawing.Color.Navy
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 100
        '
        'btnObservacao
        '
        Me.btnObservacao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnObservacao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnObservacao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnObservacao.CorFonte = System.Drawing.Color.Navy
        Me.btnObservacao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnObservacao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnObservacao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnObservacao.CorFrente1 = System.Drawing.Color.White
        Me.btnObservacao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnObservacao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnObservacao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnObservacao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnObservacao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnObservacao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnObservacao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnObservacao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnObservacao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnObservacao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnObservacao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnObservacao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnObservacao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnObservacao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnObservacao.CorSombraHover = System.Drawing.Color.White
        Me.btnObservacao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnObservacao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnObservacao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnObservacao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnObservacao.Imagem = Global.XmlNFe.My.Resources.Resources.notebook
        Me.btnObservacao.Location = New System.Drawing.Point(89, 647)
        Me.btnObservacao.Name = "btnObservacao"
        Me.btnObservacao.RedimensionarImagem = True
        Me.btnObservacao.Size = New System.Drawing.Size(123, 33)
        Me.btnObservacao.TabIndex = 57
        Me.btnObservacao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnObservacao.Texto = "Obs&ervação"
        '
        'btBuscaPedidos
        '
        Me.btBuscaPedidos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btBuscaPedidos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btBuscaPedidos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btBuscaPedidos.CorFonte = System.Drawing.Color.Navy
        Me.btBuscaPedidos.CorFonteClick = System.Drawing.Color.Navy
        Me.btBuscaPedidos.CorFonteFocus = System.Drawing.Color.Navy
        Me.btBuscaPedidos.CorFonteHover = System.Drawing.Color.Navy
        Me.btBuscaPedidos.CorFrente1 = System.Drawing.Color.White
        Me.btBuscaPedidos.CorFrente2 = System.Drawing.Color.LightGray
        Me.btBuscaPedidos.CorFrenteClick1 = System.Drawing.Color.White
        Me.btBuscaPedidos.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btBuscaPedidos.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btBuscaPedidos.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btBuscaPedidos.CorFrenteHover1 = System.Drawing.Color.White
        Me.btBuscaPedidos.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btBuscaPedidos.CorFundo = System.Drawing.Color.DarkGray
        Me.btBuscaPedidos.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btBuscaPedidos.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btBuscaPedidos.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btBuscaPedidos.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btBuscaPedidos.CorSombraClick = System.Drawing.Color.Gray
        Me.btBuscaPedidos.CorSombraFocus = System.Drawing.Color.Blue
        Me.btBuscaPedidos.CorSombraHover = System.Drawing.Color.White
        Me.btBuscaPedidos.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btBuscaPedidos.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btBuscaPedidos.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btBuscaPedidos.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btBuscaPedidos.Imagem = Global.XmlNFe.My.Resources.Resources.Pesquisar
        Me.btBuscaPedidos.Location = New System.Drawing.Point(219, 647)
        Me.btBuscaPedidos.Name = "btBuscaPedidos"
        Me.btBuscaPedidos.RedimensionarImagem = True
        Me.btBuscaPedidos.Size = New System.Drawing.Size(124, 33)
        Me.btBuscaPedidos.TabIndex = 58
        Me.btBuscaPedidos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btBuscaPedidos.Texto = "     Busca &Pedidos"
        '
        'btConciliacao
        '
        Me.btConciliacao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btConciliacao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btConciliacao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btConciliacao.CorFonte = System.Drawing.Color.Navy
        Me.btConciliacao.CorFonteClick = System.Drawing.Color.Navy
        Me.btConciliacao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btConciliacao.CorFonteHover = System.Drawing.Color.Navy
        Me.btConciliacao.CorFrente1 = System.Drawing.Color.White
        Me.btConciliacao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btConciliacao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btConciliacao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btConciliacao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btConciliacao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btConciliacao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btConciliacao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btConciliacao.CorFundo = System.Drawing.Color.DarkGray
        Me.btConciliacao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btConciliacao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btConciliacao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btConciliacao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btConciliacao.CorSombraClick = System.Drawing.Color.Gray
        Me.btConciliacao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btConciliacao.CorSombraHover = System.Drawing.Color.White
        Me.btConciliacao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConciliacao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConciliacao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConciliacao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConciliacao.Imagem = Global.XmlNFe.My.Resources.Resources.Produto
        Me.btConciliacao.Location = New System.Drawing.Point(349, 647)
        Me.btConciliacao.Name = "btConciliacao"
        Me.btConciliacao.RedimensionarImagem = True
        Me.btConciliacao.Size = New System.Drawing.Size(120, 33)
        Me.btConciliacao.TabIndex = 59
        Me.btConciliacao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btConciliacao.Texto = "    Co&nciliacão"
        '
        'btDuplicatas
        '
        Me.btDuplicatas.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btDuplicatas.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btDuplicatas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btDuplicatas.CorFonte = System.Drawing.Color.Navy
        Me.btDuplicatas.CorFonteClick = System.Drawing.Color.Navy
        Me.btDuplicatas.CorFonteFocus = System.Drawing.Color.Navy
        Me.btDuplicatas.CorFonteHover = System.Drawing.Color.Navy
        Me.btDuplicatas.CorFrente1 = System.Drawing.Color.White
        Me.btDuplicatas.CorFrente2 = System.Drawing.Color.LightGray
        Me.btDuplicatas.CorFrenteClick1 = System.Drawing.Color.White
        Me.btDuplicatas.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btDuplicatas.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btDuplicatas.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btDuplicatas.CorFrenteHover1 = System.Drawing.Color.White
        Me.btDuplicatas.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btDuplicatas.CorFundo = System.Drawing.Color.DarkGray
        Me.btDuplicatas.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btDuplicatas.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btDuplicatas.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btDuplicatas.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btDuplicatas.CorSombraClick = System.Drawing.Color.Gray
        Me.btDuplicatas.CorSombraFocus = System.Drawing.Color.Blue
        Me.btDuplicatas.CorSombraHover = System.Drawing.Color.White
        Me.btDuplicatas.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btDuplicatas.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btDuplicatas.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btDuplicatas.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btDuplicatas.Imagem = Global.XmlNFe.My.Resources.Resources.Tabelas
        Me.btDuplicatas.Location = New System.Drawing.Point(475, 647)
        Me.btDuplicatas.Name = "btDuplicatas"
        Me.btDuplicatas.RedimensionarImagem = True
        Me.btDuplicatas.Size = New System.Drawing.Size(122, 33)
        Me.btDuplicatas.TabIndex = 60
        Me.btDuplicatas.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btDuplicatas.Texto = "    &Duplicatas"
        '
        'btSair
        '
        Me.btSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btSair.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btSair.CorFonte = System.Drawing.Color.Navy
        Me.btSair.CorFonteClick = System.Drawing.Color.Navy
        Me.btSair.CorFonteFocus = System.Drawing.Color.Navy
        Me.btSair.CorFonteHover = System.Drawing.Color.Navy
        Me.btSair.CorFrente1 = System.Drawing.Color.White
        Me.btSair.CorFrente2 = System.Drawing.Color.LightGray
        Me.btSair.CorFrenteClick1 = System.Drawing.Color.White
        Me.btSair.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btSair.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btSair.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btSair.CorFrenteHover1 = System.Drawing.Color.White
        Me.btSair.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btSair.CorFundo = System.Drawing.Color.DarkGray
        Me.btSair.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btSair.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btSair.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btSair.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btSair.CorSombraClick = System.Drawing.Color.Gray
        Me.btSair.CorSombraFocus = System.Drawing.Color.Blue
        Me.btSair.CorSombraHover = System.Drawing.Color.White
        Me.btSair.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.Imagem = Global.XmlNFe.My.Resources.Resources.Sair
        Me.btSair.Location = New System.Drawing.Point(863, 647)
        Me.btSair.Name = "btSair"
        Me.btSair.RedimensionarImagem = True
        Me.btSair.Size = New System.Drawing.Size(97, 33)
        Me.btSair.TabIndex = 63
        Me.btSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btSair.Texto = "  &Sair"
        '
        'btLiberarXml
        '
        Me.btLiberarXml.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btLiberarXml.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btLiberarXml.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btLiberarXml.CorFonte = System.Drawing.Color.Navy
        Me.btLiberarXml.CorFonteClick = System.Drawing.Color.Navy
        Me.btLiberarXml.CorFonteFocus = System.Drawing.Color.Navy
        Me.btLiberarXml.CorFonteHover = System.Drawing.Color.Navy
        Me.btLiberarXml.CorFrente1 = System.Drawing.Color.White
        Me.btLiberarXml.CorFrente2 = System.Drawing.Color.LightGray
        Me.btLiberarXml.CorFrenteClick1 = System.Drawing.Color.White
        Me.btLiberarXml.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btLiberarXml.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btLiberarXml.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btLiberarXml.CorFrenteHover1 = System.Drawing.Color.White
        Me.btLiberarXml.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btLiberarXml.CorFundo = System.Drawing.Color.DarkGray
        Me.btLiberarXml.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btLiberarXml.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btLiberarXml.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btLiberarXml.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btLiberarXml.CorSombraClick = System.Drawing.Color.Gray
        Me.btLiberarXml.CorSombraFocus = System.Drawing.Color.Blue
        Me.btLiberarXml.CorSombraHover = System.Drawing.Color.White
        Me.btLiberarXml.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLiberarXml.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLiberarXml.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLiberarXml.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btLiberarXml.Imagem = Global.XmlNFe.My.Resources.Resources.Documento_Ok
        Me.btLiberarXml.Location = New System.Drawing.Point(733, 647)
        Me.btLiberarXml.Name = "btLiberarXml"
        Me.btLiberarXml.RedimensionarImagem = True
        Me.btLiberarXml.Size = New System.Drawing.Size(124, 33)
        Me.btLiberarXml.TabIndex = 62
        Me.btLiberarXml.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btLiberarXml.Texto = "     &Confirmar NF-e"
        '
        'btRejeitar
        '
        Me.btRejeitar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btRejeitar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btRejeitar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btRejeitar.CorFonte = System.Drawing.Color.Navy
        Me.btRejeitar.CorFonteClick = System.Drawing.Color.Navy
        Me.btRejeitar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btRejeitar.CorFonteHover = System.Drawing.Color.Navy
        Me.btRejeitar.CorFrente1 = System.Drawing.Color.White
        Me.btRejeitar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btRejeitar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btRejeitar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btRejeitar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btRejeitar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btRejeitar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btRejeitar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btRejeitar.CorFundo = System.Drawing.Color.DarkGray
        Me.btRejeitar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btRejeitar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btRejeitar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btRejeitar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btRejeitar.CorSombraClick = System.Drawing.Color.Gray
        Me.btRejeitar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btRejeitar.CorSombraHover = System.Drawing.Color.White
        Me.btRejeitar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btRejeitar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btRejeitar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btRejeitar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btRejeitar.Imagem = Global.XmlNFe.My.Resources.Resources.Documento_Cancelar
        Me.btRejeitar.Location = New System.Drawing.Point(603, 647)
        Me.btRejeitar.Name = "btRejeitar"
        Me.btRejeitar.RedimensionarImagem = True
        Me.btRejeitar.Size = New System.Drawing.Size(124, 33)
        Me.btRejeitar.TabIndex = 61
        Me.btRejeitar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btRejeitar.Texto = "     &Rejeitar NF-e"
        '
        'btnCalcular
        '
        Me.btnCalcular.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnCalcular.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCalcular.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCalcular.CorFonte = System.Drawing.Color.Navy
        Me.btnCalcular.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCalcular.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCalcular.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCalcular.CorFrente1 = System.Drawing.Color.White
        Me.btnCalcular.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCalcular.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCalcular.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCalcular.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCalcular.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCalcular.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCalcular.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCalcular.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCalcular.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCalcular.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCalcular.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCalcular.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCalcular.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCalcular.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCalcular.CorSombraHover = System.Drawing.Color.White
        Me.btnCalcular.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCalcular.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCalcular.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCalcular.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCalcular.Imagem = Nothing
        Me.btnCalcular.Location = New System.Drawing.Point(12, 647)
        Me.btnCalcular.Name = "btnCalcular"
        Me.btnCalcular.RedimensionarImagem = True
        Me.btnCalcular.Size = New System.Drawing.Size(71, 33)
        Me.btnCalcular.TabIndex = 64
        Me.btnCalcular.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCalcular.Texto = "Calcular"
        '
        'frmImportarXmlSimplificado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(969, 686)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCalcular)
        Me.Controls.Add(Me.btnObservacao)
        Me.Controls.Add(Me.btBuscaPedidos)
        Me.Controls.Add(Me.btConciliacao)
        Me.Controls.Add(Me.grpItem)
        Me.Controls.Add(Me.grpTotaisDaNota)
        Me.Controls.Add(Me.btDuplicatas)
        Me.Controls.Add(Me.btSair)
        Me.Controls.Add(Me.btLiberarXml)
        Me.Controls.Add(Me.btRejeitar)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.grpImportar)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmImportarXmlSimplificado"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importar Xml Nfe"
        Me.grpImportar.ResumeLayout(False)
        Me.grpImportar.PerformLayout()
        Me.grpTotaisDaNota.ResumeLayout(False)
        Me.grpTotaisDaNota.PerformLayout()
        Me.grpItem.ResumeLayout(False)
        Me.grpItem.PerformLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
