<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVisualizar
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpItens = New System.Windows.Forms.GroupBox()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.Item = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Descricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Quantidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Alíquota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txDescricaoItem = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txCSTItem = New System.Windows.Forms.TextBox()
        Me.txValorTotalItem = New System.Windows.Forms.TextBox()
        Me.txQuantidadeItem = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txCFOPItem = New System.Windows.Forms.TextBox()
        Me.txValUnitItem = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txValorICMSSItem = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txBaseICMSSItem = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txValorICMSItem = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txBaseICMSItem = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btSair = New sa_glo_Componentes.Botao()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txNumPed = New System.Windows.Forms.TextBox()
        Me.grpImportar = New System.Windows.Forms.GroupBox()
        Me.txValorCofinsTotal = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txValorPISTotal = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txValorIPITotal = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txBaseIPITotal = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txValorICMSSTotal = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txBaseICMSSTotal = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txValICMSTotal = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txBaseIcmsTotal = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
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
        Me.txValorTotalItens = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtDataEmissao = New System.Windows.Forms.MaskedTextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txDataNf = New System.Windows.Forms.MaskedTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxChaveNfe = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txUf = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txSerieNf = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txNumeroNf = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txCodEmit = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txIEemit = New System.Windows.Forms.MaskedTextBox()
        Me.txCnpjEmit = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxNomeEmit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txTipoMovimento = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txNumDoc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtAliquotaICMSSub = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txCSTCofinsItem = New System.Windows.Forms.TextBox()
        Me.txCSTPisItem = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txAliquotaCofinsItem = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txAliquotaPISItem = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txAliquotaIPIItem = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txValorCofinsItem = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txBaseCofinsItem = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txValorPISItem = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txBasePISItem = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txValorIPIItem = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txBaseIPIItem = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txAliquotaIcmsItem = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.btnConciliacao = New sa_glo_Componentes.Botao()
        Me.btnSalvarXml = New sa_glo_Componentes.Botao()
        Me.grpItens.SuspendLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpImportar.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpItens
        '
        Me.grpItens.Controls.Add(Me.grdItens)
        Me.grpItens.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpItens.ForeColor = System.Drawing.Color.Navy
        Me.grpItens.Location = New System.Drawing.Point(12, 237)
        Me.grpItens.Name = "grpItens"
        Me.grpItens.Size = New System.Drawing.Size(733, 174)
        Me.grpItens.TabIndex = 16
        Me.grpItens.TabStop = False
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.AllowUserToOrderColumns = True
        Me.grdItens.BackgroundColor = System.Drawing.Color.White
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Item, Me.Codigo, Me.Descricao, Me.ValUnit, Me.Quantidade, Me.ValTotal, Me.CFOP, Me.Alíquota, Me.CST})
        Me.grdItens.GridColor = System.Drawing.Color.Gray
        Me.grdItens.Location = New System.Drawing.Point(6, 13)
        Me.grdItens.Name = "grdItens"
        Me.grdItens.ReadOnly = True
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdItens.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grdItens.RowHeadersVisible = False
        Me.grdItens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdItens.Size = New System.Drawing.Size(717, 153)
        Me.grdItens.TabIndex = 7
        '
        'Item
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.White
        Me.Item.DefaultCellStyle = DataGridViewCellStyle6
        Me.Item.Frozen = True
        Me.Item.HeaderText = "Item"
        Me.Item.Name = "Item"
        Me.Item.ReadOnly = True
        Me.Item.Width = 35
        '
        'Codigo
        '
        Me.Codigo.Frozen = True
        Me.Codigo.HeaderText = "Código"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        '
        'Descricao
        '
        Me.Descricao.Frozen = True
        Me.Descricao.HeaderText = "Descrição"
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ReadOnly = True
        Me.Descricao.Width = 150
        '
        'ValUnit
        '
        Me.ValUnit.Frozen = True
        Me.ValUnit.HeaderText = "Val. Unit."
        Me.ValUnit.Name = "ValUnit"
        Me.ValUnit.ReadOnly = True
        Me.ValUnit.Width = 80
        '
        'Quantidade
        '
        Me.Quantidade.Frozen = True
        Me.Quantidade.HeaderText = "Qtd."
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.ReadOnly = True
        Me.Quantidade.Width = 50
        '
        'ValTotal
        '
        Me.ValTotal.Frozen = True
        Me.ValTotal.HeaderText = "Val. Total"
        Me.ValTotal.Name = "ValTotal"
        Me.ValTotal.ReadOnly = True
        Me.ValTotal.Width = 80
        '
        'CFOP
        '
        Me.CFOP.Frozen = True
        Me.CFOP.HeaderText = "CFOP"
        Me.CFOP.Name = "CFOP"
        Me.CFOP.ReadOnly = True
        Me.CFOP.Width = 50
        '
        'Alíquota
        '
        Me.Alíquota.Frozen = True
        Me.Alíquota.HeaderText = "Aliquota"
        Me.Alíquota.Name = "Alíquota"
        Me.Alíquota.ReadOnly = True
        Me.Alíquota.Width = 80
        '
        'CST
        '
        Me.CST.Frozen = True
        Me.CST.HeaderText = "CST"
        Me.CST.Name = "CST"
        Me.CST.ReadOnly = True
        Me.CST.Width = 50
        '
        'txDescricaoItem
        '
        Me.txDescricaoItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txDescricaoItem.ForeColor = System.Drawing.Color.Navy
        Me.txDescricaoItem.Location = New System.Drawing.Point(109, 13)
        Me.txDescricaoItem.Name = "txDescricaoItem"
        Me.txDescricaoItem.ReadOnly = True
        Me.txDescricaoItem.Size = New System.Drawing.Size(614, 20)
        Me.txDescricaoItem.TabIndex = 70
        Me.txDescricaoItem.TabStop = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.ForeColor = System.Drawing.Color.Navy
        Me.Label58.Location = New System.Drawing.Point(5, 16)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(67, 14)
        Me.Label58.TabIndex = 69
        Me.Label58.Text = "Descrição: "
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.ForeColor = System.Drawing.Color.Navy
        Me.Label52.Location = New System.Drawing.Point(5, 42)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(39, 14)
        Me.Label52.TabIndex = 57
        Me.Label52.Text = "CFOP:"
        '
        'txCSTItem
        '
        Me.txCSTItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCSTItem.ForeColor = System.Drawing.Color.Navy
        Me.txCSTItem.Location = New System.Drawing.Point(649, 65)
        Me.txCSTItem.Name = "txCSTItem"
        Me.txCSTItem.ReadOnly = True
        Me.txCSTItem.Size = New System.Drawing.Size(74, 20)
        Me.txCSTItem.TabIndex = 85
        Me.txCSTItem.TabStop = False
        '
        'txValorTotalItem
        '
        Me.txValorTotalItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorTotalItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorTotalItem.Location = New System.Drawing.Point(649, 39)
        Me.txValorTotalItem.Name = "txValorTotalItem"
        Me.txValorTotalItem.ReadOnly = True
        Me.txValorTotalItem.Size = New System.Drawing.Size(74, 20)
        Me.txValorTotalItem.TabIndex = 84
        Me.txValorTotalItem.TabStop = False
        '
        'txQuantidadeItem
        '
        Me.txQuantidadeItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txQuantidadeItem.ForeColor = System.Drawing.Color.Navy
        Me.txQuantidadeItem.Location = New System.Drawing.Point(483, 39)
        Me.txQuantidadeItem.Name = "txQuantidadeItem"
        Me.txQuantidadeItem.ReadOnly = True
        Me.txQuantidadeItem.Size = New System.Drawing.Size(70, 20)
        Me.txQuantidadeItem.TabIndex = 82
        Me.txQuantidadeItem.TabStop = False
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.ForeColor = System.Drawing.Color.Navy
        Me.Label57.Location = New System.Drawing.Point(564, 42)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(70, 14)
        Me.Label57.TabIndex = 83
        Me.Label57.Text = "Valor Total: "
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.ForeColor = System.Drawing.Color.Navy
        Me.Label56.Location = New System.Drawing.Point(384, 42)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(75, 14)
        Me.Label56.TabIndex = 81
        Me.Label56.Text = "Quantidade: "
        '
        'txCFOPItem
        '
        Me.txCFOPItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCFOPItem.ForeColor = System.Drawing.Color.Navy
        Me.txCFOPItem.Location = New System.Drawing.Point(109, 39)
        Me.txCFOPItem.Name = "txCFOPItem"
        Me.txCFOPItem.ReadOnly = True
        Me.txCFOPItem.Size = New System.Drawing.Size(70, 20)
        Me.txCFOPItem.TabIndex = 86
        Me.txCFOPItem.TabStop = False
        '
        'txValUnitItem
        '
        Me.txValUnitItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValUnitItem.ForeColor = System.Drawing.Color.Navy
        Me.txValUnitItem.Location = New System.Drawing.Point(301, 39)
        Me.txValUnitItem.Name = "txValUnitItem"
        Me.txValUnitItem.ReadOnly = True
        Me.txValUnitItem.Size = New System.Drawing.Size(69, 20)
        Me.txValUnitItem.TabIndex = 80
        Me.txValUnitItem.TabStop = False
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.ForeColor = System.Drawing.Color.Navy
        Me.Label55.Location = New System.Drawing.Point(190, 42)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(86, 14)
        Me.Label55.TabIndex = 79
        Me.Label55.Text = "Valor Unitário: "
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.ForeColor = System.Drawing.Color.Navy
        Me.Label54.Location = New System.Drawing.Point(564, 67)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(63, 14)
        Me.Label54.TabIndex = 78
        Me.Label54.Text = "CST ICMS:"
        '
        'txValorICMSSItem
        '
        Me.txValorICMSSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorICMSSItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorICMSSItem.Location = New System.Drawing.Point(485, 91)
        Me.txValorICMSSItem.Name = "txValorICMSSItem"
        Me.txValorICMSSItem.ReadOnly = True
        Me.txValorICMSSItem.Size = New System.Drawing.Size(69, 20)
        Me.txValorICMSSItem.TabIndex = 59
        Me.txValorICMSSItem.TabStop = False
        Me.txValorICMSSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.Color.Navy
        Me.Label34.Location = New System.Drawing.Point(384, 94)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(87, 14)
        Me.Label34.TabIndex = 58
        Me.Label34.Text = "Val. ICMS Sub.:"
        '
        'txBaseICMSSItem
        '
        Me.txBaseICMSSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseICMSSItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseICMSSItem.Location = New System.Drawing.Point(109, 91)
        Me.txBaseICMSSItem.Name = "txBaseICMSSItem"
        Me.txBaseICMSSItem.ReadOnly = True
        Me.txBaseICMSSItem.Size = New System.Drawing.Size(70, 20)
        Me.txBaseICMSSItem.TabIndex = 57
        Me.txBaseICMSSItem.TabStop = False
        Me.txBaseICMSSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ForeColor = System.Drawing.Color.Navy
        Me.Label35.Location = New System.Drawing.Point(5, 94)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(95, 14)
        Me.Label35.TabIndex = 56
        Me.Label35.Text = "Base ICMS Sub.:"
        '
        'txValorICMSItem
        '
        Me.txValorICMSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorICMSItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorICMSItem.Location = New System.Drawing.Point(484, 65)
        Me.txValorICMSItem.Name = "txValorICMSItem"
        Me.txValorICMSItem.ReadOnly = True
        Me.txValorICMSItem.Size = New System.Drawing.Size(69, 20)
        Me.txValorICMSItem.TabIndex = 53
        Me.txValorICMSItem.TabStop = False
        Me.txValorICMSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.ForeColor = System.Drawing.Color.Navy
        Me.Label37.Location = New System.Drawing.Point(384, 68)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(60, 14)
        Me.Label37.TabIndex = 52
        Me.Label37.Text = "Val. ICMS:"
        '
        'txBaseICMSItem
        '
        Me.txBaseICMSItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseICMSItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseICMSItem.Location = New System.Drawing.Point(109, 65)
        Me.txBaseICMSItem.Name = "txBaseICMSItem"
        Me.txBaseICMSItem.ReadOnly = True
        Me.txBaseICMSItem.Size = New System.Drawing.Size(70, 20)
        Me.txBaseICMSItem.TabIndex = 51
        Me.txBaseICMSItem.TabStop = False
        Me.txBaseICMSItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(5, 68)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(68, 14)
        Me.Label38.TabIndex = 50
        Me.Label38.Text = "Base ICMS:"
        '
        'btSair
        '
        Me.btSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btSair.Imagem = My.Resources.Resources.Sair
        Me.btSair.Location = New System.Drawing.Point(608, 619)
        Me.btSair.Name = "btSair"
        Me.btSair.RedimensionarImagem = True
        Me.btSair.Size = New System.Drawing.Size(137, 29)
        Me.btSair.TabIndex = 24
        Me.btSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btSair.Texto = "  &Sair"
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.Size = New System.Drawing.Size(750, 53)
        Me.Titulo1.TabIndex = 22
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Visualizar NF-e importada."
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(295, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 14)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Num. Ped.:"
        '
        'txNumPed
        '
        Me.txNumPed.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txNumPed.ForeColor = System.Drawing.Color.Navy
        Me.txNumPed.Location = New System.Drawing.Point(362, 10)
        Me.txNumPed.Name = "txNumPed"
        Me.txNumPed.ReadOnly = True
        Me.txNumPed.Size = New System.Drawing.Size(82, 20)
        Me.txNumPed.TabIndex = 8
        Me.txNumPed.TabStop = False
        '
        'grpImportar
        '
        Me.grpImportar.Controls.Add(Me.txValorCofinsTotal)
        Me.grpImportar.Controls.Add(Me.Label31)
        Me.grpImportar.Controls.Add(Me.txValorPISTotal)
        Me.grpImportar.Controls.Add(Me.Label29)
        Me.grpImportar.Controls.Add(Me.txValorIPITotal)
        Me.grpImportar.Controls.Add(Me.Label27)
        Me.grpImportar.Controls.Add(Me.txBaseIPITotal)
        Me.grpImportar.Controls.Add(Me.Label26)
        Me.grpImportar.Controls.Add(Me.txValorICMSSTotal)
        Me.grpImportar.Controls.Add(Me.Label24)
        Me.grpImportar.Controls.Add(Me.txBaseICMSSTotal)
        Me.grpImportar.Controls.Add(Me.Label23)
        Me.grpImportar.Controls.Add(Me.txValICMSTotal)
        Me.grpImportar.Controls.Add(Me.Label21)
        Me.grpImportar.Controls.Add(Me.txBaseIcmsTotal)
        Me.grpImportar.Controls.Add(Me.Label20)
        Me.grpImportar.Controls.Add(Me.txValorTotalNota)
        Me.grpImportar.Controls.Add(Me.Label18)
        Me.grpImportar.Controls.Add(Me.txAcrescimo)
        Me.grpImportar.Controls.Add(Me.Label17)
        Me.grpImportar.Controls.Add(Me.txDesconto)
        Me.grpImportar.Controls.Add(Me.Label16)
        Me.grpImportar.Controls.Add(Me.txSeguro)
        Me.grpImportar.Controls.Add(Me.Label15)
        Me.grpImportar.Controls.Add(Me.txFrete)
        Me.grpImportar.Controls.Add(Me.Label14)
        Me.grpImportar.Controls.Add(Me.txValorTotalItens)
        Me.grpImportar.Controls.Add(Me.Label13)
        Me.grpImportar.Controls.Add(Me.txtDataEmissao)
        Me.grpImportar.Controls.Add(Me.Label19)
        Me.grpImportar.Controls.Add(Me.txDataNf)
        Me.grpImportar.Controls.Add(Me.Label11)
        Me.grpImportar.Controls.Add(Me.TxChaveNfe)
        Me.grpImportar.Controls.Add(Me.Label9)
        Me.grpImportar.Controls.Add(Me.txUf)
        Me.grpImportar.Controls.Add(Me.Label12)
        Me.grpImportar.Controls.Add(Me.txSerieNf)
        Me.grpImportar.Controls.Add(Me.Label10)
        Me.grpImportar.Controls.Add(Me.txNumeroNf)
        Me.grpImportar.Controls.Add(Me.Label8)
        Me.grpImportar.Controls.Add(Me.txCodEmit)
        Me.grpImportar.Controls.Add(Me.Label7)
        Me.grpImportar.Controls.Add(Me.txIEemit)
        Me.grpImportar.Controls.Add(Me.txCnpjEmit)
        Me.grpImportar.Controls.Add(Me.Label5)
        Me.grpImportar.Controls.Add(Me.TxNomeEmit)
        Me.grpImportar.Controls.Add(Me.Label4)
        Me.grpImportar.Controls.Add(Me.txTipoMovimento)
        Me.grpImportar.Controls.Add(Me.Label1)
        Me.grpImportar.Controls.Add(Me.txNumDoc)
        Me.grpImportar.Controls.Add(Me.Label3)
        Me.grpImportar.Controls.Add(Me.txNumPed)
        Me.grpImportar.Controls.Add(Me.Label2)
        Me.grpImportar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpImportar.ForeColor = System.Drawing.Color.Navy
        Me.grpImportar.Location = New System.Drawing.Point(12, 62)
        Me.grpImportar.Name = "grpImportar"
        Me.grpImportar.Size = New System.Drawing.Size(733, 169)
        Me.grpImportar.TabIndex = 17
        Me.grpImportar.TabStop = False
        '
        'txValorCofinsTotal
        '
        Me.txValorCofinsTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorCofinsTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorCofinsTotal.Location = New System.Drawing.Point(221, 140)
        Me.txValorCofinsTotal.Name = "txValorCofinsTotal"
        Me.txValorCofinsTotal.ReadOnly = True
        Me.txValorCofinsTotal.Size = New System.Drawing.Size(66, 20)
        Me.txValorCofinsTotal.TabIndex = 93
        Me.txValorCofinsTotal.TabStop = False
        Me.txValorCofinsTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.Navy
        Me.Label31.Location = New System.Drawing.Point(150, 143)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(68, 14)
        Me.Label31.TabIndex = 92
        Me.Label31.Text = "Val. Cofins:"
        '
        'txValorPISTotal
        '
        Me.txValorPISTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorPISTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorPISTotal.Location = New System.Drawing.Point(79, 140)
        Me.txValorPISTotal.Name = "txValorPISTotal"
        Me.txValorPISTotal.ReadOnly = True
        Me.txValorPISTotal.Size = New System.Drawing.Size(65, 20)
        Me.txValorPISTotal.TabIndex = 89
        Me.txValorPISTotal.TabStop = False
        Me.txValorPISTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(6, 143)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(49, 14)
        Me.Label29.TabIndex = 88
        Me.Label29.Text = "Val. PIS:"
        '
        'txValorIPITotal
        '
        Me.txValorIPITotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorIPITotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorIPITotal.Location = New System.Drawing.Point(513, 140)
        Me.txValorIPITotal.Name = "txValorIPITotal"
        Me.txValorIPITotal.ReadOnly = True
        Me.txValorIPITotal.Size = New System.Drawing.Size(66, 20)
        Me.txValorIPITotal.TabIndex = 85
        Me.txValorIPITotal.TabStop = False
        Me.txValorIPITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(450, 143)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(45, 14)
        Me.Label27.TabIndex = 84
        Me.Label27.Text = "Val. IPI:"
        '
        'txBaseIPITotal
        '
        Me.txBaseIPITotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseIPITotal.ForeColor = System.Drawing.Color.Navy
        Me.txBaseIPITotal.Location = New System.Drawing.Point(379, 140)
        Me.txBaseIPITotal.Name = "txBaseIPITotal"
        Me.txBaseIPITotal.ReadOnly = True
        Me.txBaseIPITotal.Size = New System.Drawing.Size(65, 20)
        Me.txBaseIPITotal.TabIndex = 83
        Me.txBaseIPITotal.TabStop = False
        Me.txBaseIPITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(290, 143)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 14)
        Me.Label26.TabIndex = 82
        Me.Label26.Text = "Base  IPI:"
        '
        'txValorICMSSTotal
        '
        Me.txValorICMSSTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorICMSSTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValorICMSSTotal.Location = New System.Drawing.Point(513, 114)
        Me.txValorICMSSTotal.Name = "txValorICMSSTotal"
        Me.txValorICMSSTotal.ReadOnly = True
        Me.txValorICMSSTotal.Size = New System.Drawing.Size(66, 20)
        Me.txValorICMSSTotal.TabIndex = 79
        Me.txValorICMSSTotal.TabStop = False
        Me.txValorICMSSTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(450, 117)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(56, 14)
        Me.Label24.TabIndex = 78
        Me.Label24.Text = "Val. Sub.:"
        '
        'txBaseICMSSTotal
        '
        Me.txBaseICMSSTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseICMSSTotal.ForeColor = System.Drawing.Color.Navy
        Me.txBaseICMSSTotal.Location = New System.Drawing.Point(379, 114)
        Me.txBaseICMSSTotal.Name = "txBaseICMSSTotal"
        Me.txBaseICMSSTotal.ReadOnly = True
        Me.txBaseICMSSTotal.Size = New System.Drawing.Size(65, 20)
        Me.txBaseICMSSTotal.TabIndex = 77
        Me.txBaseICMSSTotal.TabStop = False
        Me.txBaseICMSSTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(290, 117)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(64, 14)
        Me.Label23.TabIndex = 76
        Me.Label23.Text = "Base Sub.:"
        '
        'txValICMSTotal
        '
        Me.txValICMSTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValICMSTotal.ForeColor = System.Drawing.Color.Navy
        Me.txValICMSTotal.Location = New System.Drawing.Point(221, 114)
        Me.txValICMSTotal.Name = "txValICMSTotal"
        Me.txValICMSTotal.ReadOnly = True
        Me.txValICMSTotal.Size = New System.Drawing.Size(65, 20)
        Me.txValICMSTotal.TabIndex = 75
        Me.txValICMSTotal.TabStop = False
        Me.txValICMSTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(150, 117)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 14)
        Me.Label21.TabIndex = 74
        Me.Label21.Text = "Val. ICMS:"
        '
        'txBaseIcmsTotal
        '
        Me.txBaseIcmsTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseIcmsTotal.ForeColor = System.Drawing.Color.Navy
        Me.txBaseIcmsTotal.Location = New System.Drawing.Point(79, 114)
        Me.txBaseIcmsTotal.Name = "txBaseIcmsTotal"
        Me.txBaseIcmsTotal.ReadOnly = True
        Me.txBaseIcmsTotal.Size = New System.Drawing.Size(65, 20)
        Me.txBaseIcmsTotal.TabIndex = 73
        Me.txBaseIcmsTotal.TabStop = False
        Me.txBaseIcmsTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 117)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(68, 14)
        Me.Label20.TabIndex = 72
        Me.Label20.Text = "Base ICMS:"
        '
        'txValorTotalNota
        '
        Me.txValorTotalNota.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorTotalNota.ForeColor = System.Drawing.Color.Navy
        Me.txValorTotalNota.Location = New System.Drawing.Point(658, 140)
        Me.txValorTotalNota.Name = "txValorTotalNota"
        Me.txValorTotalNota.ReadOnly = True
        Me.txValorTotalNota.Size = New System.Drawing.Size(65, 20)
        Me.txValorTotalNota.TabIndex = 71
        Me.txValorTotalNota.TabStop = False
        Me.txValorTotalNota.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(584, 143)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(57, 14)
        Me.Label18.TabIndex = 70
        Me.Label18.Text = "Tot. Nota:"
        '
        'txAcrescimo
        '
        Me.txAcrescimo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAcrescimo.ForeColor = System.Drawing.Color.Navy
        Me.txAcrescimo.Location = New System.Drawing.Point(658, 88)
        Me.txAcrescimo.Name = "txAcrescimo"
        Me.txAcrescimo.ReadOnly = True
        Me.txAcrescimo.Size = New System.Drawing.Size(65, 20)
        Me.txAcrescimo.TabIndex = 69
        Me.txAcrescimo.TabStop = False
        Me.txAcrescimo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(585, 91)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 14)
        Me.Label17.TabIndex = 68
        Me.Label17.Text = "Acresc:"
        '
        'txDesconto
        '
        Me.txDesconto.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txDesconto.ForeColor = System.Drawing.Color.Navy
        Me.txDesconto.Location = New System.Drawing.Point(513, 88)
        Me.txDesconto.Name = "txDesconto"
        Me.txDesconto.ReadOnly = True
        Me.txDesconto.Size = New System.Drawing.Size(66, 20)
        Me.txDesconto.TabIndex = 67
        Me.txDesconto.TabStop = False
        Me.txDesconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(448, 91)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 14)
        Me.Label16.TabIndex = 66
        Me.Label16.Text = "Desconto:"
        '
        'txSeguro
        '
        Me.txSeguro.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txSeguro.ForeColor = System.Drawing.Color.Navy
        Me.txSeguro.Location = New System.Drawing.Point(379, 88)
        Me.txSeguro.Name = "txSeguro"
        Me.txSeguro.ReadOnly = True
        Me.txSeguro.Size = New System.Drawing.Size(65, 20)
        Me.txSeguro.TabIndex = 65
        Me.txSeguro.TabStop = False
        Me.txSeguro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(290, 91)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(50, 14)
        Me.Label15.TabIndex = 64
        Me.Label15.Text = "Seguro:"
        '
        'txFrete
        '
        Me.txFrete.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txFrete.ForeColor = System.Drawing.Color.Navy
        Me.txFrete.Location = New System.Drawing.Point(221, 88)
        Me.txFrete.Name = "txFrete"
        Me.txFrete.ReadOnly = True
        Me.txFrete.Size = New System.Drawing.Size(65, 20)
        Me.txFrete.TabIndex = 63
        Me.txFrete.TabStop = False
        Me.txFrete.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(150, 91)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(39, 14)
        Me.Label14.TabIndex = 62
        Me.Label14.Text = "Frete:"
        '
        'txValorTotalItens
        '
        Me.txValorTotalItens.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorTotalItens.ForeColor = System.Drawing.Color.Navy
        Me.txValorTotalItens.Location = New System.Drawing.Point(79, 88)
        Me.txValorTotalItens.Name = "txValorTotalItens"
        Me.txValorTotalItens.ReadOnly = True
        Me.txValorTotalItens.Size = New System.Drawing.Size(65, 20)
        Me.txValorTotalItens.TabIndex = 61
        Me.txValorTotalItens.TabStop = False
        Me.txValorTotalItens.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 91)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 14)
        Me.Label13.TabIndex = 60
        Me.Label13.Text = "Tot. Itens:"
        '
        'txtDataEmissao
        '
        Me.txtDataEmissao.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtDataEmissao.ForeColor = System.Drawing.Color.Navy
        Me.txtDataEmissao.Location = New System.Drawing.Point(658, 36)
        Me.txtDataEmissao.Mask = "00/00/0000"
        Me.txtDataEmissao.Name = "txtDataEmissao"
        Me.txtDataEmissao.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDataEmissao.ReadOnly = True
        Me.txtDataEmissao.Size = New System.Drawing.Size(66, 20)
        Me.txtDataEmissao.TabIndex = 59
        Me.txtDataEmissao.TabStop = False
        Me.txtDataEmissao.ValidatingType = GetType(Date)
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(585, 39)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(57, 14)
        Me.Label19.TabIndex = 58
        Me.Label19.Text = "Emissão:"
        '
        'txDataNf
        '
        Me.txDataNf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txDataNf.ForeColor = System.Drawing.Color.Navy
        Me.txDataNf.Location = New System.Drawing.Point(513, 36)
        Me.txDataNf.Mask = "00/00/0000"
        Me.txDataNf.Name = "txDataNf"
        Me.txDataNf.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txDataNf.ReadOnly = True
        Me.txDataNf.Size = New System.Drawing.Size(66, 20)
        Me.txDataNf.TabIndex = 57
        Me.txDataNf.TabStop = False
        Me.txDataNf.ValidatingType = GetType(Date)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(450, 39)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 14)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "Entrada:"
        '
        'TxChaveNfe
        '
        Me.TxChaveNfe.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxChaveNfe.ForeColor = System.Drawing.Color.Navy
        Me.TxChaveNfe.Location = New System.Drawing.Point(79, 36)
        Me.TxChaveNfe.Name = "TxChaveNfe"
        Me.TxChaveNfe.ReadOnly = True
        Me.TxChaveNfe.Size = New System.Drawing.Size(365, 20)
        Me.TxChaveNfe.TabIndex = 55
        Me.TxChaveNfe.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 14)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Chave NF-e:"
        '
        'txUf
        '
        Me.txUf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txUf.ForeColor = System.Drawing.Color.Navy
        Me.txUf.Location = New System.Drawing.Point(266, 10)
        Me.txUf.Name = "txUf"
        Me.txUf.ReadOnly = True
        Me.txUf.Size = New System.Drawing.Size(28, 20)
        Me.txUf.TabIndex = 53
        Me.txUf.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(237, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 14)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "UF:"
        '
        'txSerieNf
        '
        Me.txSerieNf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txSerieNf.ForeColor = System.Drawing.Color.Navy
        Me.txSerieNf.Location = New System.Drawing.Point(194, 10)
        Me.txSerieNf.Name = "txSerieNf"
        Me.txSerieNf.ReadOnly = True
        Me.txSerieNf.Size = New System.Drawing.Size(39, 20)
        Me.txSerieNf.TabIndex = 51
        Me.txSerieNf.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(149, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 14)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "Série:"
        '
        'txNumeroNf
        '
        Me.txNumeroNf.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txNumeroNf.ForeColor = System.Drawing.Color.Navy
        Me.txNumeroNf.Location = New System.Drawing.Point(79, 10)
        Me.txNumeroNf.Name = "txNumeroNf"
        Me.txNumeroNf.ReadOnly = True
        Me.txNumeroNf.Size = New System.Drawing.Size(68, 20)
        Me.txNumeroNf.TabIndex = 49
        Me.txNumeroNf.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 14)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "Num. NFe:"
        '
        'txCodEmit
        '
        Me.txCodEmit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCodEmit.ForeColor = System.Drawing.Color.Navy
        Me.txCodEmit.Location = New System.Drawing.Point(79, 62)
        Me.txCodEmit.Name = "txCodEmit"
        Me.txCodEmit.ReadOnly = True
        Me.txCodEmit.Size = New System.Drawing.Size(65, 20)
        Me.txCodEmit.TabIndex = 47
        Me.txCodEmit.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 14)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Cód.:"
        '
        'txIEemit
        '
        Me.txIEemit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txIEemit.ForeColor = System.Drawing.Color.Navy
        Me.txIEemit.Location = New System.Drawing.Point(633, 62)
        Me.txIEemit.Mask = "00000000"
        Me.txIEemit.Name = "txIEemit"
        Me.txIEemit.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txIEemit.ReadOnly = True
        Me.txIEemit.Size = New System.Drawing.Size(90, 20)
        Me.txIEemit.TabIndex = 45
        Me.txIEemit.TabStop = False
        '
        'txCnpjEmit
        '
        Me.txCnpjEmit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCnpjEmit.ForeColor = System.Drawing.Color.Navy
        Me.txCnpjEmit.Location = New System.Drawing.Point(513, 62)
        Me.txCnpjEmit.Mask = "00,000,000/0000-00"
        Me.txCnpjEmit.Name = "txCnpjEmit"
        Me.txCnpjEmit.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txCnpjEmit.ReadOnly = True
        Me.txCnpjEmit.Size = New System.Drawing.Size(114, 20)
        Me.txCnpjEmit.TabIndex = 43
        Me.txCnpjEmit.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(450, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 14)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "CNPJ/IE:"
        '
        'TxNomeEmit
        '
        Me.TxNomeEmit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxNomeEmit.ForeColor = System.Drawing.Color.Navy
        Me.TxNomeEmit.Location = New System.Drawing.Point(221, 62)
        Me.TxNomeEmit.Name = "TxNomeEmit"
        Me.TxNomeEmit.ReadOnly = True
        Me.TxNomeEmit.Size = New System.Drawing.Size(223, 20)
        Me.TxNomeEmit.TabIndex = 41
        Me.TxNomeEmit.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(149, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 14)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Emitente:"
        '
        'txTipoMovimento
        '
        Me.txTipoMovimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txTipoMovimento.ForeColor = System.Drawing.Color.Navy
        Me.txTipoMovimento.Location = New System.Drawing.Point(658, 10)
        Me.txTipoMovimento.Mask = "00000"
        Me.txTipoMovimento.Name = "txTipoMovimento"
        Me.txTipoMovimento.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txTipoMovimento.ReadOnly = True
        Me.txTipoMovimento.Size = New System.Drawing.Size(65, 20)
        Me.txTipoMovimento.TabIndex = 38
        Me.txTipoMovimento.ValidatingType = GetType(Integer)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(585, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 14)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Tipo Mov.:"
        '
        'txNumDoc
        '
        Me.txNumDoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txNumDoc.ForeColor = System.Drawing.Color.Navy
        Me.txNumDoc.Location = New System.Drawing.Point(513, 10)
        Me.txNumDoc.Name = "txNumDoc"
        Me.txNumDoc.ReadOnly = True
        Me.txNumDoc.Size = New System.Drawing.Size(66, 20)
        Me.txNumDoc.TabIndex = 10
        Me.txNumDoc.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(450, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 14)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Num. Doc.:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtAliquotaICMSSub)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.txCSTCofinsItem)
        Me.GroupBox1.Controls.Add(Me.txCSTPisItem)
        Me.GroupBox1.Controls.Add(Me.Label51)
        Me.GroupBox1.Controls.Add(Me.Label50)
        Me.GroupBox1.Controls.Add(Me.txAliquotaCofinsItem)
        Me.GroupBox1.Controls.Add(Me.Label49)
        Me.GroupBox1.Controls.Add(Me.txAliquotaPISItem)
        Me.GroupBox1.Controls.Add(Me.Label48)
        Me.GroupBox1.Controls.Add(Me.txAliquotaIPIItem)
        Me.GroupBox1.Controls.Add(Me.Label47)
        Me.GroupBox1.Controls.Add(Me.txValorCofinsItem)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.txBaseCofinsItem)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Controls.Add(Me.txValorPISItem)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.GroupBox1.Controls.Add(Me.txBasePISItem)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Controls.Add(Me.txValorIPIItem)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Controls.Add(Me.txBaseIPIItem)
        Me.GroupBox1.Controls.Add(Me.Label46)
        Me.GroupBox1.Controls.Add(Me.txAliquotaIcmsItem)
        Me.GroupBox1.Controls.Add(Me.txValorICMSSItem)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.txCFOPItem)
        Me.GroupBox1.Controls.Add(Me.txBaseICMSSItem)
        Me.GroupBox1.Controls.Add(Me.txDescricaoItem)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.txCSTItem)
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.GroupBox1.Controls.Add(Me.txValorICMSItem)
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.txValorTotalItem)
        Me.GroupBox1.Controls.Add(Me.txBaseICMSItem)
        Me.GroupBox1.Controls.Add(Me.Label58)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.Label57)
        Me.GroupBox1.Controls.Add(Me.Label54)
        Me.GroupBox1.Controls.Add(Me.txQuantidadeItem)
        Me.GroupBox1.Controls.Add(Me.Label55)
        Me.GroupBox1.Controls.Add(Me.Label56)
        Me.GroupBox1.Controls.Add(Me.txValUnitItem)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 417)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(733, 196)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        '
        'txtAliquotaICMSSub
        '
        Me.txtAliquotaICMSSub.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtAliquotaICMSSub.ForeColor = System.Drawing.Color.Navy
        Me.txtAliquotaICMSSub.Location = New System.Drawing.Point(301, 91)
        Me.txtAliquotaICMSSub.Name = "txtAliquotaICMSSub"
        Me.txtAliquotaICMSSub.ReadOnly = True
        Me.txtAliquotaICMSSub.Size = New System.Drawing.Size(70, 20)
        Me.txtAliquotaICMSSub.TabIndex = 112
        Me.txtAliquotaICMSSub.TabStop = False
        Me.txtAliquotaICMSSub.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.Label22.Location = New System.Drawing.Point(190, 93)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(113, 14)
        Me.Label22.TabIndex = 111
        Me.Label22.Text = "Alíquota ICMS Sub.:"
        '
        'txCSTCofinsItem
        '
        Me.txCSTCofinsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCSTCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.txCSTCofinsItem.Location = New System.Drawing.Point(649, 169)
        Me.txCSTCofinsItem.Name = "txCSTCofinsItem"
        Me.txCSTCofinsItem.ReadOnly = True
        Me.txCSTCofinsItem.Size = New System.Drawing.Size(74, 20)
        Me.txCSTCofinsItem.TabIndex = 110
        Me.txCSTCofinsItem.TabStop = False
        Me.txCSTCofinsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txCSTPisItem
        '
        Me.txCSTPisItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCSTPisItem.ForeColor = System.Drawing.Color.Navy
        Me.txCSTPisItem.Location = New System.Drawing.Point(649, 143)
        Me.txCSTPisItem.Name = "txCSTPisItem"
        Me.txCSTPisItem.ReadOnly = True
        Me.txCSTPisItem.Size = New System.Drawing.Size(74, 20)
        Me.txCSTPisItem.TabIndex = 109
        Me.txCSTPisItem.TabStop = False
        Me.txCSTPisItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.ForeColor = System.Drawing.Color.Navy
        Me.Label51.Location = New System.Drawing.Point(564, 175)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(71, 14)
        Me.Label51.TabIndex = 108
        Me.Label51.Text = "CST Cofins:"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.ForeColor = System.Drawing.Color.Navy
        Me.Label50.Location = New System.Drawing.Point(564, 146)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(52, 14)
        Me.Label50.TabIndex = 107
        Me.Label50.Text = "CST PIS:"
        '
        'txAliquotaCofinsItem
        '
        Me.txAliquotaCofinsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaCofinsItem.Location = New System.Drawing.Point(301, 170)
        Me.txAliquotaCofinsItem.Name = "txAliquotaCofinsItem"
        Me.txAliquotaCofinsItem.ReadOnly = True
        Me.txAliquotaCofinsItem.Size = New System.Drawing.Size(70, 20)
        Me.txAliquotaCofinsItem.TabIndex = 106
        Me.txAliquotaCofinsItem.TabStop = False
        Me.txAliquotaCofinsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.ForeColor = System.Drawing.Color.Navy
        Me.Label49.Location = New System.Drawing.Point(190, 174)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(111, 14)
        Me.Label49.TabIndex = 105
        Me.Label49.Text = "Aliquota do Cofins:"
        '
        'txAliquotaPISItem
        '
        Me.txAliquotaPISItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaPISItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaPISItem.Location = New System.Drawing.Point(301, 144)
        Me.txAliquotaPISItem.Name = "txAliquotaPISItem"
        Me.txAliquotaPISItem.ReadOnly = True
        Me.txAliquotaPISItem.Size = New System.Drawing.Size(70, 20)
        Me.txAliquotaPISItem.TabIndex = 104
        Me.txAliquotaPISItem.TabStop = False
        Me.txAliquotaPISItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.ForeColor = System.Drawing.Color.Navy
        Me.Label48.Location = New System.Drawing.Point(190, 147)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(92, 14)
        Me.Label48.TabIndex = 103
        Me.Label48.Text = "Aliquota do PIS:"
        '
        'txAliquotaIPIItem
        '
        Me.txAliquotaIPIItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaIPIItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaIPIItem.Location = New System.Drawing.Point(301, 118)
        Me.txAliquotaIPIItem.Name = "txAliquotaIPIItem"
        Me.txAliquotaIPIItem.ReadOnly = True
        Me.txAliquotaIPIItem.Size = New System.Drawing.Size(70, 20)
        Me.txAliquotaIPIItem.TabIndex = 102
        Me.txAliquotaIPIItem.TabStop = False
        Me.txAliquotaIPIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.ForeColor = System.Drawing.Color.Navy
        Me.Label47.Location = New System.Drawing.Point(190, 121)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(88, 14)
        Me.Label47.TabIndex = 101
        Me.Label47.Text = "Aliquota do IPI:"
        '
        'txValorCofinsItem
        '
        Me.txValorCofinsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorCofinsItem.Location = New System.Drawing.Point(484, 170)
        Me.txValorCofinsItem.Name = "txValorCofinsItem"
        Me.txValorCofinsItem.ReadOnly = True
        Me.txValorCofinsItem.Size = New System.Drawing.Size(70, 20)
        Me.txValorCofinsItem.TabIndex = 100
        Me.txValorCofinsItem.TabStop = False
        Me.txValorCofinsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(384, 174)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(94, 14)
        Me.Label40.TabIndex = 99
        Me.Label40.Text = "Valor de Cofins:"
        '
        'txBaseCofinsItem
        '
        Me.txBaseCofinsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseCofinsItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseCofinsItem.Location = New System.Drawing.Point(109, 170)
        Me.txBaseCofinsItem.Name = "txBaseCofinsItem"
        Me.txBaseCofinsItem.ReadOnly = True
        Me.txBaseCofinsItem.Size = New System.Drawing.Size(70, 20)
        Me.txBaseCofinsItem.TabIndex = 98
        Me.txBaseCofinsItem.TabStop = False
        Me.txBaseCofinsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.ForeColor = System.Drawing.Color.Navy
        Me.Label41.Location = New System.Drawing.Point(5, 174)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(76, 14)
        Me.Label41.TabIndex = 97
        Me.Label41.Text = "Base Cofins:"
        '
        'txValorPISItem
        '
        Me.txValorPISItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorPISItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorPISItem.Location = New System.Drawing.Point(484, 143)
        Me.txValorPISItem.Name = "txValorPISItem"
        Me.txValorPISItem.ReadOnly = True
        Me.txValorPISItem.Size = New System.Drawing.Size(70, 20)
        Me.txValorPISItem.TabIndex = 96
        Me.txValorPISItem.TabStop = False
        Me.txValorPISItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ForeColor = System.Drawing.Color.Navy
        Me.Label42.Location = New System.Drawing.Point(384, 147)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(75, 14)
        Me.Label42.TabIndex = 95
        Me.Label42.Text = "Valor de PIS:"
        '
        'txBasePISItem
        '
        Me.txBasePISItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBasePISItem.ForeColor = System.Drawing.Color.Navy
        Me.txBasePISItem.Location = New System.Drawing.Point(109, 143)
        Me.txBasePISItem.Name = "txBasePISItem"
        Me.txBasePISItem.ReadOnly = True
        Me.txBasePISItem.Size = New System.Drawing.Size(70, 20)
        Me.txBasePISItem.TabIndex = 94
        Me.txBasePISItem.TabStop = False
        Me.txBasePISItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.ForeColor = System.Drawing.Color.Navy
        Me.Label43.Location = New System.Drawing.Point(5, 146)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(57, 14)
        Me.Label43.TabIndex = 93
        Me.Label43.Text = "Base PIS:"
        '
        'txValorIPIItem
        '
        Me.txValorIPIItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txValorIPIItem.ForeColor = System.Drawing.Color.Navy
        Me.txValorIPIItem.Location = New System.Drawing.Point(484, 117)
        Me.txValorIPIItem.Name = "txValorIPIItem"
        Me.txValorIPIItem.ReadOnly = True
        Me.txValorIPIItem.Size = New System.Drawing.Size(70, 20)
        Me.txValorIPIItem.TabIndex = 92
        Me.txValorIPIItem.TabStop = False
        Me.txValorIPIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.ForeColor = System.Drawing.Color.Navy
        Me.Label45.Location = New System.Drawing.Point(384, 121)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(71, 14)
        Me.Label45.TabIndex = 91
        Me.Label45.Text = "Valor do IPI:"
        '
        'txBaseIPIItem
        '
        Me.txBaseIPIItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txBaseIPIItem.ForeColor = System.Drawing.Color.Navy
        Me.txBaseIPIItem.Location = New System.Drawing.Point(109, 117)
        Me.txBaseIPIItem.Name = "txBaseIPIItem"
        Me.txBaseIPIItem.ReadOnly = True
        Me.txBaseIPIItem.Size = New System.Drawing.Size(70, 20)
        Me.txBaseIPIItem.TabIndex = 90
        Me.txBaseIPIItem.TabStop = False
        Me.txBaseIPIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.ForeColor = System.Drawing.Color.Navy
        Me.Label46.Location = New System.Drawing.Point(5, 120)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(53, 14)
        Me.Label46.TabIndex = 89
        Me.Label46.Text = "Base IPI:"
        '
        'txAliquotaIcmsItem
        '
        Me.txAliquotaIcmsItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txAliquotaIcmsItem.ForeColor = System.Drawing.Color.Navy
        Me.txAliquotaIcmsItem.Location = New System.Drawing.Point(301, 65)
        Me.txAliquotaIcmsItem.Name = "txAliquotaIcmsItem"
        Me.txAliquotaIcmsItem.ReadOnly = True
        Me.txAliquotaIcmsItem.Size = New System.Drawing.Size(70, 20)
        Me.txAliquotaIcmsItem.TabIndex = 88
        Me.txAliquotaIcmsItem.TabStop = False
        Me.txAliquotaIcmsItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(190, 67)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(86, 14)
        Me.Label39.TabIndex = 87
        Me.Label39.Text = "Alíquota ICMS:"
        '
        'btnConciliacao
        '
        Me.btnConciliacao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConciliacao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnConciliacao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConciliacao.CorFonte = System.Drawing.Color.Navy
        Me.btnConciliacao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConciliacao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConciliacao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConciliacao.CorFrente1 = System.Drawing.Color.White
        Me.btnConciliacao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConciliacao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConciliacao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConciliacao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConciliacao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConciliacao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConciliacao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConciliacao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConciliacao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConciliacao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConciliacao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConciliacao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConciliacao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConciliacao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConciliacao.CorSombraHover = System.Drawing.Color.White
        Me.btnConciliacao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConciliacao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConciliacao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConciliacao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConciliacao.Imagem = My.Resources.Resources.Produto
        Me.btnConciliacao.Location = New System.Drawing.Point(465, 619)
        Me.btnConciliacao.Name = "btnConciliacao"
        Me.btnConciliacao.RedimensionarImagem = True
        Me.btnConciliacao.Size = New System.Drawing.Size(137, 29)
        Me.btnConciliacao.TabIndex = 26
        Me.btnConciliacao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnConciliacao.Texto = "  &Conciliacão"
        '
        'btnSalvarXml
        '
        Me.btnSalvarXml.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSalvarXml.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSalvarXml.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSalvarXml.CorFonte = System.Drawing.Color.Navy
        Me.btnSalvarXml.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSalvarXml.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSalvarXml.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSalvarXml.CorFrente1 = System.Drawing.Color.White
        Me.btnSalvarXml.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSalvarXml.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSalvarXml.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSalvarXml.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSalvarXml.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSalvarXml.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSalvarXml.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSalvarXml.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSalvarXml.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSalvarXml.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSalvarXml.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSalvarXml.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSalvarXml.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSalvarXml.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSalvarXml.CorSombraHover = System.Drawing.Color.White
        Me.btnSalvarXml.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarXml.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarXml.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarXml.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarXml.Imagem = My.Resources.Resources.Salvar
        Me.btnSalvarXml.Location = New System.Drawing.Point(322, 619)
        Me.btnSalvarXml.Name = "btnSalvarXml"
        Me.btnSalvarXml.RedimensionarImagem = True
        Me.btnSalvarXml.Size = New System.Drawing.Size(137, 29)
        Me.btnSalvarXml.TabIndex = 27
        Me.btnSalvarXml.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvarXml.Texto = "  Salvar &XML"
        '
        'frmVisualizar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(756, 658)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSalvarXml)
        Me.Controls.Add(Me.btnConciliacao)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpItens)
        Me.Controls.Add(Me.btSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.grpImportar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmVisualizar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vicualizar"
        Me.grpItens.ResumeLayout(False)
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpImportar.ResumeLayout(False)
        Me.grpImportar.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpItens As System.Windows.Forms.GroupBox
    Friend WithEvents grdItens As System.Windows.Forms.DataGridView
    Friend WithEvents txDescricaoItem As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txCSTItem As System.Windows.Forms.TextBox
    Friend WithEvents txValorTotalItem As System.Windows.Forms.TextBox
    Friend WithEvents txQuantidadeItem As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents txValUnitItem As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txValorICMSSItem As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txBaseICMSSItem As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txValorICMSItem As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txBaseICMSItem As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents btSair As sa_glo_Componentes.Botao
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txNumPed As System.Windows.Forms.TextBox
    Friend WithEvents grpImportar As System.Windows.Forms.GroupBox
    Friend WithEvents txCFOPItem As System.Windows.Forms.TextBox
    Friend WithEvents txTipoMovimento As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txNumDoc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Item As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Codigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Descricao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Quantidade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CFOP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Alíquota As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txSerieNf As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txNumeroNf As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txCodEmit As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txIEemit As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txCnpjEmit As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxNomeEmit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDataEmissao As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txDataNf As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxChaveNfe As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txUf As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txValorCofinsTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txValorPISTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txValorIPITotal As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txBaseIPITotal As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txValorICMSSTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txBaseICMSSTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txValICMSTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txBaseIcmsTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txValorTotalNota As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txAcrescimo As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txDesconto As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txSeguro As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txFrete As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txValorTotalItens As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txCSTCofinsItem As System.Windows.Forms.TextBox
    Friend WithEvents txCSTPisItem As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents txAliquotaCofinsItem As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txAliquotaPISItem As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txAliquotaIPIItem As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txValorCofinsItem As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txBaseCofinsItem As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txValorPISItem As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txBasePISItem As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents txValorIPIItem As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txBaseIPIItem As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txAliquotaIcmsItem As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents btnConciliacao As sa_glo_Componentes.Botao
    Friend WithEvents txtAliquotaICMSSub As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents btnSalvarXml As sa_glo_Componentes.Botao
End Class
