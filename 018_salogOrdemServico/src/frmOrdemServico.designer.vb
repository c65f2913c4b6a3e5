Partial Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrdemServico))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtCNPJCPF = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtRamal2 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTelefone2 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDD2 = New System.Windows.Forms.MaskedTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtEndereco = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtRamal1 = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTelefone1 = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDDD1 = New System.Windows.Forms.MaskedTextBox()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.txtCodigoCliente = New System.Windows.Forms.TextBox()
        Me.lblCNPJCPF = New System.Windows.Forms.Label()
        Me.lblNomeCCusto = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtObservacao = New System.Windows.Forms.TextBox()
        Me.cmbSerie = New System.Windows.Forms.ComboBox()
        Me.lblSerie = New System.Windows.Forms.Label()
        Me.txtNLacre = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtExtra = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDescricao = New System.Windows.Forms.TextBox()
        Me.btnInformacao = New sa_glo_Componentes.Botao()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNSerie = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbLacre = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtCCusto = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtPrevisao = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpDataCriacao = New System.Windows.Forms.DateTimePicker()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbCategoria = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbRetorno = New System.Windows.Forms.ComboBox()
        Me.txtCodigo = New System.Windows.Forms.TextBox()
        Me.lbOS = New System.Windows.Forms.Label()
        Me.txtRetorno = New System.Windows.Forms.TextBox()
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuAlterar = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHistorico = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuAlteraCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuImprimir = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImprimeEntrada = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImprimeSaida = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSair = New System.Windows.Forms.ToolStripMenuItem()
        Me.sfdImpressao = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnImpressaoIpem = New sa_glo_Componentes.Botao()
        Me.btnImpressaoSaida = New sa_glo_Componentes.Botao()
        Me.btnImpressao = New sa_glo_Componentes.Botao()
        Me.lblVendedor = New System.Windows.Forms.Label()
        Me.txtVendedor = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtNomeVendedor = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtNomeAtendente = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtAtendente = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.lblTotGeral = New System.Windows.Forms.Label()
        Me.lbltotProd = New System.Windows.Forms.Label()
        Me.LbltotServ = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnInfoIpem = New sa_glo_Componentes.Botao()
        Me.btnGeraDoc = New sa_glo_Componentes.Botao()
        Me.btnItens = New sa_glo_Componentes.Botao()
        Me.btnAlterar = New sa_glo_Componentes.Botao()
        Me.btnHistorico = New sa_glo_Componentes.Botao()
        Me.btnLimpar = New sa_glo_Componentes.Botao()
        Me.btnIncluir = New sa_glo_Componentes.Botao()
        Me.lblOSorigem = New System.Windows.Forms.Label()
        Me.txtOSorigem = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.mnuPrincipal.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Titulo.Menu = Nothing
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(983, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.Tag = ""
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Ordem de Serviço"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtCNPJCPF)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.txtRamal2)
        Me.GroupBox1.Controls.Add(Me.txtTelefone2)
        Me.GroupBox1.Controls.Add(Me.txtDDD2)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txtEndereco)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.txtRamal1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtTelefone1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtDDD1)
        Me.GroupBox1.Controls.Add(Me.txtNome)
        Me.GroupBox1.Controls.Add(Me.txtCodigoCliente)
        Me.GroupBox1.Controls.Add(Me.lblCNPJCPF)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 211)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(801, 144)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cliente"
        '
        'txtCNPJCPF
        '
        Me.txtCNPJCPF.Enabled = False
        Me.txtCNPJCPF.Location = New System.Drawing.Point(405, 14)
        Me.txtCNPJCPF.Name = "txtCNPJCPF"
        Me.txtCNPJCPF.Size = New System.Drawing.Size(160, 21)
        Me.txtCNPJCPF.TabIndex = 14
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 115)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(58, 15)
        Me.Label31.TabIndex = 55
        Me.Label31.Text = "Telefone:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(308, 115)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(50, 15)
        Me.Label30.TabIndex = 43
        Me.Label30.Text = "Celular:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(526, 92)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(43, 15)
        Me.Label26.TabIndex = 54
        Me.Label26.Text = "Ramal"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(440, 92)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(55, 15)
        Me.Label27.TabIndex = 53
        Me.Label27.Text = "Telefone"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(401, 92)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(31, 15)
        Me.Label29.TabIndex = 51
        Me.Label29.Text = "DDD"
        '
        'txtRamal2
        '
        Me.txtRamal2.Enabled = False
        Me.txtRamal2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRamal2.Location = New System.Drawing.Point(529, 112)
        Me.txtRamal2.Mask = "0000"
        Me.txtRamal2.Name = "txtRamal2"
        Me.txtRamal2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal2.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal2.TabIndex = 22
        '
        'txtTelefone2
        '
        Me.txtTelefone2.Enabled = False
        Me.txtTelefone2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTelefone2.Location = New System.Drawing.Point(443, 112)
        Me.txtTelefone2.Mask = "0000-0000"
        Me.txtTelefone2.Name = "txtTelefone2"
        Me.txtTelefone2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone2.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone2.TabIndex = 21
        '
        'txtDDD2
        '
        Me.txtDDD2.Enabled = False
        Me.txtDDD2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtDDD2.Location = New System.Drawing.Point(404, 112)
        Me.txtDDD2.Mask = "000"
        Me.txtDDD2.Name = "txtDDD2"
        Me.txtDDD2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD2.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD2.TabIndex = 20
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(232, 92)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 15)
        Me.Label16.TabIndex = 48
        Me.Label16.Text = "Ramal"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 15)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Endereço: "
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(146, 92)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(55, 15)
        Me.Label24.TabIndex = 47
        Me.Label24.Text = "Telefone"
        '
        'txtEndereco
        '
        Me.txtEndereco.Enabled = False
        Me.txtEndereco.ForeColor = System.Drawing.Color.Navy
        Me.txtEndereco.Location = New System.Drawing.Point(110, 68)
        Me.txtEndereco.Name = "txtEndereco"
        Me.txtEndereco.Size = New System.Drawing.Size(671, 21)
        Me.txtEndereco.TabIndex = 16
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(107, 92)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(31, 15)
        Me.Label25.TabIndex = 45
        Me.Label25.Text = "DDD"
        '
        'txtRamal1
        '
        Me.txtRamal1.Enabled = False
        Me.txtRamal1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRamal1.Location = New System.Drawing.Point(235, 112)
        Me.txtRamal1.Mask = "0000"
        Me.txtRamal1.Name = "txtRamal1"
        Me.txtRamal1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal1.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal1.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 15)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Nome: "
        '
        'txtTelefone1
        '
        Me.txtTelefone1.Enabled = False
        Me.txtTelefone1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTelefone1.Location = New System.Drawing.Point(149, 112)
        Me.txtTelefone1.Mask = "0000-0000"
        Me.txtTelefone1.Name = "txtTelefone1"
        Me.txtTelefone1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone1.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone1.TabIndex = 18
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Código: "
        '
        'txtDDD1
        '
        Me.txtDDD1.Enabled = False
        Me.txtDDD1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtDDD1.Location = New System.Drawing.Point(110, 112)
        Me.txtDDD1.Mask = "000"
        Me.txtDDD1.Name = "txtDDD1"
        Me.txtDDD1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD1.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD1.TabIndex = 17
        '
        'txtNome
        '
        Me.txtNome.Enabled = False
        Me.txtNome.ForeColor = System.Drawing.Color.Navy
        Me.txtNome.Location = New System.Drawing.Point(109, 41)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(671, 21)
        Me.txtNome.TabIndex = 15
        '
        'txtCodigoCliente
        '
        Me.txtCodigoCliente.ForeColor = System.Drawing.Color.Navy
        Me.txtCodigoCliente.Location = New System.Drawing.Point(109, 14)
        Me.txtCodigoCliente.MaxLength = 10
        Me.txtCodigoCliente.Name = "txtCodigoCliente"
        Me.txtCodigoCliente.Size = New System.Drawing.Size(151, 21)
        Me.txtCodigoCliente.TabIndex = 11
        '
        'lblCNPJCPF
        '
        Me.lblCNPJCPF.AutoSize = True
        Me.lblCNPJCPF.Location = New System.Drawing.Point(290, 17)
        Me.lblCNPJCPF.Name = "lblCNPJCPF"
        Me.lblCNPJCPF.Size = New System.Drawing.Size(66, 15)
        Me.lblCNPJCPF.TabIndex = 9
        Me.lblCNPJCPF.Text = "CPF/CNPJ:"
        '
        'lblNomeCCusto
        '
        Me.lblNomeCCusto.AutoSize = True
        Me.lblNomeCCusto.Location = New System.Drawing.Point(595, 48)
        Me.lblNomeCCusto.Name = "lblNomeCCusto"
        Me.lblNomeCCusto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNomeCCusto.Size = New System.Drawing.Size(0, 15)
        Me.lblNomeCCusto.TabIndex = 56
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.txtObservacao)
        Me.GroupBox2.Controls.Add(Me.cmbSerie)
        Me.GroupBox2.Controls.Add(Me.lblSerie)
        Me.GroupBox2.Controls.Add(Me.txtNLacre)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtExtra)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtDescricao)
        Me.GroupBox2.Controls.Add(Me.btnInformacao)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtNSerie)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.cmbLacre)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(12, 426)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(801, 270)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Produto"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(526, 94)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(79, 15)
        Me.Label21.TabIndex = 55
        Me.Label21.Text = "Observação:"
        '
        'txtObservacao
        '
        Me.txtObservacao.ForeColor = System.Drawing.Color.Navy
        Me.txtObservacao.Location = New System.Drawing.Point(539, 115)
        Me.txtObservacao.MaxLength = 260
        Me.txtObservacao.Multiline = True
        Me.txtObservacao.Name = "txtObservacao"
        Me.txtObservacao.Size = New System.Drawing.Size(245, 149)
        Me.txtObservacao.TabIndex = 7
        '
        'cmbSerie
        '
        Me.cmbSerie.DropDownHeight = 200
        Me.cmbSerie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSerie.ForeColor = System.Drawing.Color.Navy
        Me.cmbSerie.FormattingEnabled = True
        Me.cmbSerie.IntegralHeight = False
        Me.cmbSerie.Location = New System.Drawing.Point(58, 54)
        Me.cmbSerie.Name = "cmbSerie"
        Me.cmbSerie.Size = New System.Drawing.Size(157, 23)
        Me.cmbSerie.TabIndex = 2
        '
        'lblSerie
        '
        Me.lblSerie.AutoSize = True
        Me.lblSerie.Location = New System.Drawing.Point(10, 57)
        Me.lblSerie.Name = "lblSerie"
        Me.lblSerie.Size = New System.Drawing.Size(40, 15)
        Me.lblSerie.TabIndex = 53
        Me.lblSerie.Text = "Série:"
        '
        'txtNLacre
        '
        Me.txtNLacre.Enabled = False
        Me.txtNLacre.ForeColor = System.Drawing.Color.Navy
        Me.txtNLacre.Location = New System.Drawing.Point(404, 19)
        Me.txtNLacre.MaxLength = 30
        Me.txtNLacre.Name = "txtNLacre"
        Me.txtNLacre.Size = New System.Drawing.Size(207, 21)
        Me.txtNLacre.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(290, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(78, 15)
        Me.Label20.TabIndex = 51
        Me.Label20.Text = "Nº do Lacre: "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 183)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 15)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "Problemas Apresentados:"
        '
        'txtExtra
        '
        Me.txtExtra.ForeColor = System.Drawing.Color.Navy
        Me.txtExtra.Location = New System.Drawing.Point(64, 200)
        Me.txtExtra.MaxLength = 200
        Me.txtExtra.Multiline = True
        Me.txtExtra.Name = "txtExtra"
        Me.txtExtra.Size = New System.Drawing.Size(453, 64)
        Me.txtExtra.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 15)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Descrição:"
        '
        'txtDescricao
        '
        Me.txtDescricao.ForeColor = System.Drawing.Color.Navy
        Me.txtDescricao.Location = New System.Drawing.Point(64, 115)
        Me.txtDescricao.MaxLength = 200
        Me.txtDescricao.Multiline = True
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(453, 65)
        Me.txtDescricao.TabIndex = 5
        '
        'btnInformacao
        '
        Me.btnInformacao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnInformacao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnInformacao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnInformacao.CorFonte = System.Drawing.Color.Navy
        Me.btnInformacao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnInformacao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnInformacao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnInformacao.CorFrente1 = System.Drawing.Color.White
        Me.btnInformacao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnInformacao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnInformacao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnInformacao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnInformacao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnInformacao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnInformacao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnInformacao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnInformacao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnInformacao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnInformacao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnInformacao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnInformacao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnInformacao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnInformacao.CorSombraHover = System.Drawing.Color.White
        Me.btnInformacao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInformacao.Imagem = My.Resources.Resources.box
        Me.btnInformacao.Location = New System.Drawing.Point(646, 25)
        Me.btnInformacao.Name = "btnInformacao"
        Me.btnInformacao.RedimensionarImagem = True
        Me.btnInformacao.Size = New System.Drawing.Size(135, 29)
        Me.btnInformacao.TabIndex = 4
        Me.btnInformacao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnInformacao.Texto = "&Material"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 15)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Lacre: "
        '
        'txtNSerie
        '
        Me.txtNSerie.ForeColor = System.Drawing.Color.Navy
        Me.txtNSerie.Location = New System.Drawing.Point(405, 54)
        Me.txtNSerie.MaxLength = 30
        Me.txtNSerie.Name = "txtNSerie"
        Me.txtNSerie.Size = New System.Drawing.Size(206, 21)
        Me.txtNSerie.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(290, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 15)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Nº de Série: "
        '
        'cmbLacre
        '
        Me.cmbLacre.DropDownHeight = 200
        Me.cmbLacre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLacre.ForeColor = System.Drawing.Color.Navy
        Me.cmbLacre.FormattingEnabled = True
        Me.cmbLacre.IntegralHeight = False
        Me.cmbLacre.Location = New System.Drawing.Point(58, 22)
        Me.cmbLacre.Name = "cmbLacre"
        Me.cmbLacre.Size = New System.Drawing.Size(157, 23)
        Me.cmbLacre.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtCCusto)
        Me.GroupBox3.Controls.Add(Me.lblNomeCCusto)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.txtPrevisao)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.dtpDataCriacao)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.cmbStatus)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.cmbCategoria)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.cmbRetorno)
        Me.GroupBox3.Controls.Add(Me.txtCodigo)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(801, 83)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        '
        'txtCCusto
        '
        Me.txtCCusto.Enabled = False
        Me.txtCCusto.ForeColor = System.Drawing.Color.Navy
        Me.txtCCusto.Location = New System.Drawing.Point(539, 45)
        Me.txtCCusto.Name = "txtCCusto"
        Me.txtCCusto.Size = New System.Drawing.Size(50, 21)
        Me.txtCCusto.TabIndex = 58
        Me.txtCCusto.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(465, 49)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(74, 15)
        Me.Label22.TabIndex = 57
        Me.Label22.Text = "C. de Custo:"
        '
        'txtPrevisao
        '
        Me.txtPrevisao.Enabled = False
        Me.txtPrevisao.ForeColor = System.Drawing.Color.Navy
        Me.txtPrevisao.Location = New System.Drawing.Point(736, 16)
        Me.txtPrevisao.Name = "txtPrevisao"
        Me.txtPrevisao.Size = New System.Drawing.Size(50, 21)
        Me.txtPrevisao.TabIndex = 8
        Me.txtPrevisao.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(633, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 15)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "Previsão horas:"
        '
        'dtpDataCriacao
        '
        Me.dtpDataCriacao.CalendarForeColor = System.Drawing.Color.Navy
        Me.dtpDataCriacao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataCriacao.Location = New System.Drawing.Point(339, 14)
        Me.dtpDataCriacao.Name = "dtpDataCriacao"
        Me.dtpDataCriacao.Size = New System.Drawing.Size(108, 21)
        Me.dtpDataCriacao.TabIndex = 3
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 49)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(50, 15)
        Me.Label28.TabIndex = 53
        Me.Label28.Text = "Status: "
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownHeight = 200
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.ForeColor = System.Drawing.Color.Navy
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.IntegralHeight = False
        Me.cmbStatus.Location = New System.Drawing.Point(64, 46)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(151, 23)
        Me.cmbStatus.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(230, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(103, 15)
        Me.Label15.TabIndex = 51
        Me.Label15.Text = "Data de Criação: "
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(265, 43)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 15)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "Categoria: "
        '
        'cmbCategoria
        '
        Me.cmbCategoria.DropDownHeight = 200
        Me.cmbCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategoria.ForeColor = System.Drawing.Color.Navy
        Me.cmbCategoria.FormattingEnabled = True
        Me.cmbCategoria.IntegralHeight = False
        Me.cmbCategoria.Location = New System.Drawing.Point(339, 43)
        Me.cmbCategoria.Name = "cmbCategoria"
        Me.cmbCategoria.Size = New System.Drawing.Size(108, 23)
        Me.cmbCategoria.TabIndex = 6
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(465, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 15)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Retorno: "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 15)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Código: "
        '
        'cmbRetorno
        '
        Me.cmbRetorno.DropDownHeight = 200
        Me.cmbRetorno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRetorno.ForeColor = System.Drawing.Color.Navy
        Me.cmbRetorno.FormattingEnabled = True
        Me.cmbRetorno.IntegralHeight = False
        Me.cmbRetorno.Location = New System.Drawing.Point(529, 14)
        Me.cmbRetorno.Name = "cmbRetorno"
        Me.cmbRetorno.Size = New System.Drawing.Size(98, 23)
        Me.cmbRetorno.TabIndex = 4
        '
        'txtCodigo
        '
        Me.txtCodigo.Enabled = False
        Me.txtCodigo.ForeColor = System.Drawing.Color.Navy
        Me.txtCodigo.Location = New System.Drawing.Point(64, 11)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(151, 21)
        Me.txtCodigo.TabIndex = 2
        Me.txtCodigo.TabStop = False
        '
        'lbOS
        '
        Me.lbOS.AutoSize = True
        Me.lbOS.Location = New System.Drawing.Point(825, 635)
        Me.lbOS.Name = "lbOS"
        Me.lbOS.Size = New System.Drawing.Size(52, 15)
        Me.lbOS.TabIndex = 55
        Me.lbOS.Text = "O.S Ref:"
        '
        'txtRetorno
        '
        Me.txtRetorno.Location = New System.Drawing.Point(914, 629)
        Me.txtRetorno.MaxLength = 10
        Me.txtRetorno.Name = "txtRetorno"
        Me.txtRetorno.Size = New System.Drawing.Size(49, 21)
        Me.txtRetorno.TabIndex = 7
        Me.txtRetorno.Visible = False
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuIncluir, Me.menuAlterar, Me.menuInfo, Me.menuHistorico, Me.menuItem, Me.menuAlteraCliente, Me.menuImprimir, Me.menuSair})
        Me.mnuPrincipal.Name = "ContextMenuStrip1"
        Me.mnuPrincipal.Size = New System.Drawing.Size(176, 180)
        '
        'menuIncluir
        '
        Me.menuIncluir.Name = "menuIncluir"
        Me.menuIncluir.ShortcutKeyDisplayString = "Ctrl+I "
        Me.menuIncluir.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.menuIncluir.Size = New System.Drawing.Size(175, 22)
        Me.menuIncluir.Text = "Incluir O.S."
        '
        'menuAlterar
        '
        Me.menuAlterar.Name = "menuAlterar"
        Me.menuAlterar.ShortcutKeyDisplayString = "Ctrl+A"
        Me.menuAlterar.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.menuAlterar.Size = New System.Drawing.Size(175, 22)
        Me.menuAlterar.Text = "Alterar O.S."
        '
        'menuInfo
        '
        Me.menuInfo.Name = "menuInfo"
        Me.menuInfo.ShortcutKeyDisplayString = "Ctrl+M"
        Me.menuInfo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.menuInfo.Size = New System.Drawing.Size(175, 22)
        Me.menuInfo.Text = "Material"
        '
        'menuHistorico
        '
        Me.menuHistorico.Name = "menuHistorico"
        Me.menuHistorico.ShortcutKeyDisplayString = "Ctrl+H"
        Me.menuHistorico.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.menuHistorico.Size = New System.Drawing.Size(175, 22)
        Me.menuHistorico.Text = "Historico"
        '
        'menuItem
        '
        Me.menuItem.Name = "menuItem"
        Me.menuItem.ShortcutKeyDisplayString = "Ctrl+T"
        Me.menuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.menuItem.Size = New System.Drawing.Size(175, 22)
        Me.menuItem.Text = "Itens"
        '
        'menuAlteraCliente
        '
        Me.menuAlteraCliente.Name = "menuAlteraCliente"
        Me.menuAlteraCliente.Size = New System.Drawing.Size(175, 22)
        Me.menuAlteraCliente.Text = "Alterar Cliente "
        '
        'menuImprimir
        '
        Me.menuImprimir.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImprimeEntrada, Me.mnuImprimeSaida})
        Me.menuImprimir.Name = "menuImprimir"
        Me.menuImprimir.ShortcutKeyDisplayString = ""
        Me.menuImprimir.Size = New System.Drawing.Size(175, 22)
        Me.menuImprimir.Text = "Imprimir"
        '
        'mnuImprimeEntrada
        '
        Me.mnuImprimeEntrada.Name = "mnuImprimeEntrada"
        Me.mnuImprimeEntrada.ShortcutKeyDisplayString = "Ctrl+E"
        Me.mnuImprimeEntrada.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuImprimeEntrada.Size = New System.Drawing.Size(157, 22)
        Me.mnuImprimeEntrada.Text = "Entrada "
        '
        'mnuImprimeSaida
        '
        Me.mnuImprimeSaida.Name = "mnuImprimeSaida"
        Me.mnuImprimeSaida.ShortcutKeyDisplayString = "Ctrl+S"
        Me.mnuImprimeSaida.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuImprimeSaida.Size = New System.Drawing.Size(157, 22)
        Me.mnuImprimeSaida.Text = "Saida"
        '
        'menuSair
        '
        Me.menuSair.Name = "menuSair"
        Me.menuSair.ShortcutKeyDisplayString = "Esc"
        Me.menuSair.Size = New System.Drawing.Size(175, 22)
        Me.menuSair.Text = "Sair"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnImpressaoIpem)
        Me.GroupBox4.Controls.Add(Me.btnImpressaoSaida)
        Me.GroupBox4.Controls.Add(Me.btnImpressao)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Location = New System.Drawing.Point(819, 181)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(158, 145)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Impressão"
        '
        'btnImpressaoIpem
        '
        Me.btnImpressaoIpem.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImpressaoIpem.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImpressaoIpem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImpressaoIpem.CorFonte = System.Drawing.Color.Navy
        Me.btnImpressaoIpem.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImpressaoIpem.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImpressaoIpem.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImpressaoIpem.CorFrente1 = System.Drawing.Color.White
        Me.btnImpressaoIpem.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImpressaoIpem.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImpressaoIpem.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImpressaoIpem.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImpressaoIpem.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImpressaoIpem.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImpressaoIpem.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImpressaoIpem.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImpressaoIpem.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImpressaoIpem.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImpressaoIpem.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImpressaoIpem.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImpressaoIpem.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImpressaoIpem.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImpressaoIpem.CorSombraHover = System.Drawing.Color.White
        Me.btnImpressaoIpem.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoIpem.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoIpem.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoIpem.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoIpem.Imagem = My.Resources.Resources.Impressora
        Me.btnImpressaoIpem.Location = New System.Drawing.Point(9, 103)
        Me.btnImpressaoIpem.Name = "btnImpressaoIpem"
        Me.btnImpressaoIpem.RedimensionarImagem = True
        Me.btnImpressaoIpem.Size = New System.Drawing.Size(135, 30)
        Me.btnImpressaoIpem.TabIndex = 38
        Me.btnImpressaoIpem.TabStop = False
        Me.btnImpressaoIpem.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImpressaoIpem.Texto = "&Ipem"
        '
        'btnImpressaoSaida
        '
        Me.btnImpressaoSaida.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImpressaoSaida.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImpressaoSaida.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImpressaoSaida.CorFonte = System.Drawing.Color.Navy
        Me.btnImpressaoSaida.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImpressaoSaida.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImpressaoSaida.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImpressaoSaida.CorFrente1 = System.Drawing.Color.White
        Me.btnImpressaoSaida.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImpressaoSaida.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImpressaoSaida.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImpressaoSaida.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImpressaoSaida.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImpressaoSaida.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImpressaoSaida.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImpressaoSaida.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImpressaoSaida.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImpressaoSaida.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImpressaoSaida.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImpressaoSaida.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImpressaoSaida.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImpressaoSaida.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImpressaoSaida.CorSombraHover = System.Drawing.Color.White
        Me.btnImpressaoSaida.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoSaida.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoSaida.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoSaida.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressaoSaida.Imagem = My.Resources.Resources.Impressora
        Me.btnImpressaoSaida.Location = New System.Drawing.Point(9, 66)
        Me.btnImpressaoSaida.Name = "btnImpressaoSaida"
        Me.btnImpressaoSaida.RedimensionarImagem = True
        Me.btnImpressaoSaida.Size = New System.Drawing.Size(135, 29)
        Me.btnImpressaoSaida.TabIndex = 37
        Me.btnImpressaoSaida.TabStop = False
        Me.btnImpressaoSaida.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImpressaoSaida.Texto = "&Saida"
        '
        'btnImpressao
        '
        Me.btnImpressao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImpressao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImpressao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImpressao.CorFonte = System.Drawing.Color.Navy
        Me.btnImpressao.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImpressao.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImpressao.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImpressao.CorFrente1 = System.Drawing.Color.White
        Me.btnImpressao.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImpressao.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImpressao.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImpressao.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImpressao.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImpressao.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImpressao.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImpressao.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImpressao.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImpressao.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImpressao.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImpressao.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImpressao.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImpressao.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImpressao.CorSombraHover = System.Drawing.Color.White
        Me.btnImpressao.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressao.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressao.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressao.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpressao.Imagem = My.Resources.Resources.Impressora
        Me.btnImpressao.Location = New System.Drawing.Point(9, 23)
        Me.btnImpressao.Name = "btnImpressao"
        Me.btnImpressao.RedimensionarImagem = True
        Me.btnImpressao.Size = New System.Drawing.Size(135, 29)
        Me.btnImpressao.TabIndex = 36
        Me.btnImpressao.TabStop = False
        Me.btnImpressao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImpressao.Texto = " &Entrada"
        '
        'lblVendedor
        '
        Me.lblVendedor.AutoSize = True
        Me.lblVendedor.Location = New System.Drawing.Point(9, 23)
        Me.lblVendedor.Name = "lblVendedor"
        Me.lblVendedor.Size = New System.Drawing.Size(49, 15)
        Me.lblVendedor.TabIndex = 58
        Me.lblVendedor.Text = "Código:"
        '
        'txtVendedor
        '
        Me.txtVendedor.ForeColor = System.Drawing.Color.Navy
        Me.txtVendedor.Location = New System.Drawing.Point(108, 20)
        Me.txtVendedor.MaxLength = 10
        Me.txtVendedor.Name = "txtVendedor"
        Me.txtVendedor.Size = New System.Drawing.Size(150, 21)
        Me.txtVendedor.TabIndex = 24
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtNomeVendedor)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.txtVendedor)
        Me.GroupBox5.Controls.Add(Me.lblVendedor)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox5.Location = New System.Drawing.Point(13, 361)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(800, 58)
        Me.GroupBox5.TabIndex = 23
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Técnico"
        '
        'txtNomeVendedor
        '
        Me.txtNomeVendedor.Enabled = False
        Me.txtNomeVendedor.ForeColor = System.Drawing.Color.Navy
        Me.txtNomeVendedor.Location = New System.Drawing.Point(344, 23)
        Me.txtNomeVendedor.Name = "txtNomeVendedor"
        Me.txtNomeVendedor.Size = New System.Drawing.Size(435, 21)
        Me.txtNomeVendedor.TabIndex = 25
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(289, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 15)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "Nome:"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtNomeAtendente)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.txtAtendente)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox6.Location = New System.Drawing.Point(13, 151)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(800, 54)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Atendente"
        '
        'txtNomeAtendente
        '
        Me.txtNomeAtendente.Enabled = False
        Me.txtNomeAtendente.ForeColor = System.Drawing.Color.Navy
        Me.txtNomeAtendente.Location = New System.Drawing.Point(344, 20)
        Me.txtNomeAtendente.Name = "txtNomeAtendente"
        Me.txtNomeAtendente.Size = New System.Drawing.Size(435, 21)
        Me.txtNomeAtendente.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(289, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 15)
        Me.Label12.TabIndex = 61
        Me.Label12.Text = "Nome:"
        '
        'txtAtendente
        '
        Me.txtAtendente.ForeColor = System.Drawing.Color.Navy
        Me.txtAtendente.Location = New System.Drawing.Point(108, 20)
        Me.txtAtendente.MaxLength = 10
        Me.txtAtendente.Name = "txtAtendente"
        Me.txtAtendente.Size = New System.Drawing.Size(150, 21)
        Me.txtAtendente.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 15)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "Código:"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.lblTotGeral)
        Me.GroupBox7.Controls.Add(Me.lbltotProd)
        Me.GroupBox7.Controls.Add(Me.LbltotServ)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox7.Location = New System.Drawing.Point(828, 523)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(135, 103)
        Me.GroupBox7.TabIndex = 41
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Total"
        '
        'lblTotGeral
        '
        Me.lblTotGeral.AutoSize = True
        Me.lblTotGeral.Location = New System.Drawing.Point(59, 69)
        Me.lblTotGeral.MinimumSize = New System.Drawing.Size(70, 15)
        Me.lblTotGeral.Name = "lblTotGeral"
        Me.lblTotGeral.Size = New System.Drawing.Size(70, 15)
        Me.lblTotGeral.TabIndex = 5
        Me.lblTotGeral.Text = "0,00"
        Me.lblTotGeral.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbltotProd
        '
        Me.lbltotProd.AutoSize = True
        Me.lbltotProd.Location = New System.Drawing.Point(59, 45)
        Me.lbltotProd.MinimumSize = New System.Drawing.Size(70, 15)
        Me.lbltotProd.Name = "lbltotProd"
        Me.lbltotProd.Size = New System.Drawing.Size(70, 15)
        Me.lbltotProd.TabIndex = 4
        Me.lbltotProd.Text = "0,00"
        Me.lbltotProd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbltotServ
        '
        Me.LbltotServ.AutoSize = True
        Me.LbltotServ.Location = New System.Drawing.Point(59, 25)
        Me.LbltotServ.MinimumSize = New System.Drawing.Size(70, 15)
        Me.LbltotServ.Name = "LbltotServ"
        Me.LbltotServ.Size = New System.Drawing.Size(70, 15)
        Me.LbltotServ.TabIndex = 3
        Me.LbltotServ.Text = "0,00"
        Me.LbltotServ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(7, 69)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(37, 15)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Geral"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 45)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 15)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Produto"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(50, 15)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Serviço"
        '
        'btnInfoIpem
        '
        Me.btnInfoIpem.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnInfoIpem.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnInfoIpem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnInfoIpem.CorFonte = System.Drawing.Color.Navy
        Me.btnInfoIpem.CorFonteClick = System.Drawing.Color.Navy
        Me.btnInfoIpem.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnInfoIpem.CorFonteHover = System.Drawing.Color.Navy
        Me.btnInfoIpem.CorFrente1 = System.Drawing.Color.White
        Me.btnInfoIpem.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnInfoIpem.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnInfoIpem.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnInfoIpem.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnInfoIpem.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnInfoIpem.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnInfoIpem.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnInfoIpem.CorFundo = System.Drawing.Color.DarkGray
        Me.btnInfoIpem.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnInfoIpem.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnInfoIpem.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnInfoIpem.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnInfoIpem.CorSombraClick = System.Drawing.Color.Gray
        Me.btnInfoIpem.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnInfoIpem.CorSombraHover = System.Drawing.Color.White
        Me.btnInfoIpem.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInfoIpem.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInfoIpem.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInfoIpem.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInfoIpem.Imagem = My.Resources.Resources.Editar
        Me.btnInfoIpem.Location = New System.Drawing.Point(828, 429)
        Me.btnInfoIpem.Name = "btnInfoIpem"
        Me.btnInfoIpem.RedimensionarImagem = True
        Me.btnInfoIpem.Size = New System.Drawing.Size(135, 29)
        Me.btnInfoIpem.TabIndex = 40
        Me.btnInfoIpem.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnInfoIpem.Texto = "Info. Ipem"
        '
        'btnGeraDoc
        '
        Me.btnGeraDoc.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGeraDoc.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnGeraDoc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGeraDoc.CorFonte = System.Drawing.Color.Navy
        Me.btnGeraDoc.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGeraDoc.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGeraDoc.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGeraDoc.CorFrente1 = System.Drawing.Color.White
        Me.btnGeraDoc.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGeraDoc.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGeraDoc.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGeraDoc.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGeraDoc.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGeraDoc.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGeraDoc.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGeraDoc.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGeraDoc.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGeraDoc.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGeraDoc.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGeraDoc.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGeraDoc.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGeraDoc.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGeraDoc.CorSombraHover = System.Drawing.Color.White
        Me.btnGeraDoc.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGeraDoc.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGeraDoc.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGeraDoc.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGeraDoc.Imagem = My.Resources.Resources.Editar
        Me.btnGeraDoc.Location = New System.Drawing.Point(828, 468)
        Me.btnGeraDoc.Name = "btnGeraDoc"
        Me.btnGeraDoc.RedimensionarImagem = True
        Me.btnGeraDoc.Size = New System.Drawing.Size(135, 29)
        Me.btnGeraDoc.TabIndex = 41
        Me.btnGeraDoc.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnGeraDoc.Texto = "Gerar Doc."
        '
        'btnItens
        '
        Me.btnItens.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnItens.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnItens.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnItens.CorFonte = System.Drawing.Color.Navy
        Me.btnItens.CorFonteClick = System.Drawing.Color.Navy
        Me.btnItens.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnItens.CorFonteHover = System.Drawing.Color.Navy
        Me.btnItens.CorFrente1 = System.Drawing.Color.White
        Me.btnItens.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnItens.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnItens.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnItens.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnItens.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnItens.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnItens.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnItens.CorFundo = System.Drawing.Color.DarkGray
        Me.btnItens.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnItens.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnItens.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnItens.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnItens.CorSombraClick = System.Drawing.Color.Gray
        Me.btnItens.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnItens.CorSombraHover = System.Drawing.Color.White
        Me.btnItens.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnItens.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnItens.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnItens.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnItens.Imagem = My.Resources.Resources.Produto
        Me.btnItens.Location = New System.Drawing.Point(828, 390)
        Me.btnItens.Name = "btnItens"
        Me.btnItens.RedimensionarImagem = True
        Me.btnItens.Size = New System.Drawing.Size(135, 29)
        Me.btnItens.TabIndex = 39
        Me.btnItens.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnItens.Texto = "I&tens"
        '
        'btnAlterar
        '
        Me.btnAlterar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAlterar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnAlterar.Imagem = My.Resources.Resources.Atualizar
        Me.btnAlterar.Location = New System.Drawing.Point(828, 143)
        Me.btnAlterar.Name = "btnAlterar"
        Me.btnAlterar.RedimensionarImagem = True
        Me.btnAlterar.Size = New System.Drawing.Size(135, 29)
        Me.btnAlterar.TabIndex = 34
        Me.btnAlterar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAlterar.Texto = "&Alterar"
        '
        'btnHistorico
        '
        Me.btnHistorico.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnHistorico.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnHistorico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnHistorico.CorFonte = System.Drawing.Color.Navy
        Me.btnHistorico.CorFonteClick = System.Drawing.Color.Navy
        Me.btnHistorico.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnHistorico.CorFonteHover = System.Drawing.Color.Navy
        Me.btnHistorico.CorFrente1 = System.Drawing.Color.White
        Me.btnHistorico.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnHistorico.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnHistorico.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnHistorico.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnHistorico.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnHistorico.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnHistorico.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnHistorico.CorFundo = System.Drawing.Color.DarkGray
        Me.btnHistorico.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnHistorico.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnHistorico.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnHistorico.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnHistorico.CorSombraClick = System.Drawing.Color.Gray
        Me.btnHistorico.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnHistorico.CorSombraHover = System.Drawing.Color.White
        Me.btnHistorico.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnHistorico.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnHistorico.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnHistorico.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnHistorico.Imagem = My.Resources.Resources.Grafico
        Me.btnHistorico.Location = New System.Drawing.Point(828, 348)
        Me.btnHistorico.Name = "btnHistorico"
        Me.btnHistorico.RedimensionarImagem = True
        Me.btnHistorico.Size = New System.Drawing.Size(135, 29)
        Me.btnHistorico.TabIndex = 38
        Me.btnHistorico.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnHistorico.Texto = "&Historico"
        '
        'btnLimpar
        '
        Me.btnLimpar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnLimpar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnLimpar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnLimpar.CorFonte = System.Drawing.Color.Navy
        Me.btnLimpar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnLimpar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnLimpar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnLimpar.CorFrente1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnLimpar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnLimpar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnLimpar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnLimpar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnLimpar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnLimpar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnLimpar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnLimpar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnLimpar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnLimpar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnLimpar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnLimpar.CorSombraHover = System.Drawing.Color.White
        Me.btnLimpar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimpar.Imagem = My.Resources.Resources.Borracha
        Me.btnLimpar.Location = New System.Drawing.Point(828, 67)
        Me.btnLimpar.Name = "btnLimpar"
        Me.btnLimpar.RedimensionarImagem = True
        Me.btnLimpar.Size = New System.Drawing.Size(135, 29)
        Me.btnLimpar.TabIndex = 33
        Me.btnLimpar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnLimpar.Texto = "&Limpar"
        '
        'btnIncluir
        '
        Me.btnIncluir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnIncluir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnIncluir.Imagem = My.Resources.Resources.navigate_plus
        Me.btnIncluir.Location = New System.Drawing.Point(828, 105)
        Me.btnIncluir.Name = "btnIncluir"
        Me.btnIncluir.RedimensionarImagem = True
        Me.btnIncluir.Size = New System.Drawing.Size(135, 29)
        Me.btnIncluir.TabIndex = 32
        Me.btnIncluir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnIncluir.Texto = "&Incluir"
        '
        'lblOSorigem
        '
        Me.lblOSorigem.AutoSize = True
        Me.lblOSorigem.Location = New System.Drawing.Point(825, 659)
        Me.lblOSorigem.Name = "lblOSorigem"
        Me.lblOSorigem.Size = New System.Drawing.Size(75, 15)
        Me.lblOSorigem.TabIndex = 57
        Me.lblOSorigem.Text = "O.S Origem:"
        Me.lblOSorigem.Visible = False
        '
        'txtOSorigem
        '
        Me.txtOSorigem.Location = New System.Drawing.Point(914, 656)
        Me.txtOSorigem.MaxLength = 10
        Me.txtOSorigem.Name = "txtOSorigem"
        Me.txtOSorigem.Size = New System.Drawing.Size(48, 21)
        Me.txtOSorigem.TabIndex = 56
        Me.txtOSorigem.Visible = False
        '
        'frmOrdemServico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(989, 721)
        Me.Controls.Add(Me.lblOSorigem)
        Me.Controls.Add(Me.txtOSorigem)
        Me.Controls.Add(Me.btnInfoIpem)
        Me.Controls.Add(Me.btnGeraDoc)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.lbOS)
        Me.Controls.Add(Me.txtRetorno)
        Me.Controls.Add(Me.btnItens)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnAlterar)
        Me.Controls.Add(Me.btnHistorico)
        Me.Controls.Add(Me.btnLimpar)
        Me.Controls.Add(Me.btnIncluir)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmOrdemServico"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmOrdemServico"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.mnuPrincipal.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
