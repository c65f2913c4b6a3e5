<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracaoNFCE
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtClienteAvulso = New System.Windows.Forms.TextBox()
        Me.txtTipoMovDev = New System.Windows.Forms.TextBox()
        Me.txtTipoMov = New System.Windows.Forms.TextBox()
        Me.cbTipoImpressora = New System.Windows.Forms.ComboBox()
        Me.cbEmailAuto = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtEndWebService = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbAmbiente = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbUtilizaWebServ = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbTipoEmissaoNFCE = New System.Windows.Forms.ComboBox()
        Me.txtDescontoMaximo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cbCasaDecQtdProd = New System.Windows.Forms.ComboBox()
        Me.lblTipoMovimentoNFe = New System.Windows.Forms.Label()
        Me.txtTipoMovimentoNFe = New System.Windows.Forms.TextBox()
        Me.txtProdutoGorjeta = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rbQuantidadeFracionadaNao = New System.Windows.Forms.RadioButton()
        Me.rbQuantidadeFracionadaSim = New System.Windows.Forms.RadioButton()
        Me.gbExigeCliente500NFCE = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtInformaClienteValorNFCE = New System.Windows.Forms.TextBox()
        Me.gbQuantidadeFracionada = New System.Windows.Forms.GroupBox()
        Me.gbExigeCodigoVendedor = New System.Windows.Forms.GroupBox()
        Me.rbExigeCodigoVendedorSim = New System.Windows.Forms.RadioButton()
        Me.rbExigeCodigoVendedorNao = New System.Windows.Forms.RadioButton()
        Me.cmbImpressora = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPorta = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtVelocidade = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtNumPdv = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtRecebimentosDiversos = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtTPMovRecebimentoDiverso = New System.Windows.Forms.TextBox()
        Me.chkExibeUnidadeNFE = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtMensagemNFCE = New System.Windows.Forms.TextBox()
        Me.chkConfirmacaoNovoCupom = New System.Windows.Forms.CheckBox()
        Me.btnFinanceiro = New sa_glo_Componentes.Botao()
        Me.btnSalvar = New sa_glo_Componentes.Botao()
        Me.btnSelecionaCertificado = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.ChkSangriaSega = New System.Windows.Forms.CheckBox()
        Me.chkEmiteApenasContingencia = New System.Windows.Forms.CheckBox()
        Me.gbExigeCliente500NFCE.SuspendLayout()
        Me.gbQuantidadeFracionada.SuspendLayout()
        Me.gbExigeCodigoVendedor.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Cliente Avulso:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(630, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Email Autom.:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Tipo de Impressora:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(186, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Tipo de Movimento:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(393, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(183, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Tipo de Movimento(Devolução):"
        '
        'txtClienteAvulso
        '
        Me.txtClienteAvulso.Location = New System.Drawing.Point(108, 42)
        Me.txtClienteAvulso.Name = "txtClienteAvulso"
        Me.txtClienteAvulso.Size = New System.Drawing.Size(72, 21)
        Me.txtClienteAvulso.TabIndex = 1
        '
        'txtTipoMovDev
        '
        Me.txtTipoMovDev.Location = New System.Drawing.Point(582, 39)
        Me.txtTipoMovDev.Name = "txtTipoMovDev"
        Me.txtTipoMovDev.Size = New System.Drawing.Size(42, 21)
        Me.txtTipoMovDev.TabIndex = 3
        '
        'txtTipoMov
        '
        Me.txtTipoMov.Location = New System.Drawing.Point(308, 42)
        Me.txtTipoMov.Name = "txtTipoMov"
        Me.txtTipoMov.Size = New System.Drawing.Size(79, 21)
        Me.txtTipoMov.TabIndex = 2
        '
        'cbTipoImpressora
        '
        Me.cbTipoImpressora.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTipoImpressora.FormattingEnabled = True
        Me.cbTipoImpressora.Location = New System.Drawing.Point(154, 72)
        Me.cbTipoImpressora.Name = "cbTipoImpressora"
        Me.cbTipoImpressora.Size = New System.Drawing.Size(232, 23)
        Me.cbTipoImpressora.TabIndex = 5
        '
        'cbEmailAuto
        '
        Me.cbEmailAuto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEmailAuto.FormattingEnabled = True
        Me.cbEmailAuto.Location = New System.Drawing.Point(720, 39)
        Me.cbEmailAuto.Name = "cbEmailAuto"
        Me.cbEmailAuto.Size = New System.Drawing.Size(47, 23)
        Me.cbEmailAuto.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 159)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 15)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Endereço WebService:"
        '
        'txtEndWebService
        '
        Me.txtEndWebService.Location = New System.Drawing.Point(152, 156)
        Me.txtEndWebService.Name = "txtEndWebService"
        Me.txtEndWebService.Size = New System.Drawing.Size(234, 21)
        Me.txtEndWebService.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(395, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 15)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Ambiente:"
        '
        'cbAmbiente
        '
        Me.cbAmbiente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAmbiente.FormattingEnabled = True
        Me.cbAmbiente.Location = New System.Drawing.Point(534, 98)
        Me.cbAmbiente.Name = "cbAmbiente"
        Me.cbAmbiente.Size = New System.Drawing.Size(235, 23)
        Me.cbAmbiente.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 15)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Ulitiza WebService:"
        '
        'cbUtilizaWebServ
        '
        Me.cbUtilizaWebServ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUtilizaWebServ.FormattingEnabled = True
        Me.cbUtilizaWebServ.Location = New System.Drawing.Point(152, 127)
        Me.cbUtilizaWebServ.Name = "cbUtilizaWebServ"
        Me.cbUtilizaWebServ.Size = New System.Drawing.Size(50, 23)
        Me.cbUtilizaWebServ.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(395, 130)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(135, 15)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Tipo de Emissão NFCE:"
        '
        'cbTipoEmissaoNFCE
        '
        Me.cbTipoEmissaoNFCE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTipoEmissaoNFCE.FormattingEnabled = True
        Me.cbTipoEmissaoNFCE.Location = New System.Drawing.Point(536, 127)
        Me.cbTipoEmissaoNFCE.Name = "cbTipoEmissaoNFCE"
        Me.cbTipoEmissaoNFCE.Size = New System.Drawing.Size(233, 23)
        Me.cbTipoEmissaoNFCE.TabIndex = 9
        '
        'txtDescontoMaximo
        '
        Me.txtDescontoMaximo.Location = New System.Drawing.Point(536, 156)
        Me.txtDescontoMaximo.Name = "txtDescontoMaximo"
        Me.txtDescontoMaximo.Size = New System.Drawing.Size(62, 21)
        Me.txtDescontoMaximo.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(395, 159)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 15)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Desconto máximo:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(603, 159)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 15)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "%"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 192)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 15)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Casas decimais Qtd. Prod.:"
        '
        'cbCasaDecQtdProd
        '
        Me.cbCasaDecQtdProd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCasaDecQtdProd.FormattingEnabled = True
        Me.cbCasaDecQtdProd.Location = New System.Drawing.Point(178, 189)
        Me.cbCasaDecQtdProd.Name = "cbCasaDecQtdProd"
        Me.cbCasaDecQtdProd.Size = New System.Drawing.Size(208, 23)
        Me.cbCasaDecQtdProd.TabIndex = 24
        '
        'lblTipoMovimentoNFe
        '
        Me.lblTipoMovimentoNFe.AutoSize = True
        Me.lblTipoMovimentoNFe.Location = New System.Drawing.Point(12, 222)
        Me.lblTipoMovimentoNFe.Name = "lblTipoMovimentoNFe"
        Me.lblTipoMovimentoNFe.Size = New System.Drawing.Size(144, 15)
        Me.lblTipoMovimentoNFe.TabIndex = 25
        Me.lblTipoMovimentoNFe.Text = "Tipo de Movimento NF-e:"
        '
        'txtTipoMovimentoNFe
        '
        Me.txtTipoMovimentoNFe.Location = New System.Drawing.Point(163, 219)
        Me.txtTipoMovimentoNFe.Name = "txtTipoMovimentoNFe"
        Me.txtTipoMovimentoNFe.Size = New System.Drawing.Size(59, 21)
        Me.txtTipoMovimentoNFe.TabIndex = 26
        '
        'txtProdutoGorjeta
        '
        Me.txtProdutoGorjeta.Location = New System.Drawing.Point(117, 314)
        Me.txtProdutoGorjeta.Name = "txtProdutoGorjeta"
        Me.txtProdutoGorjeta.Size = New System.Drawing.Size(125, 21)
        Me.txtProdutoGorjeta.TabIndex = 30
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 317)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 15)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "Produto Gorjeta:"
        '
        'rbQuantidadeFracionadaNao
        '
        Me.rbQuantidadeFracionadaNao.AutoSize = True
        Me.rbQuantidadeFracionadaNao.Location = New System.Drawing.Point(109, 20)
        Me.rbQuantidadeFracionadaNao.Name = "rbQuantidadeFracionadaNao"
        Me.rbQuantidadeFracionadaNao.Size = New System.Drawing.Size(47, 19)
        Me.rbQuantidadeFracionadaNao.TabIndex = 34
        Me.rbQuantidadeFracionadaNao.TabStop = True
        Me.rbQuantidadeFracionadaNao.Text = "Não"
        Me.rbQuantidadeFracionadaNao.UseVisualStyleBackColor = True
        '
        'rbQuantidadeFracionadaSim
        '
        Me.rbQuantidadeFracionadaSim.AutoSize = True
        Me.rbQuantidadeFracionadaSim.Location = New System.Drawing.Point(15, 20)
        Me.rbQuantidadeFracionadaSim.Name = "rbQuantidadeFracionadaSim"
        Me.rbQuantidadeFracionadaSim.Size = New System.Drawing.Size(47, 19)
        Me.rbQuantidadeFracionadaSim.TabIndex = 33
        Me.rbQuantidadeFracionadaSim.TabStop = True
        Me.rbQuantidadeFracionadaSim.Text = "Sim"
        Me.rbQuantidadeFracionadaSim.UseVisualStyleBackColor = True
        '
        'gbExigeCliente500NFCE
        '
        Me.gbExigeCliente500NFCE.Controls.Add(Me.Label21)
        Me.gbExigeCliente500NFCE.Controls.Add(Me.txtInformaClienteValorNFCE)
        Me.gbExigeCliente500NFCE.ForeColor = System.Drawing.Color.Navy
        Me.gbExigeCliente500NFCE.Location = New System.Drawing.Point(16, 255)
        Me.gbExigeCliente500NFCE.Name = "gbExigeCliente500NFCE"
        Me.gbExigeCliente500NFCE.Size = New System.Drawing.Size(373, 50)
        Me.gbExigeCliente500NFCE.TabIndex = 35
        Me.gbExigeCliente500NFCE.TabStop = False
        Me.gbExigeCliente500NFCE.Text = "Exige Cliente Vendas acima de :"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 26)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(22, 15)
        Me.Label21.TabIndex = 55
        Me.Label21.Text = "R$"
        '
        'txtInformaClienteValorNFCE
        '
        Me.txtInformaClienteValorNFCE.Location = New System.Drawing.Point(32, 23)
        Me.txtInformaClienteValorNFCE.Name = "txtInformaClienteValorNFCE"
        Me.txtInformaClienteValorNFCE.Size = New System.Drawing.Size(108, 21)
        Me.txtInformaClienteValorNFCE.TabIndex = 55
        '
        'gbQuantidadeFracionada
        '
        Me.gbQuantidadeFracionada.Controls.Add(Me.rbQuantidadeFracionadaSim)
        Me.gbQuantidadeFracionada.Controls.Add(Me.rbQuantidadeFracionadaNao)
        Me.gbQuantidadeFracionada.ForeColor = System.Drawing.Color.Navy
        Me.gbQuantidadeFracionada.Location = New System.Drawing.Point(396, 213)
        Me.gbQuantidadeFracionada.Name = "gbQuantidadeFracionada"
        Me.gbQuantidadeFracionada.Size = New System.Drawing.Size(186, 47)
        Me.gbQuantidadeFracionada.TabIndex = 36
        Me.gbQuantidadeFracionada.TabStop = False
        Me.gbQuantidadeFracionada.Text = "Quantidade Fracionada:"
        '
        'gbExigeCodigoVendedor
        '
        Me.gbExigeCodigoVendedor.Controls.Add(Me.rbExigeCodigoVendedorSim)
        Me.gbExigeCodigoVendedor.Controls.Add(Me.rbExigeCodigoVendedorNao)
        Me.gbExigeCodigoVendedor.ForeColor = System.Drawing.Color.Navy
        Me.gbExigeCodigoVendedor.Location = New System.Drawing.Point(589, 213)
        Me.gbExigeCodigoVendedor.Name = "gbExigeCodigoVendedor"
        Me.gbExigeCodigoVendedor.Size = New System.Drawing.Size(180, 47)
        Me.gbExigeCodigoVendedor.TabIndex = 37
        Me.gbExigeCodigoVendedor.TabStop = False
        Me.gbExigeCodigoVendedor.Text = "Exige Código Vendedor:"
        '
        'rbExigeCodigoVendedorSim
        '
        Me.rbExigeCodigoVendedorSim.AutoSize = True
        Me.rbExigeCodigoVendedorSim.Location = New System.Drawing.Point(15, 20)
        Me.rbExigeCodigoVendedorSim.Name = "rbExigeCodigoVendedorSim"
        Me.rbExigeCodigoVendedorSim.Size = New System.Drawing.Size(47, 19)
        Me.rbExigeCodigoVendedorSim.TabIndex = 33
        Me.rbExigeCodigoVendedorSim.TabStop = True
        Me.rbExigeCodigoVendedorSim.Text = "Sim"
        Me.rbExigeCodigoVendedorSim.UseVisualStyleBackColor = True
        '
        'rbExigeCodigoVendedorNao
        '
        Me.rbExigeCodigoVendedorNao.AutoSize = True
        Me.rbExigeCodigoVendedorNao.Location = New System.Drawing.Point(109, 20)
        Me.rbExigeCodigoVendedorNao.Name = "rbExigeCodigoVendedorNao"
        Me.rbExigeCodigoVendedorNao.Size = New System.Drawing.Size(47, 19)
        Me.rbExigeCodigoVendedorNao.TabIndex = 34
        Me.rbExigeCodigoVendedorNao.TabStop = True
        Me.rbExigeCodigoVendedorNao.Text = "Não"
        Me.rbExigeCodigoVendedorNao.UseVisualStyleBackColor = True
        '
        'cmbImpressora
        '
        Me.cmbImpressora.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImpressora.FormattingEnabled = True
        Me.cmbImpressora.Location = New System.Drawing.Point(535, 69)
        Me.cmbImpressora.Name = "cmbImpressora"
        Me.cmbImpressora.Size = New System.Drawing.Size(232, 23)
        Me.cmbImpressora.TabIndex = 39
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(393, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 15)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Impressora Padrão:"
        '
        'txtPorta
        '
        Me.txtPorta.Location = New System.Drawing.Point(154, 101)
        Me.txtPorta.Name = "txtPorta"
        Me.txtPorta.Size = New System.Drawing.Size(70, 21)
        Me.txtPorta.TabIndex = 40
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(13, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(110, 15)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "Porta Impressora:"
        '
        'txtVelocidade
        '
        Me.txtVelocidade.Location = New System.Drawing.Point(315, 101)
        Me.txtVelocidade.Name = "txtVelocidade"
        Me.txtVelocidade.Size = New System.Drawing.Size(71, 21)
        Me.txtVelocidade.TabIndex = 42
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(237, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 15)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Velocidade:"
        '
        'txtNumPdv
        '
        Me.txtNumPdv.Location = New System.Drawing.Point(317, 219)
        Me.txtNumPdv.Name = "txtNumPdv"
        Me.txtNumPdv.Size = New System.Drawing.Size(71, 21)
        Me.txtNumPdv.TabIndex = 44
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(244, 222)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 15)
        Me.Label17.TabIndex = 45
        Me.Label17.Text = "Num. Pdv:"
        '
        'txtRecebimentosDiversos
        '
        Me.txtRecebimentosDiversos.Location = New System.Drawing.Point(208, 351)
        Me.txtRecebimentosDiversos.Name = "txtRecebimentosDiversos"
        Me.txtRecebimentosDiversos.Size = New System.Drawing.Size(125, 21)
        Me.txtRecebimentosDiversos.TabIndex = 46
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 354)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(193, 15)
        Me.Label18.TabIndex = 47
        Me.Label18.Text = "Produto Recebimentos Diversos:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(11, 387)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(237, 15)
        Me.Label19.TabIndex = 48
        Me.Label19.Text = "Tipo Movimento Recebimentos Diversos:"
        '
        'txtTPMovRecebimentoDiverso
        '
        Me.txtTPMovRecebimentoDiverso.Location = New System.Drawing.Point(254, 384)
        Me.txtTPMovRecebimentoDiverso.Name = "txtTPMovRecebimentoDiverso"
        Me.txtTPMovRecebimentoDiverso.Size = New System.Drawing.Size(62, 21)
        Me.txtTPMovRecebimentoDiverso.TabIndex = 49
        '
        'chkExibeUnidadeNFE
        '
        Me.chkExibeUnidadeNFE.AutoSize = True
        Me.chkExibeUnidadeNFE.Location = New System.Drawing.Point(398, 188)
        Me.chkExibeUnidadeNFE.Name = "chkExibeUnidadeNFE"
        Me.chkExibeUnidadeNFE.Size = New System.Drawing.Size(214, 19)
        Me.chkExibeUnidadeNFE.TabIndex = 50
        Me.chkExibeUnidadeNFE.Text = "Exibe unidade do produto na NF-e"
        Me.chkExibeUnidadeNFE.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(398, 351)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(73, 15)
        Me.Label20.TabIndex = 52
        Me.Label20.Text = "Mensagem:"
        '
        'txtMensagemNFCE
        '
        Me.txtMensagemNFCE.Location = New System.Drawing.Point(477, 351)
        Me.txtMensagemNFCE.MaxLength = 100
        Me.txtMensagemNFCE.Multiline = True
        Me.txtMensagemNFCE.Name = "txtMensagemNFCE"
        Me.txtMensagemNFCE.Size = New System.Drawing.Size(279, 46)
        Me.txtMensagemNFCE.TabIndex = 53
        '
        'chkConfirmacaoNovoCupom
        '
        Me.chkConfirmacaoNovoCupom.AutoSize = True
        Me.chkConfirmacaoNovoCupom.Location = New System.Drawing.Point(396, 266)
        Me.chkConfirmacaoNovoCupom.Name = "chkConfirmacaoNovoCupom"
        Me.chkConfirmacaoNovoCupom.Size = New System.Drawing.Size(200, 19)
        Me.chkConfirmacaoNovoCupom.TabIndex = 54
        Me.chkConfirmacaoNovoCupom.Text = "Confirmação para novo cupom"
        Me.chkConfirmacaoNovoCupom.UseVisualStyleBackColor = True
        '
        'btnFinanceiro
        '
        Me.btnFinanceiro.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFinanceiro.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnFinanceiro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFinanceiro.CorFonte = System.Drawing.Color.Navy
        Me.btnFinanceiro.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFinanceiro.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFinanceiro.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFinanceiro.CorFrente1 = System.Drawing.Color.White
        Me.btnFinanceiro.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFinanceiro.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFinanceiro.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFinanceiro.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFinanceiro.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFinanceiro.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFinanceiro.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFinanceiro.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFinanceiro.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFinanceiro.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFinanceiro.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFinanceiro.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFinanceiro.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFinanceiro.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFinanceiro.CorSombraHover = System.Drawing.Color.White
        Me.btnFinanceiro.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinanceiro.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinanceiro.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinanceiro.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinanceiro.Imagem = My.Resources.Resources.Configuracao
        Me.btnFinanceiro.Location = New System.Drawing.Point(33, 451)
        Me.btnFinanceiro.Name = "btnFinanceiro"
        Me.btnFinanceiro.RedimensionarImagem = True
        Me.btnFinanceiro.Size = New System.Drawing.Size(245, 31)
        Me.btnFinanceiro.TabIndex = 51
        Me.btnFinanceiro.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFinanceiro.Texto = "Configuração de financeiro"
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSalvar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSalvar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSalvar.CorFonte = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSalvar.CorFrente1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSalvar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSalvar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSalvar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSalvar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSalvar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSalvar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSalvar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSalvar.CorSombraHover = System.Drawing.Color.White
        Me.btnSalvar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.Imagem = My.Resources.Resources.Salvar
        Me.btnSalvar.Location = New System.Drawing.Point(438, 451)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(114, 31)
        Me.btnSalvar.TabIndex = 12
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvar.Texto = "   S&alvar"
        '
        'btnSelecionaCertificado
        '
        Me.btnSelecionaCertificado.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSelecionaCertificado.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSelecionaCertificado.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSelecionaCertificado.CorFonte = System.Drawing.Color.Navy
        Me.btnSelecionaCertificado.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSelecionaCertificado.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSelecionaCertificado.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSelecionaCertificado.CorFrente1 = System.Drawing.Color.White
        Me.btnSelecionaCertificado.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSelecionaCertificado.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSelecionaCertificado.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSelecionaCertificado.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSelecionaCertificado.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSelecionaCertificado.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSelecionaCertificado.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSelecionaCertificado.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSelecionaCertificado.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSelecionaCertificado.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSelecionaCertificado.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSelecionaCertificado.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSelecionaCertificado.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSelecionaCertificado.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSelecionaCertificado.CorSombraHover = System.Drawing.Color.White
        Me.btnSelecionaCertificado.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionaCertificado.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionaCertificado.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionaCertificado.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionaCertificado.Imagem = My.Resources.Resources.Cadeado
        Me.btnSelecionaCertificado.Location = New System.Drawing.Point(307, 451)
        Me.btnSelecionaCertificado.Name = "btnSelecionaCertificado"
        Me.btnSelecionaCertificado.RedimensionarImagem = True
        Me.btnSelecionaCertificado.Size = New System.Drawing.Size(114, 31)
        Me.btnSelecionaCertificado.TabIndex = 11
        Me.btnSelecionaCertificado.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSelecionaCertificado.Texto = "   &Certificado"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Imagem = My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(568, 451)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(114, 31)
        Me.btnSair.TabIndex = 13
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = False
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(782, 32)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Configuração NFCE"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'ChkSangriaSega
        '
        Me.ChkSangriaSega.AutoSize = True
        Me.ChkSangriaSega.Location = New System.Drawing.Point(396, 291)
        Me.ChkSangriaSega.Name = "ChkSangriaSega"
        Me.ChkSangriaSega.Size = New System.Drawing.Size(102, 19)
        Me.ChkSangriaSega.TabIndex = 55
        Me.ChkSangriaSega.Text = "Sangria Cega"
        Me.ChkSangriaSega.UseVisualStyleBackColor = True
        '
        'chkEmiteApenasContingencia
        '
        Me.chkEmiteApenasContingencia.AutoSize = True
        Me.chkEmiteApenasContingencia.Location = New System.Drawing.Point(396, 313)
        Me.chkEmiteApenasContingencia.Name = "chkEmiteApenasContingencia"
        Me.chkEmiteApenasContingencia.Size = New System.Drawing.Size(203, 19)
        Me.chkEmiteApenasContingencia.TabIndex = 56
        Me.chkEmiteApenasContingencia.Text = "Emitir Apenas em Contingência"
        Me.chkEmiteApenasContingencia.UseVisualStyleBackColor = True
        '
        'frmConfiguracaoNFCE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(788, 490)
        Me.Controls.Add(Me.chkEmiteApenasContingencia)
        Me.Controls.Add(Me.ChkSangriaSega)
        Me.Controls.Add(Me.chkConfirmacaoNovoCupom)
        Me.Controls.Add(Me.txtMensagemNFCE)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.btnFinanceiro)
        Me.Controls.Add(Me.chkExibeUnidadeNFE)
        Me.Controls.Add(Me.txtTPMovRecebimentoDiverso)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtRecebimentosDiversos)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtNumPdv)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtVelocidade)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtPorta)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmbImpressora)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.gbExigeCodigoVendedor)
        Me.Controls.Add(Me.gbQuantidadeFracionada)
        Me.Controls.Add(Me.gbExigeCliente500NFCE)
        Me.Controls.Add(Me.txtProdutoGorjeta)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtTipoMovimentoNFe)
        Me.Controls.Add(Me.lblTipoMovimentoNFe)
        Me.Controls.Add(Me.cbCasaDecQtdProd)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtDescontoMaximo)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.btnSelecionaCertificado)
        Me.Controls.Add(Me.cbTipoEmissaoNFCE)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cbUtilizaWebServ)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbAmbiente)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtEndWebService)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cbEmailAuto)
        Me.Controls.Add(Me.cbTipoImpressora)
        Me.Controls.Add(Me.txtTipoMov)
        Me.Controls.Add(Me.txtTipoMovDev)
        Me.Controls.Add(Me.txtClienteAvulso)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConfiguracaoNFCE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.gbExigeCliente500NFCE.ResumeLayout(False)
        Me.gbExigeCliente500NFCE.PerformLayout()
        Me.gbQuantidadeFracionada.ResumeLayout(False)
        Me.gbQuantidadeFracionada.PerformLayout()
        Me.gbExigeCodigoVendedor.ResumeLayout(False)
        Me.gbExigeCodigoVendedor.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtClienteAvulso As System.Windows.Forms.TextBox
    Friend WithEvents txtTipoMovDev As System.Windows.Forms.TextBox
    Friend WithEvents txtTipoMov As System.Windows.Forms.TextBox
    Friend WithEvents cbTipoImpressora As System.Windows.Forms.ComboBox
    Friend WithEvents cbEmailAuto As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEndWebService As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbAmbiente As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbUtilizaWebServ As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbTipoEmissaoNFCE As System.Windows.Forms.ComboBox
    Friend WithEvents btnSelecionaCertificado As sa_glo_Componentes.Botao
    Friend WithEvents btnSalvar As sa_glo_Componentes.Botao
    Friend WithEvents txtDescontoMaximo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbCasaDecQtdProd As System.Windows.Forms.ComboBox
    Friend WithEvents lblTipoMovimentoNFe As System.Windows.Forms.Label
    Friend WithEvents txtTipoMovimentoNFe As System.Windows.Forms.TextBox
    Friend WithEvents txtProdutoGorjeta As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents rbQuantidadeFracionadaNao As System.Windows.Forms.RadioButton
    Friend WithEvents rbQuantidadeFracionadaSim As System.Windows.Forms.RadioButton
    Friend WithEvents gbExigeCliente500NFCE As System.Windows.Forms.GroupBox
    Friend WithEvents gbQuantidadeFracionada As System.Windows.Forms.GroupBox
    Friend WithEvents gbExigeCodigoVendedor As System.Windows.Forms.GroupBox
    Friend WithEvents rbExigeCodigoVendedorSim As System.Windows.Forms.RadioButton
    Friend WithEvents rbExigeCodigoVendedorNao As System.Windows.Forms.RadioButton
    Friend WithEvents cmbImpressora As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPorta As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtVelocidade As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtNumPdv As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtRecebimentosDiversos As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtTPMovRecebimentoDiverso As System.Windows.Forms.TextBox
    Friend WithEvents chkExibeUnidadeNFE As System.Windows.Forms.CheckBox
    Friend WithEvents btnFinanceiro As sa_glo_Componentes.Botao
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtMensagemNFCE As System.Windows.Forms.TextBox
    Friend WithEvents chkConfirmacaoNovoCupom As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtInformaClienteValorNFCE As System.Windows.Forms.TextBox
    Friend WithEvents ChkSangriaSega As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmiteApenasContingencia As System.Windows.Forms.CheckBox
End Class
