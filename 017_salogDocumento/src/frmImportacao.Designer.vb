Partial Class frmImportacao
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportacao))
        Me.lblTipoMov = New System.Windows.Forms.Label()
        Me.lblFornecedor = New System.Windows.Forms.Label()
        Me.txtTipoMov = New System.Windows.Forms.TextBox()
        Me.txtFornecedor = New System.Windows.Forms.TextBox()
        Me.txtTipoMovDescricao = New System.Windows.Forms.TextBox()
        Me.txtFornecedorDescricao = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCFOP = New System.Windows.Forms.TextBox()
        Me.txtCFOPDescricao = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox73 = New System.Windows.Forms.GroupBox()
        Me.txtTotalNota = New System.Windows.Forms.TextBox()
        Me.txtTotalProduto = New System.Windows.Forms.TextBox()
        Me.txtValorIPI = New System.Windows.Forms.TextBox()
        Me.txtValorICMSST = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTotalItens = New System.Windows.Forms.TextBox()
        Me.txtOutrasDespesas = New System.Windows.Forms.TextBox()
        Me.txtBaseICMSST = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtImportacao = New System.Windows.Forms.TextBox()
        Me.txtSeguro = New System.Windows.Forms.TextBox()
        Me.txtValorICMS = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDesconto = New System.Windows.Forms.TextBox()
        Me.txtValorFrete = New System.Windows.Forms.TextBox()
        Me.txtBaseICMS = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtDepartamentoDescricao = New System.Windows.Forms.TextBox()
        Me.txtDepartamento = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCompradorDescricao = New System.Windows.Forms.TextBox()
        Me.txtComprador = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtItemCFOP = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cbItemCodigoSitTributaria = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtItemClasseFiscal = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtItemOutrasDespesas = New System.Windows.Forms.TextBox()
        Me.txtItemValorICMSS = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtItemBaseICMSS = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtItemValorICMS = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtItemBaseICMS = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtItemPercICMS = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtItemValorDesconto = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtItemValorSeguro = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtItemValorFrete = New System.Windows.Forms.TextBox()
        Me.txtItemValorIPI = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtItemBaseIPI = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtItemPercIPI = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtItemTotalProduto = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtItemQuantidadeVenda = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtItemPrecoUnitario = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtItemQuantidade = New System.Windows.Forms.TextBox()
        Me.txtItemUnidade = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtItemDescricao = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtItemCodigo = New System.Windows.Forms.TextBox()
        Me.txtItem = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnIncluir = New sa_glo_Componentes.Botao()
        Me.btnFaturar = New sa_glo_Componentes.Botao()
        Me.btnAlterar = New sa_glo_Componentes.Botao()
        Me.btnExcluir = New sa_glo_Componentes.Botao()
        Me.btnObservacao = New sa_glo_Componentes.Botao()
        Me.btnDuplicatas = New sa_glo_Componentes.Botao()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnNovo = New sa_glo_Componentes.Botao()
        Me.dtEmissao = New System.Windows.Forms.DateTimePicker()
        Me.dtEntSaida = New System.Windows.Forms.DateTimePicker()
        Me.txtCustoProd = New System.Windows.Forms.TextBox()
        Me.lblCustoProd = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox73.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTipoMov
        '
        Me.lblTipoMov.AutoSize = True
        Me.lblTipoMov.Location = New System.Drawing.Point(12, 68)
        Me.lblTipoMov.Name = "lblTipoMov"
        Me.lblTipoMov.Size = New System.Drawing.Size(65, 15)
        Me.lblTipoMov.TabIndex = 1
        Me.lblTipoMov.Text = "Tipo Mov. :"
        '
        'lblFornecedor
        '
        Me.lblFornecedor.AutoSize = True
        Me.lblFornecedor.Location = New System.Drawing.Point(12, 93)
        Me.lblFornecedor.Name = "lblFornecedor"
        Me.lblFornecedor.Size = New System.Drawing.Size(80, 15)
        Me.lblFornecedor.TabIndex = 2
        Me.lblFornecedor.Text = "Fornecedor. :"
        '
        'txtTipoMov
        '
        Me.txtTipoMov.Location = New System.Drawing.Point(92, 65)
        Me.txtTipoMov.MaxLength = 20
        Me.txtTipoMov.Name = "txtTipoMov"
        Me.txtTipoMov.Size = New System.Drawing.Size(64, 21)
        Me.txtTipoMov.TabIndex = 3
        '
        'txtFornecedor
        '
        Me.txtFornecedor.Location = New System.Drawing.Point(92, 90)
        Me.txtFornecedor.MaxLength = 20
        Me.txtFornecedor.Name = "txtFornecedor"
        Me.txtFornecedor.Size = New System.Drawing.Size(64, 21)
        Me.txtFornecedor.TabIndex = 4
        '
        'txtTipoMovDescricao
        '
        Me.txtTipoMovDescricao.Enabled = False
        Me.txtTipoMovDescricao.Location = New System.Drawing.Point(162, 65)
        Me.txtTipoMovDescricao.MaxLength = 300
        Me.txtTipoMovDescricao.Name = "txtTipoMovDescricao"
        Me.txtTipoMovDescricao.Size = New System.Drawing.Size(312, 21)
        Me.txtTipoMovDescricao.TabIndex = 5
        '
        'txtFornecedorDescricao
        '
        Me.txtFornecedorDescricao.Enabled = False
        Me.txtFornecedorDescricao.Location = New System.Drawing.Point(162, 90)
        Me.txtFornecedorDescricao.MaxLength = 300
        Me.txtFornecedorDescricao.Name = "txtFornecedorDescricao"
        Me.txtFornecedorDescricao.Size = New System.Drawing.Size(312, 21)
        Me.txtFornecedorDescricao.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(480, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "CFOP"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(480, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 15)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Ent/Saída: "
        '
        'txtCFOP
        '
        Me.txtCFOP.Location = New System.Drawing.Point(552, 62)
        Me.txtCFOP.MaxLength = 4
        Me.txtCFOP.Name = "txtCFOP"
        Me.txtCFOP.Size = New System.Drawing.Size(64, 21)
        Me.txtCFOP.TabIndex = 9
        '
        'txtCFOPDescricao
        '
        Me.txtCFOPDescricao.Enabled = False
        Me.txtCFOPDescricao.Location = New System.Drawing.Point(622, 62)
        Me.txtCFOPDescricao.MaxLength = 300
        Me.txtCFOPDescricao.Name = "txtCFOPDescricao"
        Me.txtCFOPDescricao.Size = New System.Drawing.Size(266, 21)
        Me.txtCFOPDescricao.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(689, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Emissão: "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox73)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 117)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(873, 220)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Documento"
        '
        'GroupBox73
        '
        Me.GroupBox73.Controls.Add(Me.txtTotalNota)
        Me.GroupBox73.Controls.Add(Me.txtTotalProduto)
        Me.GroupBox73.Controls.Add(Me.txtValorIPI)
        Me.GroupBox73.Controls.Add(Me.txtValorICMSST)
        Me.GroupBox73.Controls.Add(Me.Label19)
        Me.GroupBox73.Controls.Add(Me.Label18)
        Me.GroupBox73.Controls.Add(Me.Label17)
        Me.GroupBox73.Controls.Add(Me.Label15)
        Me.GroupBox73.Controls.Add(Me.txtTotalItens)
        Me.GroupBox73.Controls.Add(Me.txtOutrasDespesas)
        Me.GroupBox73.Controls.Add(Me.txtBaseICMSST)
        Me.GroupBox73.Controls.Add(Me.Label14)
        Me.GroupBox73.Controls.Add(Me.Label13)
        Me.GroupBox73.Controls.Add(Me.Label12)
        Me.GroupBox73.Controls.Add(Me.txtImportacao)
        Me.GroupBox73.Controls.Add(Me.txtSeguro)
        Me.GroupBox73.Controls.Add(Me.txtValorICMS)
        Me.GroupBox73.Controls.Add(Me.Label11)
        Me.GroupBox73.Controls.Add(Me.Label10)
        Me.GroupBox73.Controls.Add(Me.Label9)
        Me.GroupBox73.Controls.Add(Me.txtDesconto)
        Me.GroupBox73.Controls.Add(Me.txtValorFrete)
        Me.GroupBox73.Controls.Add(Me.txtBaseICMS)
        Me.GroupBox73.Controls.Add(Me.Label8)
        Me.GroupBox73.Controls.Add(Me.Label7)
        Me.GroupBox73.Controls.Add(Me.Label6)
        Me.GroupBox73.Location = New System.Drawing.Point(6, 76)
        Me.GroupBox73.Name = "GroupBox73"
        Me.GroupBox73.Size = New System.Drawing.Size(861, 138)
        Me.GroupBox73.TabIndex = 1
        Me.GroupBox73.TabStop = False
        Me.GroupBox73.Text = "Totais da Nota Fiscal"
        '
        'txtTotalNota
        '
        Me.txtTotalNota.Location = New System.Drawing.Point(748, 102)
        Me.txtTotalNota.MaxLength = 20
        Me.txtTotalNota.Name = "txtTotalNota"
        Me.txtTotalNota.Size = New System.Drawing.Size(64, 21)
        Me.txtTotalNota.TabIndex = 42
        '
        'txtTotalProduto
        '
        Me.txtTotalProduto.Location = New System.Drawing.Point(748, 77)
        Me.txtTotalProduto.MaxLength = 20
        Me.txtTotalProduto.Name = "txtTotalProduto"
        Me.txtTotalProduto.Size = New System.Drawing.Size(64, 21)
        Me.txtTotalProduto.TabIndex = 41
        '
        'txtValorIPI
        '
        Me.txtValorIPI.Location = New System.Drawing.Point(748, 50)
        Me.txtValorIPI.MaxLength = 20
        Me.txtValorIPI.Name = "txtValorIPI"
        Me.txtValorIPI.Size = New System.Drawing.Size(64, 21)
        Me.txtValorIPI.TabIndex = 40
        '
        'txtValorICMSST
        '
        Me.txtValorICMSST.Location = New System.Drawing.Point(748, 23)
        Me.txtValorICMSST.MaxLength = 20
        Me.txtValorICMSST.Name = "txtValorICMSST"
        Me.txtValorICMSST.Size = New System.Drawing.Size(64, 21)
        Me.txtValorICMSST.TabIndex = 39
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(658, 105)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 15)
        Me.Label19.TabIndex = 38
        Me.Label19.Text = "Total Nota"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(656, 80)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 15)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "Total Produto"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(656, 53)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 15)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "Valor IPI"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(656, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 15)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Valor ICMS ST"
        '
        'txtTotalItens
        '
        Me.txtTotalItens.Enabled = False
        Me.txtTotalItens.Location = New System.Drawing.Point(544, 77)
        Me.txtTotalItens.MaxLength = 20
        Me.txtTotalItens.Name = "txtTotalItens"
        Me.txtTotalItens.Size = New System.Drawing.Size(64, 21)
        Me.txtTotalItens.TabIndex = 34
        '
        'txtOutrasDespesas
        '
        Me.txtOutrasDespesas.Location = New System.Drawing.Point(544, 50)
        Me.txtOutrasDespesas.MaxLength = 20
        Me.txtOutrasDespesas.Name = "txtOutrasDespesas"
        Me.txtOutrasDespesas.Size = New System.Drawing.Size(64, 21)
        Me.txtOutrasDespesas.TabIndex = 33
        '
        'txtBaseICMSST
        '
        Me.txtBaseICMSST.Location = New System.Drawing.Point(544, 23)
        Me.txtBaseICMSST.MaxLength = 20
        Me.txtBaseICMSST.Name = "txtBaseICMSST"
        Me.txtBaseICMSST.Size = New System.Drawing.Size(64, 21)
        Me.txtBaseICMSST.TabIndex = 32
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(421, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 15)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "Total Itens"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(421, 53)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(106, 15)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "Outras Despesas"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(421, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(117, 15)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Base Calc. ICMS ST"
        '
        'txtImportacao
        '
        Me.txtImportacao.Location = New System.Drawing.Point(308, 77)
        Me.txtImportacao.MaxLength = 20
        Me.txtImportacao.Name = "txtImportacao"
        Me.txtImportacao.Size = New System.Drawing.Size(64, 21)
        Me.txtImportacao.TabIndex = 28
        '
        'txtSeguro
        '
        Me.txtSeguro.Location = New System.Drawing.Point(308, 50)
        Me.txtSeguro.MaxLength = 20
        Me.txtSeguro.Name = "txtSeguro"
        Me.txtSeguro.Size = New System.Drawing.Size(64, 21)
        Me.txtSeguro.TabIndex = 27
        '
        'txtValorICMS
        '
        Me.txtValorICMS.Location = New System.Drawing.Point(308, 23)
        Me.txtValorICMS.MaxLength = 20
        Me.txtValorICMS.Name = "txtValorICMS"
        Me.txtValorICMS.Size = New System.Drawing.Size(64, 21)
        Me.txtValorICMS.TabIndex = 26
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(234, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 15)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Importação"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(237, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 15)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Seguro"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(234, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 15)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Valor ICMS"
        '
        'txtDesconto
        '
        Me.txtDesconto.Location = New System.Drawing.Point(109, 77)
        Me.txtDesconto.MaxLength = 20
        Me.txtDesconto.Name = "txtDesconto"
        Me.txtDesconto.Size = New System.Drawing.Size(64, 21)
        Me.txtDesconto.TabIndex = 22
        '
        'txtValorFrete
        '
        Me.txtValorFrete.Location = New System.Drawing.Point(109, 50)
        Me.txtValorFrete.MaxLength = 20
        Me.txtValorFrete.Name = "txtValorFrete"
        Me.txtValorFrete.Size = New System.Drawing.Size(64, 21)
        Me.txtValorFrete.TabIndex = 21
        '
        'txtBaseICMS
        '
        Me.txtBaseICMS.Location = New System.Drawing.Point(109, 23)
        Me.txtBaseICMS.MaxLength = 20
        Me.txtBaseICMS.Name = "txtBaseICMS"
        Me.txtBaseICMS.Size = New System.Drawing.Size(64, 21)
        Me.txtBaseICMS.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(4, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 15)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Desconto"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 15)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Valor Frete"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 15)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Base Calc. ICMS"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtDepartamentoDescricao)
        Me.GroupBox2.Controls.Add(Me.txtDepartamento)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtCompradorDescricao)
        Me.GroupBox2.Controls.Add(Me.txtComprador)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 14)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(860, 63)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'txtDepartamentoDescricao
        '
        Me.txtDepartamentoDescricao.Enabled = False
        Me.txtDepartamentoDescricao.Location = New System.Drawing.Point(434, 31)
        Me.txtDepartamentoDescricao.MaxLength = 300
        Me.txtDepartamentoDescricao.Name = "txtDepartamentoDescricao"
        Me.txtDepartamentoDescricao.Size = New System.Drawing.Size(420, 21)
        Me.txtDepartamentoDescricao.TabIndex = 19
        '
        'txtDepartamento
        '
        Me.txtDepartamento.Enabled = False
        Me.txtDepartamento.Location = New System.Drawing.Point(367, 31)
        Me.txtDepartamento.MaxLength = 300
        Me.txtDepartamento.Name = "txtDepartamento"
        Me.txtDepartamento.Size = New System.Drawing.Size(64, 21)
        Me.txtDepartamento.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(364, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 15)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Departamento"
        '
        'txtCompradorDescricao
        '
        Me.txtCompradorDescricao.Enabled = False
        Me.txtCompradorDescricao.Location = New System.Drawing.Point(76, 31)
        Me.txtCompradorDescricao.MaxLength = 300
        Me.txtCompradorDescricao.Name = "txtCompradorDescricao"
        Me.txtCompradorDescricao.Size = New System.Drawing.Size(285, 21)
        Me.txtCompradorDescricao.TabIndex = 16
        '
        'txtComprador
        '
        Me.txtComprador.Location = New System.Drawing.Point(6, 31)
        Me.txtComprador.MaxLength = 300
        Me.txtComprador.Name = "txtComprador"
        Me.txtComprador.Size = New System.Drawing.Size(64, 21)
        Me.txtComprador.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 15)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Comprador"
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.AllowUserToOrderColumns = True
        Me.grdItens.AllowUserToResizeColumns = False
        Me.grdItens.AllowUserToResizeRows = False
        Me.grdItens.BackgroundColor = System.Drawing.Color.White
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Location = New System.Drawing.Point(15, 343)
        Me.grdItens.Name = "grdItens"
        Me.grdItens.RowHeadersVisible = False
        Me.grdItens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdItens.Size = New System.Drawing.Size(873, 123)
        Me.grdItens.TabIndex = 16
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblCustoProd)
        Me.GroupBox5.Controls.Add(Me.txtCustoProd)
        Me.GroupBox5.Controls.Add(Me.txtItemCFOP)
        Me.GroupBox5.Controls.Add(Me.Label42)
        Me.GroupBox5.Controls.Add(Me.cbItemCodigoSitTributaria)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.txtItemClasseFiscal)
        Me.GroupBox5.Controls.Add(Me.Label39)
        Me.GroupBox5.Controls.Add(Me.txtItemOutrasDespesas)
        Me.GroupBox5.Controls.Add(Me.txtItemValorICMSS)
        Me.GroupBox5.Controls.Add(Me.Label38)
        Me.GroupBox5.Controls.Add(Me.txtItemBaseICMSS)
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.Label36)
        Me.GroupBox5.Controls.Add(Me.txtItemValorICMS)
        Me.GroupBox5.Controls.Add(Me.Label35)
        Me.GroupBox5.Controls.Add(Me.txtItemBaseICMS)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.txtItemPercICMS)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.txtItemValorDesconto)
        Me.GroupBox5.Controls.Add(Me.Label32)
        Me.GroupBox5.Controls.Add(Me.txtItemValorSeguro)
        Me.GroupBox5.Controls.Add(Me.Label31)
        Me.GroupBox5.Controls.Add(Me.Label30)
        Me.GroupBox5.Controls.Add(Me.txtItemValorFrete)
        Me.GroupBox5.Controls.Add(Me.txtItemValorIPI)
        Me.GroupBox5.Controls.Add(Me.Label29)
        Me.GroupBox5.Controls.Add(Me.txtItemBaseIPI)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.txtItemPercIPI)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.txtItemTotalProduto)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.txtItemQuantidadeVenda)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.txtItemPrecoUnitario)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.txtItemQuantidade)
        Me.GroupBox5.Controls.Add(Me.txtItemUnidade)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.txtItemDescricao)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.txtItemCodigo)
        Me.GroupBox5.Controls.Add(Me.txtItem)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Location = New System.Drawing.Point(15, 468)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(873, 191)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Item"
        '
        'txtItemCFOP
        '
        Me.txtItemCFOP.Location = New System.Drawing.Point(638, 159)
        Me.txtItemCFOP.MaxLength = 4
        Me.txtItemCFOP.Name = "txtItemCFOP"
        Me.txtItemCFOP.Size = New System.Drawing.Size(229, 21)
        Me.txtItemCFOP.TabIndex = 78
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(635, 143)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(38, 15)
        Me.Label42.TabIndex = 77
        Me.Label42.Text = "CFOP"
        '
        'cbItemCodigoSitTributaria
        '
        Me.cbItemCodigoSitTributaria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbItemCodigoSitTributaria.FormattingEnabled = True
        Me.cbItemCodigoSitTributaria.Location = New System.Drawing.Point(125, 159)
        Me.cbItemCodigoSitTributaria.Name = "cbItemCodigoSitTributaria"
        Me.cbItemCodigoSitTributaria.Size = New System.Drawing.Size(507, 23)
        Me.cbItemCodigoSitTributaria.TabIndex = 74
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(125, 141)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(173, 15)
        Me.Label40.TabIndex = 73
        Me.Label40.Text = "Código de Situação Tributária"
        '
        'txtItemClasseFiscal
        '
        Me.txtItemClasseFiscal.Location = New System.Drawing.Point(6, 161)
        Me.txtItemClasseFiscal.MaxLength = 8
        Me.txtItemClasseFiscal.Name = "txtItemClasseFiscal"
        Me.txtItemClasseFiscal.Size = New System.Drawing.Size(113, 21)
        Me.txtItemClasseFiscal.TabIndex = 72
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(6, 143)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(33, 15)
        Me.Label39.TabIndex = 71
        Me.Label39.Text = "NCM"
        '
        'txtItemOutrasDespesas
        '
        Me.txtItemOutrasDespesas.Location = New System.Drawing.Point(724, 119)
        Me.txtItemOutrasDespesas.MaxLength = 20
        Me.txtItemOutrasDespesas.Name = "txtItemOutrasDespesas"
        Me.txtItemOutrasDespesas.Size = New System.Drawing.Size(143, 21)
        Me.txtItemOutrasDespesas.TabIndex = 44
        '
        'txtItemValorICMSS
        '
        Me.txtItemValorICMSS.Location = New System.Drawing.Point(635, 119)
        Me.txtItemValorICMSS.MaxLength = 20
        Me.txtItemValorICMSS.Name = "txtItemValorICMSS"
        Me.txtItemValorICMSS.Size = New System.Drawing.Size(83, 21)
        Me.txtItemValorICMSS.TabIndex = 44
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(721, 101)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(106, 15)
        Me.Label38.TabIndex = 43
        Me.Label38.Text = "Outras Despesas"
        '
        'txtItemBaseICMSS
        '
        Me.txtItemBaseICMSS.Location = New System.Drawing.Point(508, 119)
        Me.txtItemBaseICMSS.MaxLength = 20
        Me.txtItemBaseICMSS.Name = "txtItemBaseICMSS"
        Me.txtItemBaseICMSS.Size = New System.Drawing.Size(121, 21)
        Me.txtItemBaseICMSS.TabIndex = 70
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(635, 101)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(86, 15)
        Me.Label37.TabIndex = 43
        Me.Label37.Text = "Valor ICMS ST"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(505, 101)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(86, 15)
        Me.Label36.TabIndex = 43
        Me.Label36.Text = "Base ICMS ST"
        '
        'txtItemValorICMS
        '
        Me.txtItemValorICMS.Location = New System.Drawing.Point(381, 119)
        Me.txtItemValorICMS.MaxLength = 20
        Me.txtItemValorICMS.Name = "txtItemValorICMS"
        Me.txtItemValorICMS.Size = New System.Drawing.Size(121, 21)
        Me.txtItemValorICMS.TabIndex = 69
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(378, 101)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(68, 15)
        Me.Label35.TabIndex = 43
        Me.Label35.Text = "Valor ICMS"
        '
        'txtItemBaseICMS
        '
        Me.txtItemBaseICMS.Location = New System.Drawing.Point(254, 119)
        Me.txtItemBaseICMS.MaxLength = 20
        Me.txtItemBaseICMS.Name = "txtItemBaseICMS"
        Me.txtItemBaseICMS.Size = New System.Drawing.Size(121, 21)
        Me.txtItemBaseICMS.TabIndex = 68
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(254, 101)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(85, 15)
        Me.Label34.TabIndex = 67
        Me.Label34.Text = "Base do ICMS"
        '
        'txtItemPercICMS
        '
        Me.txtItemPercICMS.Location = New System.Drawing.Point(127, 119)
        Me.txtItemPercICMS.MaxLength = 20
        Me.txtItemPercICMS.Name = "txtItemPercICMS"
        Me.txtItemPercICMS.Size = New System.Drawing.Size(121, 21)
        Me.txtItemPercICMS.TabIndex = 66
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(124, 101)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(48, 15)
        Me.Label33.TabIndex = 65
        Me.Label33.Text = "% ICMS"
        '
        'txtItemValorDesconto
        '
        Me.txtItemValorDesconto.Location = New System.Drawing.Point(6, 119)
        Me.txtItemValorDesconto.MaxLength = 20
        Me.txtItemValorDesconto.Name = "txtItemValorDesconto"
        Me.txtItemValorDesconto.Size = New System.Drawing.Size(113, 21)
        Me.txtItemValorDesconto.TabIndex = 64
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 101)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(61, 15)
        Me.Label32.TabIndex = 43
        Me.Label32.Text = "Desconto"
        '
        'txtItemValorSeguro
        '
        Me.txtItemValorSeguro.Location = New System.Drawing.Point(773, 77)
        Me.txtItemValorSeguro.MaxLength = 20
        Me.txtItemValorSeguro.Name = "txtItemValorSeguro"
        Me.txtItemValorSeguro.Size = New System.Drawing.Size(94, 21)
        Me.txtItemValorSeguro.TabIndex = 63
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(770, 59)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(48, 15)
        Me.Label31.TabIndex = 62
        Me.Label31.Text = "Seguro"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(701, 59)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(68, 15)
        Me.Label30.TabIndex = 61
        Me.Label30.Text = "Valor Frete"
        '
        'txtItemValorFrete
        '
        Me.txtItemValorFrete.Location = New System.Drawing.Point(704, 77)
        Me.txtItemValorFrete.MaxLength = 20
        Me.txtItemValorFrete.Name = "txtItemValorFrete"
        Me.txtItemValorFrete.Size = New System.Drawing.Size(63, 21)
        Me.txtItemValorFrete.TabIndex = 60
        '
        'txtItemValorIPI
        '
        Me.txtItemValorIPI.Location = New System.Drawing.Point(635, 77)
        Me.txtItemValorIPI.MaxLength = 20
        Me.txtItemValorIPI.Name = "txtItemValorIPI"
        Me.txtItemValorIPI.Size = New System.Drawing.Size(63, 21)
        Me.txtItemValorIPI.TabIndex = 44
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(632, 59)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(53, 15)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "Valor IPI"
        '
        'txtItemBaseIPI
        '
        Me.txtItemBaseIPI.Location = New System.Drawing.Point(508, 77)
        Me.txtItemBaseIPI.MaxLength = 20
        Me.txtItemBaseIPI.Name = "txtItemBaseIPI"
        Me.txtItemBaseIPI.Size = New System.Drawing.Size(121, 21)
        Me.txtItemBaseIPI.TabIndex = 59
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(505, 59)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(53, 15)
        Me.Label28.TabIndex = 58
        Me.Label28.Text = "Base IPI"
        '
        'txtItemPercIPI
        '
        Me.txtItemPercIPI.Location = New System.Drawing.Point(381, 77)
        Me.txtItemPercIPI.MaxLength = 20
        Me.txtItemPercIPI.Name = "txtItemPercIPI"
        Me.txtItemPercIPI.Size = New System.Drawing.Size(121, 21)
        Me.txtItemPercIPI.TabIndex = 57
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(378, 59)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(33, 15)
        Me.Label27.TabIndex = 56
        Me.Label27.Text = "% IPI"
        '
        'txtItemTotalProduto
        '
        Me.txtItemTotalProduto.Location = New System.Drawing.Point(254, 77)
        Me.txtItemTotalProduto.MaxLength = 20
        Me.txtItemTotalProduto.Name = "txtItemTotalProduto"
        Me.txtItemTotalProduto.Size = New System.Drawing.Size(121, 21)
        Me.txtItemTotalProduto.TabIndex = 43
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(251, 59)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(82, 15)
        Me.Label26.TabIndex = 43
        Me.Label26.Text = "Total Produto"
        '
        'txtItemQuantidadeVenda
        '
        Me.txtItemQuantidadeVenda.Location = New System.Drawing.Point(127, 77)
        Me.txtItemQuantidadeVenda.MaxLength = 20
        Me.txtItemQuantidadeVenda.Name = "txtItemQuantidadeVenda"
        Me.txtItemQuantidadeVenda.Size = New System.Drawing.Size(121, 21)
        Me.txtItemQuantidadeVenda.TabIndex = 55
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(124, 59)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(30, 15)
        Me.Label25.TabIndex = 54
        Me.Label25.Text = "Qtd."
        '
        'txtItemPrecoUnitario
        '
        Me.txtItemPrecoUnitario.Location = New System.Drawing.Point(6, 77)
        Me.txtItemPrecoUnitario.MaxLength = 20
        Me.txtItemPrecoUnitario.Name = "txtItemPrecoUnitario"
        Me.txtItemPrecoUnitario.Size = New System.Drawing.Size(113, 21)
        Me.txtItemPrecoUnitario.TabIndex = 53
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 59)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(88, 15)
        Me.Label24.TabIndex = 52
        Me.Label24.Text = "Preço Unitário"
        '
        'txtItemQuantidade
        '
        Me.txtItemQuantidade.Enabled = False
        Me.txtItemQuantidade.Location = New System.Drawing.Point(704, 35)
        Me.txtItemQuantidade.MaxLength = 10
        Me.txtItemQuantidade.Name = "txtItemQuantidade"
        Me.txtItemQuantidade.Size = New System.Drawing.Size(62, 21)
        Me.txtItemQuantidade.TabIndex = 51
        '
        'txtItemUnidade
        '
        Me.txtItemUnidade.Enabled = False
        Me.txtItemUnidade.Location = New System.Drawing.Point(635, 35)
        Me.txtItemUnidade.MaxLength = 10
        Me.txtItemUnidade.Name = "txtItemUnidade"
        Me.txtItemUnidade.Size = New System.Drawing.Size(63, 21)
        Me.txtItemUnidade.TabIndex = 50
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(701, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 15)
        Me.Label23.TabIndex = 49
        Me.Label23.Text = "Qtd. Und."
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(632, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 15)
        Me.Label22.TabIndex = 48
        Me.Label22.Text = "Und."
        '
        'txtItemDescricao
        '
        Me.txtItemDescricao.Location = New System.Drawing.Point(257, 35)
        Me.txtItemDescricao.MaxLength = 300
        Me.txtItemDescricao.Name = "txtItemDescricao"
        Me.txtItemDescricao.Size = New System.Drawing.Size(372, 21)
        Me.txtItemDescricao.TabIndex = 47
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(254, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(65, 15)
        Me.Label21.TabIndex = 46
        Me.Label21.Text = "Descrição"
        '
        'txtItemCodigo
        '
        Me.txtItemCodigo.Location = New System.Drawing.Point(55, 35)
        Me.txtItemCodigo.MaxLength = 20
        Me.txtItemCodigo.Name = "txtItemCodigo"
        Me.txtItemCodigo.Size = New System.Drawing.Size(193, 21)
        Me.txtItemCodigo.TabIndex = 45
        '
        'txtItem
        '
        Me.txtItem.Enabled = False
        Me.txtItem.Location = New System.Drawing.Point(6, 35)
        Me.txtItem.MaxLength = 300
        Me.txtItem.Name = "txtItem"
        Me.txtItem.Size = New System.Drawing.Size(43, 21)
        Me.txtItem.TabIndex = 43
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(52, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 15)
        Me.Label20.TabIndex = 44
        Me.Label20.Text = "Código"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 15)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Item"
        '
        'btnIncluir
        '
        Me.btnIncluir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnIncluir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnIncluir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnIncluir.CorFonte = System.Drawing.Color.Navy
        Me.btnIncluir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnIncluir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnIncluir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnIncluir.CorFrente1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnIncluir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnIncluir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnIncluir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnIncluir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnIncluir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnIncluir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnIncluir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnIncluir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnIncluir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnIncluir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnIncluir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnIncluir.CorSombraHover = System.Drawing.Color.White
        Me.btnIncluir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnIncluir.Imagem = My.Resources.Resources.Enviar
        Me.btnIncluir.Location = New System.Drawing.Point(576, 665)
        Me.btnIncluir.Name = "btnIncluir"
        Me.btnIncluir.RedimensionarImagem = True
        Me.btnIncluir.Size = New System.Drawing.Size(100, 31)
        Me.btnIncluir.TabIndex = 23
        Me.btnIncluir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnIncluir.Texto = "   &Incluir"
        '
        'btnFaturar
        '
        Me.btnFaturar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFaturar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnFaturar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFaturar.CorFonte = System.Drawing.Color.Navy
        Me.btnFaturar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFaturar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFaturar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFaturar.CorFrente1 = System.Drawing.Color.White
        Me.btnFaturar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFaturar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFaturar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFaturar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFaturar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFaturar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFaturar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFaturar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFaturar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFaturar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFaturar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFaturar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFaturar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFaturar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFaturar.CorSombraHover = System.Drawing.Color.White
        Me.btnFaturar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFaturar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFaturar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFaturar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFaturar.Imagem = CType(resources.GetObject("btnFaturar.Imagem"), System.Drawing.Image)
        Me.btnFaturar.Location = New System.Drawing.Point(787, 665)
        Me.btnFaturar.Name = "btnFaturar"
        Me.btnFaturar.RedimensionarImagem = True
        Me.btnFaturar.Size = New System.Drawing.Size(100, 31)
        Me.btnFaturar.TabIndex = 22
        Me.btnFaturar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFaturar.Texto = "   &Faturar"
        '
        'btnAlterar
        '
        Me.btnAlterar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAlterar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnAlterar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAlterar.CorFonte = System.Drawing.Color.Navy
        Me.btnAlterar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAlterar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAlterar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAlterar.CorFrente1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAlterar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAlterar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAlterar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAlterar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAlterar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAlterar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAlterar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAlterar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAlterar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAlterar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAlterar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAlterar.CorSombraHover = System.Drawing.Color.White
        Me.btnAlterar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAlterar.Imagem = CType(resources.GetObject("btnAlterar.Imagem"), System.Drawing.Image)
        Me.btnAlterar.Location = New System.Drawing.Point(682, 665)
        Me.btnAlterar.Name = "btnAlterar"
        Me.btnAlterar.RedimensionarImagem = True
        Me.btnAlterar.Size = New System.Drawing.Size(100, 31)
        Me.btnAlterar.TabIndex = 21
        Me.btnAlterar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAlterar.Texto = "   &Alterar"
        '
        'btnExcluir
        '
        Me.btnExcluir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnExcluir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnExcluir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnExcluir.CorFonte = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnExcluir.CorFrente1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnExcluir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnExcluir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnExcluir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnExcluir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnExcluir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExcluir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnExcluir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnExcluir.CorSombraHover = System.Drawing.Color.White
        Me.btnExcluir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.Imagem = CType(resources.GetObject("btnExcluir.Imagem"), System.Drawing.Image)
        Me.btnExcluir.Location = New System.Drawing.Point(470, 665)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.RedimensionarImagem = True
        Me.btnExcluir.Size = New System.Drawing.Size(100, 31)
        Me.btnExcluir.TabIndex = 20
        Me.btnExcluir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnExcluir.Texto = "   &Excluir"
        '
        'btnObservacao
        '
        Me.btnObservacao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnObservacao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnObservacao.Imagem = CType(resources.GetObject("btnObservacao.Imagem"), System.Drawing.Image)
        Me.btnObservacao.Location = New System.Drawing.Point(364, 665)
        Me.btnObservacao.Name = "btnObservacao"
        Me.btnObservacao.RedimensionarImagem = True
        Me.btnObservacao.Size = New System.Drawing.Size(100, 31)
        Me.btnObservacao.TabIndex = 19
        Me.btnObservacao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnObservacao.Texto = "     &Observação"
        '
        'btnDuplicatas
        '
        Me.btnDuplicatas.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnDuplicatas.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnDuplicatas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDuplicatas.CorFonte = System.Drawing.Color.Navy
        Me.btnDuplicatas.CorFonteClick = System.Drawing.Color.Navy
        Me.btnDuplicatas.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnDuplicatas.CorFonteHover = System.Drawing.Color.Navy
        Me.btnDuplicatas.CorFrente1 = System.Drawing.Color.White
        Me.btnDuplicatas.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnDuplicatas.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnDuplicatas.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnDuplicatas.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnDuplicatas.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnDuplicatas.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnDuplicatas.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnDuplicatas.CorFundo = System.Drawing.Color.DarkGray
        Me.btnDuplicatas.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnDuplicatas.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnDuplicatas.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnDuplicatas.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDuplicatas.CorSombraClick = System.Drawing.Color.Gray
        Me.btnDuplicatas.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnDuplicatas.CorSombraHover = System.Drawing.Color.White
        Me.btnDuplicatas.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicatas.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicatas.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicatas.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicatas.Imagem = CType(resources.GetObject("btnDuplicatas.Imagem"), System.Drawing.Image)
        Me.btnDuplicatas.Location = New System.Drawing.Point(258, 665)
        Me.btnDuplicatas.Name = "btnDuplicatas"
        Me.btnDuplicatas.RedimensionarImagem = True
        Me.btnDuplicatas.Size = New System.Drawing.Size(100, 31)
        Me.btnDuplicatas.TabIndex = 18
        Me.btnDuplicatas.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnDuplicatas.Texto = "   &Duplicatas"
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
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(894, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Digitação de documento de Importação"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnNovo
        '
        Me.btnNovo.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnNovo.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnNovo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnNovo.CorFonte = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteClick = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteHover = System.Drawing.Color.Navy
        Me.btnNovo.CorFrente1 = System.Drawing.Color.White
        Me.btnNovo.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnNovo.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnNovo.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnNovo.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnNovo.CorFundo = System.Drawing.Color.DarkGray
        Me.btnNovo.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnNovo.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnNovo.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnNovo.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNovo.CorSombraClick = System.Drawing.Color.Gray
        Me.btnNovo.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnNovo.CorSombraHover = System.Drawing.Color.White
        Me.btnNovo.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.Imagem = CType(resources.GetObject("btnNovo.Imagem"), System.Drawing.Image)
        Me.btnNovo.Location = New System.Drawing.Point(152, 665)
        Me.btnNovo.Name = "btnNovo"
        Me.btnNovo.RedimensionarImagem = True
        Me.btnNovo.Size = New System.Drawing.Size(100, 31)
        Me.btnNovo.TabIndex = 24
        Me.btnNovo.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnNovo.Texto = "   &Novo"
        '
        'dtEmissao
        '
        Me.dtEmissao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEmissao.Location = New System.Drawing.Point(757, 90)
        Me.dtEmissao.Name = "dtEmissao"
        Me.dtEmissao.Size = New System.Drawing.Size(131, 21)
        Me.dtEmissao.TabIndex = 20
        '
        'dtEntSaida
        '
        Me.dtEntSaida.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEntSaida.Location = New System.Drawing.Point(552, 90)
        Me.dtEntSaida.Name = "dtEntSaida"
        Me.dtEntSaida.Size = New System.Drawing.Size(131, 21)
        Me.dtEntSaida.TabIndex = 25
        '
        'txtCustoProd
        '
        Me.txtCustoProd.Enabled = False
        Me.txtCustoProd.Location = New System.Drawing.Point(773, 35)
        Me.txtCustoProd.MaxLength = 10
        Me.txtCustoProd.Name = "txtCustoProd"
        Me.txtCustoProd.Size = New System.Drawing.Size(94, 21)
        Me.txtCustoProd.TabIndex = 79
        '
        'lblCustoProd
        '
        Me.lblCustoProd.AutoSize = True
        Me.lblCustoProd.Location = New System.Drawing.Point(770, 17)
        Me.lblCustoProd.Name = "lblCustoProd"
        Me.lblCustoProd.Size = New System.Drawing.Size(73, 15)
        Me.lblCustoProd.TabIndex = 80
        Me.lblCustoProd.Text = "Custo Prod."
        '
        'frmImportacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(900, 717)
        Me.Controls.Add(Me.dtEntSaida)
        Me.Controls.Add(Me.dtEmissao)
        Me.Controls.Add(Me.btnNovo)
        Me.Controls.Add(Me.btnIncluir)
        Me.Controls.Add(Me.btnFaturar)
        Me.Controls.Add(Me.btnAlterar)
        Me.Controls.Add(Me.btnExcluir)
        Me.Controls.Add(Me.btnObservacao)
        Me.Controls.Add(Me.btnDuplicatas)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.grdItens)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCFOPDescricao)
        Me.Controls.Add(Me.txtCFOP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFornecedorDescricao)
        Me.Controls.Add(Me.txtTipoMovDescricao)
        Me.Controls.Add(Me.txtFornecedor)
        Me.Controls.Add(Me.txtTipoMov)
        Me.Controls.Add(Me.lblFornecedor)
        Me.Controls.Add(Me.lblTipoMov)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmImportacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmImportacao"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox73.ResumeLayout(False)
        Me.GroupBox73.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
