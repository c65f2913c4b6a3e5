Partial Class frmManutencao
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencao))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCPFCNPJ = New System.Windows.Forms.MaskedTextBox()
        Me.txtCodigoCliente = New System.Windows.Forms.TextBox()
        Me.txtInscricaoMunincipal = New System.Windows.Forms.TextBox()
        Me.txtInscricaoEstadual = New System.Windows.Forms.TextBox()
        Me.cmbAtividade = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblInscricaoRG = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtNomeFantasia = New System.Windows.Forms.TextBox()
        Me.txtRazSocial = New System.Windows.Forms.TextBox()
        Me.lblRazaoSocial = New System.Windows.Forms.Label()
        Me.dtpDataNascimento = New System.Windows.Forms.DateTimePicker()
        Me.cmbEscolaridade = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtNacionalidade = New System.Windows.Forms.TextBox()
        Me.txtNaturalidade = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbEstadoCivil = New System.Windows.Forms.ComboBox()
        Me.txtProfissao = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblDtAtuCli = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblDtInc = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmbTipoInscricao = New System.Windows.Forms.ComboBox()
        Me.btnConsultaCNPJ = New sa_glo_Componentes.Botao()
        Me.cmbSituacao = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbSexo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCFPCNPJ = New System.Windows.Forms.Label()
        Me.cmbPessoa = New System.Windows.Forms.ComboBox()
        Me.lblNomeFantasia = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnObservacao = New sa_glo_Componentes.Botao()
        Me.btnVisualizarEndereco = New sa_glo_Componentes.Botao()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbPais = New System.Windows.Forms.ComboBox()
        Me.txtCaixaPostal = New System.Windows.Forms.TextBox()
        Me.txtCEP = New System.Windows.Forms.MaskedTextBox()
        Me.cmbCidade = New System.Windows.Forms.ComboBox()
        Me.cmbUF = New System.Windows.Forms.ComboBox()
        Me.txtBairro = New System.Windows.Forms.TextBox()
        Me.txtComplemento = New System.Windows.Forms.TextBox()
        Me.txtNumero = New System.Windows.Forms.TextBox()
        Me.txtLogradouro = New System.Windows.Forms.TextBox()
        Me.grpInformacoesFiscais = New System.Windows.Forms.GroupBox()
        Me.txtClasseABC = New System.Windows.Forms.TextBox()
        Me.chkReterISS = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.chkConsumidorFinal = New System.Windows.Forms.CheckBox()
        Me.chkFranquia = New System.Windows.Forms.CheckBox()
        Me.chkEmZonaEspecial = New System.Windows.Forms.CheckBox()
        Me.chkSuperSimples = New System.Windows.Forms.CheckBox()
        Me.txtContaContabil = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TesteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimparCamposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NavegaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrimeiroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PróximoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnteriorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltimoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpTelefones = New System.Windows.Forms.GroupBox()
        Me.cmbTipo4 = New System.Windows.Forms.ComboBox()
        Me.txtRamal4 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTelefone4 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDD4 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDI4 = New System.Windows.Forms.MaskedTextBox()
        Me.cmbTipo3 = New System.Windows.Forms.ComboBox()
        Me.txtRamal3 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTelefone3 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDD3 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDI3 = New System.Windows.Forms.MaskedTextBox()
        Me.cmbTipo2 = New System.Windows.Forms.ComboBox()
        Me.txtRamal2 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTelefone2 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDD2 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDI2 = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cmbTipo1 = New System.Windows.Forms.ComboBox()
        Me.txtRamal1 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTelefone1 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDD1 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDI1 = New System.Windows.Forms.MaskedTextBox()
        Me.grpComprador = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtNomeVendedor = New System.Windows.Forms.TextBox()
        Me.txtCodVendedor = New System.Windows.Forms.TextBox()
        Me.txtNomeRepresentante = New System.Windows.Forms.TextBox()
        Me.txtCodRepresentanteCom = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAgenda = New sa_glo_Componentes.Botao()
        Me.btnContatos = New sa_glo_Componentes.Botao()
        Me.btnComplemento = New sa_glo_Componentes.Botao()
        Me.btnCobranca = New sa_glo_Componentes.Botao()
        Me.btnSalvar = New sa_glo_Componentes.Botao()
        Me.btnDuplicata = New sa_glo_Componentes.Botao()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.lblTendencia = New System.Windows.Forms.Label()
        Me.pbTendencia = New System.Windows.Forms.PictureBox()
        Me.btnTransportadoras = New sa_glo_Componentes.Botao()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpInformacoesFiscais.SuspendLayout()
        Me.mnuPrincipal.SuspendLayout()
        Me.grpTelefones.SuspendLayout()
        Me.grpComprador.SuspendLayout()
        CType(Me.pbTendencia, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo.Size = New System.Drawing.Size(925, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Atualização de Clientes"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Código"
        '
        'txtCPFCNPJ
        '
        Me.txtCPFCNPJ.ForeColor = System.Drawing.Color.Black
        Me.txtCPFCNPJ.Location = New System.Drawing.Point(171, 44)
        Me.txtCPFCNPJ.Mask = "00,000,000/0000-00"
        Me.txtCPFCNPJ.Name = "txtCPFCNPJ"
        Me.txtCPFCNPJ.Size = New System.Drawing.Size(124, 21)
        Me.txtCPFCNPJ.TabIndex = 2
        Me.txtCPFCNPJ.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtCodigoCliente
        '
        Me.txtCodigoCliente.Enabled = False
        Me.txtCodigoCliente.ForeColor = System.Drawing.Color.Black
        Me.txtCodigoCliente.Location = New System.Drawing.Point(9, 44)
        Me.txtCodigoCliente.Name = "txtCodigoCliente"
        Me.txtCodigoCliente.ReadOnly = True
        Me.txtCodigoCliente.Size = New System.Drawing.Size(50, 21)
        Me.txtCodigoCliente.TabIndex = 0
        Me.txtCodigoCliente.TabStop = False
        '
        'txtInscricaoMunincipal
        '
        Me.txtInscricaoMunincipal.ForeColor = System.Drawing.Color.Black
        Me.txtInscricaoMunincipal.Location = New System.Drawing.Point(590, 151)
        Me.txtInscricaoMunincipal.MaxLength = 18
        Me.txtInscricaoMunincipal.Name = "txtInscricaoMunincipal"
        Me.txtInscricaoMunincipal.Size = New System.Drawing.Size(125, 21)
        Me.txtInscricaoMunincipal.TabIndex = 16
        '
        'txtInscricaoEstadual
        '
        Me.txtInscricaoEstadual.ForeColor = System.Drawing.Color.Black
        Me.txtInscricaoEstadual.Location = New System.Drawing.Point(459, 151)
        Me.txtInscricaoEstadual.MaxLength = 18
        Me.txtInscricaoEstadual.Name = "txtInscricaoEstadual"
        Me.txtInscricaoEstadual.Size = New System.Drawing.Size(125, 21)
        Me.txtInscricaoEstadual.TabIndex = 15
        '
        'cmbAtividade
        '
        Me.cmbAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAtividade.FormattingEnabled = True
        Me.cmbAtividade.Location = New System.Drawing.Point(552, 100)
        Me.cmbAtividade.Name = "cmbAtividade"
        Me.cmbAtividade.Size = New System.Drawing.Size(218, 23)
        Me.cmbAtividade.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(587, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 15)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Inscrição Munincipal"
        '
        'lblInscricaoRG
        '
        Me.lblInscricaoRG.AutoSize = True
        Me.lblInscricaoRG.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInscricaoRG.Location = New System.Drawing.Point(456, 133)
        Me.lblInscricaoRG.Name = "lblInscricaoRG"
        Me.lblInscricaoRG.Size = New System.Drawing.Size(137, 15)
        Me.lblInscricaoRG.TabIndex = 11
        Me.lblInscricaoRG.Text = "Inscrição Estadual / RG"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(549, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 15)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Atividade"
        '
        'txtNomeFantasia
        '
        Me.txtNomeFantasia.ForeColor = System.Drawing.Color.Black
        Me.txtNomeFantasia.Location = New System.Drawing.Point(613, 44)
        Me.txtNomeFantasia.MaxLength = 60
        Me.txtNomeFantasia.Name = "txtNomeFantasia"
        Me.txtNomeFantasia.Size = New System.Drawing.Size(288, 21)
        Me.txtNomeFantasia.TabIndex = 5
        '
        'txtRazSocial
        '
        Me.txtRazSocial.ForeColor = System.Drawing.Color.Black
        Me.txtRazSocial.Location = New System.Drawing.Point(338, 44)
        Me.txtRazSocial.MaxLength = 60
        Me.txtRazSocial.Name = "txtRazSocial"
        Me.txtRazSocial.Size = New System.Drawing.Size(269, 21)
        Me.txtRazSocial.TabIndex = 4
        '
        'lblRazaoSocial
        '
        Me.lblRazaoSocial.AutoSize = True
        Me.lblRazaoSocial.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRazaoSocial.Location = New System.Drawing.Point(335, 26)
        Me.lblRazaoSocial.Name = "lblRazaoSocial"
        Me.lblRazaoSocial.Size = New System.Drawing.Size(130, 15)
        Me.lblRazaoSocial.TabIndex = 2
        Me.lblRazaoSocial.Text = "Nome / Razão Social *"
        '
        'dtpDataNascimento
        '
        Me.dtpDataNascimento.CustomFormat = ""
        Me.dtpDataNascimento.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataNascimento.Location = New System.Drawing.Point(9, 100)
        Me.dtpDataNascimento.Name = "dtpDataNascimento"
        Me.dtpDataNascimento.Size = New System.Drawing.Size(112, 21)
        Me.dtpDataNascimento.TabIndex = 6
        '
        'cmbEscolaridade
        '
        Me.cmbEscolaridade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEscolaridade.FormattingEnabled = True
        Me.cmbEscolaridade.Location = New System.Drawing.Point(358, 100)
        Me.cmbEscolaridade.Name = "cmbEscolaridade"
        Me.cmbEscolaridade.Size = New System.Drawing.Size(188, 23)
        Me.cmbEscolaridade.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(358, 81)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 15)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Escolaridade"
        '
        'txtNacionalidade
        '
        Me.txtNacionalidade.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNacionalidade.ForeColor = System.Drawing.Color.Black
        Me.txtNacionalidade.Location = New System.Drawing.Point(358, 179)
        Me.txtNacionalidade.MaxLength = 20
        Me.txtNacionalidade.Name = "txtNacionalidade"
        Me.txtNacionalidade.Size = New System.Drawing.Size(150, 20)
        Me.txtNacionalidade.TabIndex = 14
        '
        'txtNaturalidade
        '
        Me.txtNaturalidade.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNaturalidade.ForeColor = System.Drawing.Color.Black
        Me.txtNaturalidade.Location = New System.Drawing.Point(84, 179)
        Me.txtNaturalidade.MaxLength = 20
        Me.txtNaturalidade.Name = "txtNaturalidade"
        Me.txtNaturalidade.Size = New System.Drawing.Size(178, 20)
        Me.txtNaturalidade.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(268, 181)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 15)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Nacionalidade"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(5, 181)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 15)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Naturalidade"
        '
        'cmbEstadoCivil
        '
        Me.cmbEstadoCivil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEstadoCivil.FormattingEnabled = True
        Me.cmbEstadoCivil.Location = New System.Drawing.Point(233, 100)
        Me.cmbEstadoCivil.Name = "cmbEstadoCivil"
        Me.cmbEstadoCivil.Size = New System.Drawing.Size(116, 23)
        Me.cmbEstadoCivil.TabIndex = 8
        '
        'txtProfissao
        '
        Me.txtProfissao.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProfissao.ForeColor = System.Drawing.Color.Black
        Me.txtProfissao.Location = New System.Drawing.Point(9, 152)
        Me.txtProfissao.MaxLength = 25
        Me.txtProfissao.Name = "txtProfissao"
        Me.txtProfissao.Size = New System.Drawing.Size(286, 20)
        Me.txtProfissao.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(6, 134)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(62, 15)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Profissão"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 81)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(121, 15)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Data de Nascimento"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(230, 81)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 15)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Estado Civil"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblDtAtuCli)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.lblDtInc)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.cmbTipoInscricao)
        Me.GroupBox3.Controls.Add(Me.btnConsultaCNPJ)
        Me.GroupBox3.Controls.Add(Me.cmbSituacao)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtNacionalidade)
        Me.GroupBox3.Controls.Add(Me.cmbEscolaridade)
        Me.GroupBox3.Controls.Add(Me.txtProfissao)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.dtpDataNascimento)
        Me.GroupBox3.Controls.Add(Me.txtNaturalidade)
        Me.GroupBox3.Controls.Add(Me.cmbSexo)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.cmbAtividade)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtInscricaoMunincipal)
        Me.GroupBox3.Controls.Add(Me.txtInscricaoEstadual)
        Me.GroupBox3.Controls.Add(Me.cmbEstadoCivil)
        Me.GroupBox3.Controls.Add(Me.lblCFPCNPJ)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txtCPFCNPJ)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.lblInscricaoRG)
        Me.GroupBox3.Controls.Add(Me.cmbPessoa)
        Me.GroupBox3.Controls.Add(Me.lblNomeFantasia)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.txtCodigoCliente)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.lblRazaoSocial)
        Me.GroupBox3.Controls.Add(Me.txtNomeFantasia)
        Me.GroupBox3.Controls.Add(Me.txtRazSocial)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(907, 225)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dados do Cliente"
        '
        'lblDtAtuCli
        '
        Me.lblDtAtuCli.AutoSize = True
        Me.lblDtAtuCli.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAtuCli.Location = New System.Drawing.Point(715, 207)
        Me.lblDtAtuCli.Name = "lblDtAtuCli"
        Me.lblDtAtuCli.Size = New System.Drawing.Size(0, 15)
        Me.lblDtAtuCli.TabIndex = 25
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(588, 207)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(125, 15)
        Me.Label29.TabIndex = 24
        Me.Label29.Text = "Data de Atualização :"
        '
        'lblDtInc
        '
        Me.lblDtInc.AutoSize = True
        Me.lblDtInc.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtInc.Location = New System.Drawing.Point(695, 184)
        Me.lblDtInc.Name = "lblDtInc"
        Me.lblDtInc.Size = New System.Drawing.Size(0, 15)
        Me.lblDtInc.TabIndex = 23
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(588, 184)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(107, 15)
        Me.Label28.TabIndex = 22
        Me.Label28.Text = "Data de Inclusão :"
        '
        'cmbTipoInscricao
        '
        Me.cmbTipoInscricao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoInscricao.FormattingEnabled = True
        Me.cmbTipoInscricao.Location = New System.Drawing.Point(306, 149)
        Me.cmbTipoInscricao.Name = "cmbTipoInscricao"
        Me.cmbTipoInscricao.Size = New System.Drawing.Size(147, 23)
        Me.cmbTipoInscricao.TabIndex = 21
        '
        'btnConsultaCNPJ
        '
        Me.btnConsultaCNPJ.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnConsultaCNPJ.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConsultaCNPJ.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConsultaCNPJ.CorFonte = System.Drawing.Color.Navy
        Me.btnConsultaCNPJ.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConsultaCNPJ.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConsultaCNPJ.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConsultaCNPJ.CorFrente1 = System.Drawing.Color.White
        Me.btnConsultaCNPJ.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConsultaCNPJ.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConsultaCNPJ.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConsultaCNPJ.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConsultaCNPJ.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConsultaCNPJ.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConsultaCNPJ.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConsultaCNPJ.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConsultaCNPJ.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConsultaCNPJ.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConsultaCNPJ.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConsultaCNPJ.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConsultaCNPJ.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConsultaCNPJ.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConsultaCNPJ.CorSombraHover = System.Drawing.Color.White
        Me.btnConsultaCNPJ.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultaCNPJ.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultaCNPJ.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultaCNPJ.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultaCNPJ.Imagem = My.Resources.Resources.Maps
        Me.btnConsultaCNPJ.Location = New System.Drawing.Point(300, 42)
        Me.btnConsultaCNPJ.Name = "btnConsultaCNPJ"
        Me.btnConsultaCNPJ.RedimensionarImagem = True
        Me.btnConsultaCNPJ.Size = New System.Drawing.Size(29, 27)
        Me.btnConsultaCNPJ.TabIndex = 3
        Me.btnConsultaCNPJ.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnConsultaCNPJ.Texto = ""
        '
        'cmbSituacao
        '
        Me.cmbSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSituacao.FormattingEnabled = True
        Me.cmbSituacao.Location = New System.Drawing.Point(776, 100)
        Me.cmbSituacao.Name = "cmbSituacao"
        Me.cmbSituacao.Size = New System.Drawing.Size(124, 23)
        Me.cmbSituacao.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(773, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 15)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Situação"
        '
        'cmbSexo
        '
        Me.cmbSexo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSexo.FormattingEnabled = True
        Me.cmbSexo.Location = New System.Drawing.Point(127, 100)
        Me.cmbSexo.Name = "cmbSexo"
        Me.cmbSexo.Size = New System.Drawing.Size(100, 23)
        Me.cmbSexo.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(124, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 15)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Sexo"
        '
        'lblCFPCNPJ
        '
        Me.lblCFPCNPJ.AutoSize = True
        Me.lblCFPCNPJ.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFPCNPJ.Location = New System.Drawing.Point(168, 26)
        Me.lblCFPCNPJ.Name = "lblCFPCNPJ"
        Me.lblCFPCNPJ.Size = New System.Drawing.Size(77, 15)
        Me.lblCFPCNPJ.TabIndex = 16
        Me.lblCFPCNPJ.Text = "CPF / CNPJ *"
        '
        'cmbPessoa
        '
        Me.cmbPessoa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPessoa.ForeColor = System.Drawing.Color.Black
        Me.cmbPessoa.FormattingEnabled = True
        Me.cmbPessoa.Location = New System.Drawing.Point(65, 44)
        Me.cmbPessoa.Name = "cmbPessoa"
        Me.cmbPessoa.Size = New System.Drawing.Size(100, 23)
        Me.cmbPessoa.TabIndex = 1
        Me.cmbPessoa.TabStop = False
        '
        'lblNomeFantasia
        '
        Me.lblNomeFantasia.AutoSize = True
        Me.lblNomeFantasia.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomeFantasia.Location = New System.Drawing.Point(610, 26)
        Me.lblNomeFantasia.Name = "lblNomeFantasia"
        Me.lblNomeFantasia.Size = New System.Drawing.Size(142, 15)
        Me.lblNomeFantasia.TabIndex = 15
        Me.lblNomeFantasia.Text = "Apelido / Nome Fantasia"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(62, 26)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 15)
        Me.Label22.TabIndex = 15
        Me.Label22.Text = "Pessoa *"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnObservacao)
        Me.GroupBox2.Controls.Add(Me.btnVisualizarEndereco)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.cmbPais)
        Me.GroupBox2.Controls.Add(Me.txtCaixaPostal)
        Me.GroupBox2.Controls.Add(Me.txtCEP)
        Me.GroupBox2.Controls.Add(Me.cmbCidade)
        Me.GroupBox2.Controls.Add(Me.cmbUF)
        Me.GroupBox2.Controls.Add(Me.txtBairro)
        Me.GroupBox2.Controls.Add(Me.txtComplemento)
        Me.GroupBox2.Controls.Add(Me.txtNumero)
        Me.GroupBox2.Controls.Add(Me.txtLogradouro)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(12, 293)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(907, 140)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Endereço"
        '
        'btnObservacao
        '
        Me.btnObservacao.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnObservacao.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnObservacao.Imagem = Nothing
        Me.btnObservacao.Location = New System.Drawing.Point(781, 96)
        Me.btnObservacao.Name = "btnObservacao"
        Me.btnObservacao.RedimensionarImagem = True
        Me.btnObservacao.Size = New System.Drawing.Size(119, 27)
        Me.btnObservacao.TabIndex = 18
        Me.btnObservacao.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnObservacao.Texto = "    Observações"
        '
        'btnVisualizarEndereco
        '
        Me.btnVisualizarEndereco.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnVisualizarEndereco.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnVisualizarEndereco.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnVisualizarEndereco.CorFonte = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFonteClick = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFonteHover = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFrente1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnVisualizarEndereco.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnVisualizarEndereco.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnVisualizarEndereco.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnVisualizarEndereco.CorFundo = System.Drawing.Color.DarkGray
        Me.btnVisualizarEndereco.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnVisualizarEndereco.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnVisualizarEndereco.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnVisualizarEndereco.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnVisualizarEndereco.CorSombraClick = System.Drawing.Color.Gray
        Me.btnVisualizarEndereco.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnVisualizarEndereco.CorSombraHover = System.Drawing.Color.White
        Me.btnVisualizarEndereco.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizarEndereco.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizarEndereco.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizarEndereco.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizarEndereco.Imagem = Nothing
        Me.btnVisualizarEndereco.Location = New System.Drawing.Point(613, 96)
        Me.btnVisualizarEndereco.Name = "btnVisualizarEndereco"
        Me.btnVisualizarEndereco.RedimensionarImagem = True
        Me.btnVisualizarEndereco.Size = New System.Drawing.Size(163, 27)
        Me.btnVisualizarEndereco.TabIndex = 10
        Me.btnVisualizarEndereco.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnVisualizarEndereco.Texto = "   Visualizar Endereço"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(471, 29)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(86, 15)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Complemento"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(394, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 15)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Número * "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(81, 29)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 15)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Logradouro *"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 81)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 15)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "País *"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 29)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 15)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "CEP *"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(216, 82)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 15)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "UF *"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(797, 29)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(78, 15)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Caixa Postal"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(279, 81)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(54, 15)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Cidade *"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(610, 29)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(50, 15)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "Bairro *"
        '
        'cmbPais
        '
        Me.cmbPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPais.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPais.ForeColor = System.Drawing.Color.Black
        Me.cmbPais.FormattingEnabled = True
        Me.cmbPais.ItemHeight = 15
        Me.cmbPais.Location = New System.Drawing.Point(8, 100)
        Me.cmbPais.Name = "cmbPais"
        Me.cmbPais.Size = New System.Drawing.Size(204, 23)
        Me.cmbPais.TabIndex = 7
        '
        'txtCaixaPostal
        '
        Me.txtCaixaPostal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaixaPostal.ForeColor = System.Drawing.Color.Black
        Me.txtCaixaPostal.Location = New System.Drawing.Point(800, 47)
        Me.txtCaixaPostal.MaxLength = 5
        Me.txtCaixaPostal.Name = "txtCaixaPostal"
        Me.txtCaixaPostal.Size = New System.Drawing.Size(100, 20)
        Me.txtCaixaPostal.TabIndex = 6
        '
        'txtCEP
        '
        Me.txtCEP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCEP.ForeColor = System.Drawing.Color.Black
        Me.txtCEP.Location = New System.Drawing.Point(9, 47)
        Me.txtCEP.Mask = "#####-###"
        Me.txtCEP.Name = "txtCEP"
        Me.txtCEP.Size = New System.Drawing.Size(69, 20)
        Me.txtCEP.TabIndex = 1
        '
        'cmbCidade
        '
        Me.cmbCidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCidade.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCidade.ForeColor = System.Drawing.Color.Black
        Me.cmbCidade.FormattingEnabled = True
        Me.cmbCidade.ItemHeight = 15
        Me.cmbCidade.Location = New System.Drawing.Point(282, 99)
        Me.cmbCidade.Name = "cmbCidade"
        Me.cmbCidade.Size = New System.Drawing.Size(325, 23)
        Me.cmbCidade.TabIndex = 9
        '
        'cmbUF
        '
        Me.cmbUF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUF.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUF.ForeColor = System.Drawing.Color.Black
        Me.cmbUF.FormattingEnabled = True
        Me.cmbUF.ItemHeight = 15
        Me.cmbUF.Location = New System.Drawing.Point(218, 100)
        Me.cmbUF.Name = "cmbUF"
        Me.cmbUF.Size = New System.Drawing.Size(58, 23)
        Me.cmbUF.TabIndex = 8
        '
        'txtBairro
        '
        Me.txtBairro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBairro.ForeColor = System.Drawing.Color.Black
        Me.txtBairro.Location = New System.Drawing.Point(613, 47)
        Me.txtBairro.MaxLength = 20
        Me.txtBairro.Name = "txtBairro"
        Me.txtBairro.Size = New System.Drawing.Size(181, 20)
        Me.txtBairro.TabIndex = 5
        '
        'txtComplemento
        '
        Me.txtComplemento.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComplemento.ForeColor = System.Drawing.Color.Black
        Me.txtComplemento.Location = New System.Drawing.Point(473, 47)
        Me.txtComplemento.MaxLength = 40
        Me.txtComplemento.Name = "txtComplemento"
        Me.txtComplemento.Size = New System.Drawing.Size(134, 20)
        Me.txtComplemento.TabIndex = 4
        '
        'txtNumero
        '
        Me.txtNumero.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumero.ForeColor = System.Drawing.Color.Black
        Me.txtNumero.Location = New System.Drawing.Point(397, 47)
        Me.txtNumero.MaxLength = 10
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(70, 20)
        Me.txtNumero.TabIndex = 3
        '
        'txtLogradouro
        '
        Me.txtLogradouro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogradouro.ForeColor = System.Drawing.Color.Black
        Me.txtLogradouro.Location = New System.Drawing.Point(84, 47)
        Me.txtLogradouro.MaxLength = 64
        Me.txtLogradouro.Name = "txtLogradouro"
        Me.txtLogradouro.Size = New System.Drawing.Size(307, 20)
        Me.txtLogradouro.TabIndex = 2
        '
        'grpInformacoesFiscais
        '
        Me.grpInformacoesFiscais.Controls.Add(Me.txtClasseABC)
        Me.grpInformacoesFiscais.Controls.Add(Me.chkReterISS)
        Me.grpInformacoesFiscais.Controls.Add(Me.Label26)
        Me.grpInformacoesFiscais.Controls.Add(Me.chkConsumidorFinal)
        Me.grpInformacoesFiscais.Controls.Add(Me.chkFranquia)
        Me.grpInformacoesFiscais.Controls.Add(Me.chkEmZonaEspecial)
        Me.grpInformacoesFiscais.Controls.Add(Me.chkSuperSimples)
        Me.grpInformacoesFiscais.Controls.Add(Me.txtContaContabil)
        Me.grpInformacoesFiscais.Controls.Add(Me.Label33)
        Me.grpInformacoesFiscais.ForeColor = System.Drawing.Color.Navy
        Me.grpInformacoesFiscais.Location = New System.Drawing.Point(314, 439)
        Me.grpInformacoesFiscais.Name = "grpInformacoesFiscais"
        Me.grpInformacoesFiscais.Size = New System.Drawing.Size(259, 178)
        Me.grpInformacoesFiscais.TabIndex = 3
        Me.grpInformacoesFiscais.TabStop = False
        Me.grpInformacoesFiscais.Text = "Informações Fiscais"
        '
        'txtClasseABC
        '
        Me.txtClasseABC.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClasseABC.ForeColor = System.Drawing.Color.Black
        Me.txtClasseABC.Location = New System.Drawing.Point(93, 37)
        Me.txtClasseABC.MaxLength = 1
        Me.txtClasseABC.Name = "txtClasseABC"
        Me.txtClasseABC.Size = New System.Drawing.Size(160, 20)
        Me.txtClasseABC.TabIndex = 1
        '
        'chkReterISS
        '
        Me.chkReterISS.AutoSize = True
        Me.chkReterISS.Location = New System.Drawing.Point(4, 149)
        Me.chkReterISS.Name = "chkReterISS"
        Me.chkReterISS.Size = New System.Drawing.Size(79, 19)
        Me.chkReterISS.TabIndex = 25
        Me.chkReterISS.Text = "Reter ISS"
        Me.chkReterISS.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 42)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(73, 15)
        Me.Label26.TabIndex = 26
        Me.Label26.Text = "Classe ABC"
        '
        'chkConsumidorFinal
        '
        Me.chkConsumidorFinal.AutoSize = True
        Me.chkConsumidorFinal.Location = New System.Drawing.Point(127, 100)
        Me.chkConsumidorFinal.Name = "chkConsumidorFinal"
        Me.chkConsumidorFinal.Size = New System.Drawing.Size(124, 19)
        Me.chkConsumidorFinal.TabIndex = 4
        Me.chkConsumidorFinal.Text = "Consumidor Final"
        Me.chkConsumidorFinal.UseVisualStyleBackColor = True
        '
        'chkFranquia
        '
        Me.chkFranquia.AutoSize = True
        Me.chkFranquia.Location = New System.Drawing.Point(4, 124)
        Me.chkFranquia.Name = "chkFranquia"
        Me.chkFranquia.Size = New System.Drawing.Size(75, 19)
        Me.chkFranquia.TabIndex = 5
        Me.chkFranquia.Text = "Franquia"
        Me.chkFranquia.UseVisualStyleBackColor = True
        '
        'chkEmZonaEspecial
        '
        Me.chkEmZonaEspecial.AutoSize = True
        Me.chkEmZonaEspecial.Location = New System.Drawing.Point(127, 124)
        Me.chkEmZonaEspecial.Name = "chkEmZonaEspecial"
        Me.chkEmZonaEspecial.Size = New System.Drawing.Size(126, 19)
        Me.chkEmZonaEspecial.TabIndex = 6
        Me.chkEmZonaEspecial.Text = "Em Zona Especial"
        Me.chkEmZonaEspecial.UseVisualStyleBackColor = True
        '
        'chkSuperSimples
        '
        Me.chkSuperSimples.AutoSize = True
        Me.chkSuperSimples.Location = New System.Drawing.Point(4, 100)
        Me.chkSuperSimples.Name = "chkSuperSimples"
        Me.chkSuperSimples.Size = New System.Drawing.Size(124, 19)
        Me.chkSuperSimples.TabIndex = 3
        Me.chkSuperSimples.Text = "Simples Nacional"
        Me.chkSuperSimples.UseVisualStyleBackColor = True
        '
        'txtContaContabil
        '
        Me.txtContaContabil.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContaContabil.ForeColor = System.Drawing.Color.Black
        Me.txtContaContabil.Location = New System.Drawing.Point(93, 69)
        Me.txtContaContabil.MaxLength = 10
        Me.txtContaContabil.Name = "txtContaContabil"
        Me.txtContaContabil.Size = New System.Drawing.Size(160, 20)
        Me.txtContaContabil.TabIndex = 2
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 71)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(89, 15)
        Me.Label33.TabIndex = 23
        Me.Label33.Text = "Conta Contábil"
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TesteToolStripMenuItem, Me.NavegaçãoToolStripMenuItem, Me.ImprimirToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.mnuPrincipal.Name = "mnuMenu"
        Me.mnuPrincipal.Size = New System.Drawing.Size(162, 92)
        '
        'TesteToolStripMenuItem
        '
        Me.TesteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalvarToolStripMenuItem, Me.ExcluirToolStripMenuItem, Me.LimparCamposToolStripMenuItem})
        Me.TesteToolStripMenuItem.Name = "TesteToolStripMenuItem"
        Me.TesteToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.TesteToolStripMenuItem.Text = "&Atualização"
        '
        'SalvarToolStripMenuItem
        '
        Me.SalvarToolStripMenuItem.Name = "SalvarToolStripMenuItem"
        Me.SalvarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SalvarToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.SalvarToolStripMenuItem.Text = "&Salvar"
        '
        'ExcluirToolStripMenuItem
        '
        Me.ExcluirToolStripMenuItem.Name = "ExcluirToolStripMenuItem"
        Me.ExcluirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ExcluirToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.ExcluirToolStripMenuItem.Text = "&Excluir"
        '
        'LimparCamposToolStripMenuItem
        '
        Me.LimparCamposToolStripMenuItem.Name = "LimparCamposToolStripMenuItem"
        Me.LimparCamposToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.LimparCamposToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.LimparCamposToolStripMenuItem.Text = "&Limpar Campos"
        '
        'NavegaçãoToolStripMenuItem
        '
        Me.NavegaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrimeiroToolStripMenuItem, Me.PróximoToolStripMenuItem, Me.AnteriorToolStripMenuItem, Me.UltimoToolStripMenuItem})
        Me.NavegaçãoToolStripMenuItem.Name = "NavegaçãoToolStripMenuItem"
        Me.NavegaçãoToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.NavegaçãoToolStripMenuItem.Text = "&Navegação"
        '
        'PrimeiroToolStripMenuItem
        '
        Me.PrimeiroToolStripMenuItem.Name = "PrimeiroToolStripMenuItem"
        Me.PrimeiroToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.PrimeiroToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.PrimeiroToolStripMenuItem.Text = "Primeiro"
        '
        'PróximoToolStripMenuItem
        '
        Me.PróximoToolStripMenuItem.Name = "PróximoToolStripMenuItem"
        Me.PróximoToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.PróximoToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.PróximoToolStripMenuItem.Text = "Próximo"
        '
        'AnteriorToolStripMenuItem
        '
        Me.AnteriorToolStripMenuItem.Name = "AnteriorToolStripMenuItem"
        Me.AnteriorToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.AnteriorToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.AnteriorToolStripMenuItem.Text = "Anterior"
        '
        'UltimoToolStripMenuItem
        '
        Me.UltimoToolStripMenuItem.Name = "UltimoToolStripMenuItem"
        Me.UltimoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.UltimoToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.UltimoToolStripMenuItem.Text = "Ultimo"
        '
        'ImprimirToolStripMenuItem
        '
        Me.ImprimirToolStripMenuItem.Name = "ImprimirToolStripMenuItem"
        Me.ImprimirToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirToolStripMenuItem.Text = "Im&primir"
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeyDisplayString = "ESC"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.SairToolStripMenuItem.Text = "&Sair"
        '
        'grpTelefones
        '
        Me.grpTelefones.Controls.Add(Me.cmbTipo4)
        Me.grpTelefones.Controls.Add(Me.txtRamal4)
        Me.grpTelefones.Controls.Add(Me.txtTelefone4)
        Me.grpTelefones.Controls.Add(Me.txtDDD4)
        Me.grpTelefones.Controls.Add(Me.txtDDI4)
        Me.grpTelefones.Controls.Add(Me.cmbTipo3)
        Me.grpTelefones.Controls.Add(Me.txtRamal3)
        Me.grpTelefones.Controls.Add(Me.txtTelefone3)
        Me.grpTelefones.Controls.Add(Me.txtDDD3)
        Me.grpTelefones.Controls.Add(Me.txtDDI3)
        Me.grpTelefones.Controls.Add(Me.cmbTipo2)
        Me.grpTelefones.Controls.Add(Me.txtRamal2)
        Me.grpTelefones.Controls.Add(Me.txtTelefone2)
        Me.grpTelefones.Controls.Add(Me.txtDDD2)
        Me.grpTelefones.Controls.Add(Me.txtDDI2)
        Me.grpTelefones.Controls.Add(Me.Label5)
        Me.grpTelefones.Controls.Add(Me.Label23)
        Me.grpTelefones.Controls.Add(Me.Label24)
        Me.grpTelefones.Controls.Add(Me.Label32)
        Me.grpTelefones.Controls.Add(Me.Label34)
        Me.grpTelefones.Controls.Add(Me.cmbTipo1)
        Me.grpTelefones.Controls.Add(Me.txtRamal1)
        Me.grpTelefones.Controls.Add(Me.txtTelefone1)
        Me.grpTelefones.Controls.Add(Me.txtDDD1)
        Me.grpTelefones.Controls.Add(Me.txtDDI1)
        Me.grpTelefones.ForeColor = System.Drawing.Color.Navy
        Me.grpTelefones.Location = New System.Drawing.Point(12, 439)
        Me.grpTelefones.Name = "grpTelefones"
        Me.grpTelefones.Size = New System.Drawing.Size(296, 177)
        Me.grpTelefones.TabIndex = 2
        Me.grpTelefones.TabStop = False
        Me.grpTelefones.Text = "Telefones"
        '
        'cmbTipo4
        '
        Me.cmbTipo4.DropDownHeight = 200
        Me.cmbTipo4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo4.ForeColor = System.Drawing.Color.Navy
        Me.cmbTipo4.FormattingEnabled = True
        Me.cmbTipo4.IntegralHeight = False
        Me.cmbTipo4.Location = New System.Drawing.Point(9, 131)
        Me.cmbTipo4.Name = "cmbTipo4"
        Me.cmbTipo4.Size = New System.Drawing.Size(67, 23)
        Me.cmbTipo4.TabIndex = 16
        '
        'txtRamal4
        '
        Me.txtRamal4.ForeColor = System.Drawing.Color.Black
        Me.txtRamal4.Location = New System.Drawing.Point(246, 133)
        Me.txtRamal4.Mask = "0000"
        Me.txtRamal4.Name = "txtRamal4"
        Me.txtRamal4.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal4.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal4.TabIndex = 20
        '
        'txtTelefone4
        '
        Me.txtTelefone4.ForeColor = System.Drawing.Color.Black
        Me.txtTelefone4.Location = New System.Drawing.Point(160, 133)
        Me.txtTelefone4.Mask = "000000000"
        Me.txtTelefone4.Name = "txtTelefone4"
        Me.txtTelefone4.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone4.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone4.TabIndex = 19
        '
        'txtDDD4
        '
        Me.txtDDD4.ForeColor = System.Drawing.Color.Black
        Me.txtDDD4.Location = New System.Drawing.Point(121, 133)
        Me.txtDDD4.Mask = "000"
        Me.txtDDD4.Name = "txtDDD4"
        Me.txtDDD4.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD4.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD4.TabIndex = 18
        '
        'txtDDI4
        '
        Me.txtDDI4.ForeColor = System.Drawing.Color.Black
        Me.txtDDI4.Location = New System.Drawing.Point(82, 133)
        Me.txtDDI4.Mask = "000"
        Me.txtDDI4.Name = "txtDDI4"
        Me.txtDDI4.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDI4.Size = New System.Drawing.Size(33, 21)
        Me.txtDDI4.TabIndex = 17
        '
        'cmbTipo3
        '
        Me.cmbTipo3.DropDownHeight = 200
        Me.cmbTipo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo3.ForeColor = System.Drawing.Color.Navy
        Me.cmbTipo3.FormattingEnabled = True
        Me.cmbTipo3.IntegralHeight = False
        Me.cmbTipo3.Location = New System.Drawing.Point(9, 100)
        Me.cmbTipo3.Name = "cmbTipo3"
        Me.cmbTipo3.Size = New System.Drawing.Size(67, 23)
        Me.cmbTipo3.TabIndex = 11
        '
        'txtRamal3
        '
        Me.txtRamal3.ForeColor = System.Drawing.Color.Black
        Me.txtRamal3.Location = New System.Drawing.Point(246, 102)
        Me.txtRamal3.Mask = "0000"
        Me.txtRamal3.Name = "txtRamal3"
        Me.txtRamal3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal3.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal3.TabIndex = 15
        '
        'txtTelefone3
        '
        Me.txtTelefone3.ForeColor = System.Drawing.Color.Black
        Me.txtTelefone3.Location = New System.Drawing.Point(160, 100)
        Me.txtTelefone3.Mask = "000000000"
        Me.txtTelefone3.Name = "txtTelefone3"
        Me.txtTelefone3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone3.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone3.TabIndex = 14
        '
        'txtDDD3
        '
        Me.txtDDD3.ForeColor = System.Drawing.Color.Black
        Me.txtDDD3.Location = New System.Drawing.Point(121, 102)
        Me.txtDDD3.Mask = "000"
        Me.txtDDD3.Name = "txtDDD3"
        Me.txtDDD3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD3.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD3.TabIndex = 13
        '
        'txtDDI3
        '
        Me.txtDDI3.ForeColor = System.Drawing.Color.Black
        Me.txtDDI3.Location = New System.Drawing.Point(82, 102)
        Me.txtDDI3.Mask = "000"
        Me.txtDDI3.Name = "txtDDI3"
        Me.txtDDI3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDI3.Size = New System.Drawing.Size(33, 21)
        Me.txtDDI3.TabIndex = 12
        '
        'cmbTipo2
        '
        Me.cmbTipo2.DropDownHeight = 200
        Me.cmbTipo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo2.ForeColor = System.Drawing.Color.Navy
        Me.cmbTipo2.FormattingEnabled = True
        Me.cmbTipo2.IntegralHeight = False
        Me.cmbTipo2.Location = New System.Drawing.Point(9, 69)
        Me.cmbTipo2.Name = "cmbTipo2"
        Me.cmbTipo2.Size = New System.Drawing.Size(67, 23)
        Me.cmbTipo2.TabIndex = 6
        '
        'txtRamal2
        '
        Me.txtRamal2.ForeColor = System.Drawing.Color.Black
        Me.txtRamal2.Location = New System.Drawing.Point(246, 71)
        Me.txtRamal2.Mask = "0000"
        Me.txtRamal2.Name = "txtRamal2"
        Me.txtRamal2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal2.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal2.TabIndex = 10
        '
        'txtTelefone2
        '
        Me.txtTelefone2.ForeColor = System.Drawing.Color.Black
        Me.txtTelefone2.Location = New System.Drawing.Point(160, 71)
        Me.txtTelefone2.Mask = "000000000"
        Me.txtTelefone2.Name = "txtTelefone2"
        Me.txtTelefone2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone2.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone2.TabIndex = 9
        '
        'txtDDD2
        '
        Me.txtDDD2.ForeColor = System.Drawing.Color.Black
        Me.txtDDD2.Location = New System.Drawing.Point(121, 71)
        Me.txtDDD2.Mask = "000"
        Me.txtDDD2.Name = "txtDDD2"
        Me.txtDDD2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD2.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD2.TabIndex = 8
        '
        'txtDDI2
        '
        Me.txtDDI2.ForeColor = System.Drawing.Color.Black
        Me.txtDDI2.Location = New System.Drawing.Point(82, 71)
        Me.txtDDI2.Mask = "000"
        Me.txtDDI2.Name = "txtDDI2"
        Me.txtDDI2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDI2.Size = New System.Drawing.Size(33, 21)
        Me.txtDDI2.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(243, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 15)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Ramal"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(157, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(55, 15)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "Telefone"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(118, 19)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(31, 15)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "DDD"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(79, 19)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(26, 15)
        Me.Label32.TabIndex = 26
        Me.Label32.Text = "DDI"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 18)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(31, 15)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Tipo"
        '
        'cmbTipo1
        '
        Me.cmbTipo1.DropDownHeight = 200
        Me.cmbTipo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo1.ForeColor = System.Drawing.Color.Navy
        Me.cmbTipo1.FormattingEnabled = True
        Me.cmbTipo1.IntegralHeight = False
        Me.cmbTipo1.Location = New System.Drawing.Point(9, 37)
        Me.cmbTipo1.Name = "cmbTipo1"
        Me.cmbTipo1.Size = New System.Drawing.Size(67, 23)
        Me.cmbTipo1.TabIndex = 1
        '
        'txtRamal1
        '
        Me.txtRamal1.ForeColor = System.Drawing.Color.Black
        Me.txtRamal1.Location = New System.Drawing.Point(246, 40)
        Me.txtRamal1.Mask = "0000"
        Me.txtRamal1.Name = "txtRamal1"
        Me.txtRamal1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal1.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal1.TabIndex = 5
        '
        'txtTelefone1
        '
        Me.txtTelefone1.ForeColor = System.Drawing.Color.Black
        Me.txtTelefone1.Location = New System.Drawing.Point(160, 40)
        Me.txtTelefone1.Mask = "000000000"
        Me.txtTelefone1.Name = "txtTelefone1"
        Me.txtTelefone1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone1.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone1.TabIndex = 4
        '
        'txtDDD1
        '
        Me.txtDDD1.ForeColor = System.Drawing.Color.Black
        Me.txtDDD1.Location = New System.Drawing.Point(121, 40)
        Me.txtDDD1.Mask = "000"
        Me.txtDDD1.Name = "txtDDD1"
        Me.txtDDD1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD1.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD1.TabIndex = 3
        '
        'txtDDI1
        '
        Me.txtDDI1.ForeColor = System.Drawing.Color.Black
        Me.txtDDI1.Location = New System.Drawing.Point(82, 40)
        Me.txtDDI1.Mask = "000"
        Me.txtDDI1.Name = "txtDDI1"
        Me.txtDDI1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDI1.Size = New System.Drawing.Size(33, 21)
        Me.txtDDI1.TabIndex = 2
        '
        'grpComprador
        '
        Me.grpComprador.Controls.Add(Me.Label27)
        Me.grpComprador.Controls.Add(Me.Label7)
        Me.grpComprador.Controls.Add(Me.txtNomeVendedor)
        Me.grpComprador.Controls.Add(Me.txtCodVendedor)
        Me.grpComprador.Controls.Add(Me.txtNomeRepresentante)
        Me.grpComprador.Controls.Add(Me.txtCodRepresentanteCom)
        Me.grpComprador.ForeColor = System.Drawing.Color.Navy
        Me.grpComprador.Location = New System.Drawing.Point(579, 439)
        Me.grpComprador.Name = "grpComprador"
        Me.grpComprador.Size = New System.Drawing.Size(340, 92)
        Me.grpComprador.TabIndex = 4
        Me.grpComprador.TabStop = False
        Me.grpComprador.Text = "Rep.Comercial"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 62)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(61, 15)
        Me.Label27.TabIndex = 58
        Me.Label27.Text = "Vendedor"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 15)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "Externo"
        '
        'txtNomeVendedor
        '
        Me.txtNomeVendedor.Enabled = False
        Me.txtNomeVendedor.ForeColor = System.Drawing.Color.Black
        Me.txtNomeVendedor.Location = New System.Drawing.Point(131, 59)
        Me.txtNomeVendedor.Name = "txtNomeVendedor"
        Me.txtNomeVendedor.Size = New System.Drawing.Size(203, 21)
        Me.txtNomeVendedor.TabIndex = 4
        '
        'txtCodVendedor
        '
        Me.txtCodVendedor.ForeColor = System.Drawing.Color.Black
        Me.txtCodVendedor.Location = New System.Drawing.Point(73, 59)
        Me.txtCodVendedor.MaxLength = 4
        Me.txtCodVendedor.Name = "txtCodVendedor"
        Me.txtCodVendedor.Size = New System.Drawing.Size(52, 21)
        Me.txtCodVendedor.TabIndex = 3
        Me.txtCodVendedor.TabStop = False
        '
        'txtNomeRepresentante
        '
        Me.txtNomeRepresentante.Enabled = False
        Me.txtNomeRepresentante.ForeColor = System.Drawing.Color.Black
        Me.txtNomeRepresentante.Location = New System.Drawing.Point(131, 27)
        Me.txtNomeRepresentante.Name = "txtNomeRepresentante"
        Me.txtNomeRepresentante.Size = New System.Drawing.Size(203, 21)
        Me.txtNomeRepresentante.TabIndex = 2
        '
        'txtCodRepresentanteCom
        '
        Me.txtCodRepresentanteCom.ForeColor = System.Drawing.Color.Black
        Me.txtCodRepresentanteCom.Location = New System.Drawing.Point(73, 27)
        Me.txtCodRepresentanteCom.MaxLength = 4
        Me.txtCodRepresentanteCom.Name = "txtCodRepresentanteCom"
        Me.txtCodRepresentanteCom.Size = New System.Drawing.Size(52, 21)
        Me.txtCodRepresentanteCom.TabIndex = 1
        Me.txtCodRepresentanteCom.TabStop = False
        '
        'btnAgenda
        '
        Me.btnAgenda.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAgenda.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnAgenda.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAgenda.CorFonte = System.Drawing.Color.Navy
        Me.btnAgenda.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAgenda.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAgenda.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAgenda.CorFrente1 = System.Drawing.Color.White
        Me.btnAgenda.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAgenda.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAgenda.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAgenda.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAgenda.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAgenda.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAgenda.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAgenda.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAgenda.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAgenda.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAgenda.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAgenda.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAgenda.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAgenda.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAgenda.CorSombraHover = System.Drawing.Color.White
        Me.btnAgenda.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgenda.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgenda.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgenda.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAgenda.Imagem = Nothing
        Me.btnAgenda.Location = New System.Drawing.Point(628, 618)
        Me.btnAgenda.Name = "btnAgenda"
        Me.btnAgenda.RedimensionarImagem = True
        Me.btnAgenda.Size = New System.Drawing.Size(129, 27)
        Me.btnAgenda.TabIndex = 10
        Me.btnAgenda.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAgenda.Texto = "Agenda"
        '
        'btnContatos
        '
        Me.btnContatos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnContatos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnContatos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnContatos.CorFonte = System.Drawing.Color.Navy
        Me.btnContatos.CorFonteClick = System.Drawing.Color.Navy
        Me.btnContatos.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnContatos.CorFonteHover = System.Drawing.Color.Navy
        Me.btnContatos.CorFrente1 = System.Drawing.Color.White
        Me.btnContatos.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnContatos.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnContatos.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnContatos.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnContatos.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnContatos.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnContatos.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnContatos.CorFundo = System.Drawing.Color.DarkGray
        Me.btnContatos.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnContatos.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnContatos.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnContatos.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnContatos.CorSombraClick = System.Drawing.Color.Gray
        Me.btnContatos.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnContatos.CorSombraHover = System.Drawing.Color.White
        Me.btnContatos.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnContatos.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnContatos.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnContatos.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnContatos.Imagem = Nothing
        Me.btnContatos.Location = New System.Drawing.Point(628, 563)
        Me.btnContatos.Name = "btnContatos"
        Me.btnContatos.RedimensionarImagem = True
        Me.btnContatos.Size = New System.Drawing.Size(129, 27)
        Me.btnContatos.TabIndex = 9
        Me.btnContatos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnContatos.Texto = "   &Contatos"
        '
        'btnComplemento
        '
        Me.btnComplemento.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnComplemento.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnComplemento.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnComplemento.CorFonte = System.Drawing.Color.Navy
        Me.btnComplemento.CorFonteClick = System.Drawing.Color.Navy
        Me.btnComplemento.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnComplemento.CorFonteHover = System.Drawing.Color.Navy
        Me.btnComplemento.CorFrente1 = System.Drawing.Color.White
        Me.btnComplemento.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnComplemento.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnComplemento.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnComplemento.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnComplemento.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnComplemento.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnComplemento.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnComplemento.CorFundo = System.Drawing.Color.DarkGray
        Me.btnComplemento.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnComplemento.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnComplemento.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnComplemento.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnComplemento.CorSombraClick = System.Drawing.Color.Gray
        Me.btnComplemento.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnComplemento.CorSombraHover = System.Drawing.Color.White
        Me.btnComplemento.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnComplemento.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnComplemento.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnComplemento.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnComplemento.Imagem = Nothing
        Me.btnComplemento.Location = New System.Drawing.Point(758, 563)
        Me.btnComplemento.Name = "btnComplemento"
        Me.btnComplemento.RedimensionarImagem = True
        Me.btnComplemento.Size = New System.Drawing.Size(129, 27)
        Me.btnComplemento.TabIndex = 7
        Me.btnComplemento.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnComplemento.Texto = "     Complemento"
        '
        'btnCobranca
        '
        Me.btnCobranca.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCobranca.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnCobranca.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCobranca.CorFonte = System.Drawing.Color.Navy
        Me.btnCobranca.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCobranca.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCobranca.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCobranca.CorFrente1 = System.Drawing.Color.White
        Me.btnCobranca.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCobranca.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCobranca.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCobranca.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCobranca.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCobranca.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCobranca.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCobranca.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCobranca.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCobranca.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCobranca.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCobranca.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCobranca.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCobranca.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCobranca.CorSombraHover = System.Drawing.Color.White
        Me.btnCobranca.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCobranca.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCobranca.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCobranca.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCobranca.Imagem = Nothing
        Me.btnCobranca.Location = New System.Drawing.Point(628, 591)
        Me.btnCobranca.Name = "btnCobranca"
        Me.btnCobranca.RedimensionarImagem = True
        Me.btnCobranca.Size = New System.Drawing.Size(129, 27)
        Me.btnCobranca.TabIndex = 5
        Me.btnCobranca.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCobranca.Texto = "Cobrança"
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSalvar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSalvar.Imagem = Nothing
        Me.btnSalvar.Location = New System.Drawing.Point(758, 618)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(129, 27)
        Me.btnSalvar.TabIndex = 8
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvar.Texto = "&Salvar"
        '
        'btnDuplicata
        '
        Me.btnDuplicata.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnDuplicata.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnDuplicata.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDuplicata.CorFonte = System.Drawing.Color.Navy
        Me.btnDuplicata.CorFonteClick = System.Drawing.Color.Navy
        Me.btnDuplicata.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnDuplicata.CorFonteHover = System.Drawing.Color.Navy
        Me.btnDuplicata.CorFrente1 = System.Drawing.Color.White
        Me.btnDuplicata.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnDuplicata.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnDuplicata.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnDuplicata.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnDuplicata.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnDuplicata.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnDuplicata.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnDuplicata.CorFundo = System.Drawing.Color.DarkGray
        Me.btnDuplicata.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnDuplicata.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnDuplicata.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnDuplicata.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDuplicata.CorSombraClick = System.Drawing.Color.Gray
        Me.btnDuplicata.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnDuplicata.CorSombraHover = System.Drawing.Color.White
        Me.btnDuplicata.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicata.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicata.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicata.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDuplicata.Imagem = Nothing
        Me.btnDuplicata.Location = New System.Drawing.Point(758, 591)
        Me.btnDuplicata.Name = "btnDuplicata"
        Me.btnDuplicata.RedimensionarImagem = True
        Me.btnDuplicata.Size = New System.Drawing.Size(129, 27)
        Me.btnDuplicata.TabIndex = 6
        Me.btnDuplicata.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnDuplicata.Texto = "Duplicata"
        '
        'lblTendencia
        '
        Me.lblTendencia.AutoSize = True
        Me.lblTendencia.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTendencia.Location = New System.Drawing.Point(18, 619)
        Me.lblTendencia.Name = "lblTendencia"
        Me.lblTendencia.Size = New System.Drawing.Size(68, 15)
        Me.lblTendencia.TabIndex = 23
        Me.lblTendencia.Text = "Tendência:"
        '
        'pbTendencia
        '
        Me.pbTendencia.Location = New System.Drawing.Point(24, 637)
        Me.pbTendencia.Name = "pbTendencia"
        Me.pbTendencia.Size = New System.Drawing.Size(40, 40)
        Me.pbTendencia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTendencia.TabIndex = 24
        Me.pbTendencia.TabStop = False
        '
        'btnTransportadoras
        '
        Me.btnTransportadoras.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnTransportadoras.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnTransportadoras.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnTransportadoras.CorFonte = System.Drawing.Color.Navy
        Me.btnTransportadoras.CorFonteClick = System.Drawing.Color.Navy
        Me.btnTransportadoras.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnTransportadoras.CorFonteHover = System.Drawing.Color.Navy
        Me.btnTransportadoras.CorFrente1 = System.Drawing.Color.White
        Me.btnTransportadoras.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnTransportadoras.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnTransportadoras.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnTransportadoras.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnTransportadoras.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnTransportadoras.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnTransportadoras.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnTransportadoras.CorFundo = System.Drawing.Color.DarkGray
        Me.btnTransportadoras.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnTransportadoras.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnTransportadoras.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnTransportadoras.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnTransportadoras.CorSombraClick = System.Drawing.Color.Gray
        Me.btnTransportadoras.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnTransportadoras.CorSombraHover = System.Drawing.Color.White
        Me.btnTransportadoras.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnTransportadoras.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnTransportadoras.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnTransportadoras.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnTransportadoras.Imagem = Nothing
        Me.btnTransportadoras.Location = New System.Drawing.Point(628, 648)
        Me.btnTransportadoras.Name = "btnTransportadoras"
        Me.btnTransportadoras.RedimensionarImagem = True
        Me.btnTransportadoras.Size = New System.Drawing.Size(129, 27)
        Me.btnTransportadoras.TabIndex = 10
        Me.btnTransportadoras.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnTransportadoras.Texto = "Transportadoras"
        '
        'frmManutencao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(931, 699)
        Me.Controls.Add(Me.pbTendencia)
        Me.Controls.Add(Me.lblTendencia)
        Me.Controls.Add(Me.btnTransportadoras)
        Me.Controls.Add(Me.btnAgenda)
        Me.Controls.Add(Me.btnContatos)
        Me.Controls.Add(Me.btnComplemento)
        Me.Controls.Add(Me.btnCobranca)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.btnDuplicata)
        Me.Controls.Add(Me.grpComprador)
        Me.Controls.Add(Me.grpTelefones)
        Me.Controls.Add(Me.grpInformacoesFiscais)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmManutencao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAlterar"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpInformacoesFiscais.ResumeLayout(False)
        Me.grpInformacoesFiscais.PerformLayout()
        Me.mnuPrincipal.ResumeLayout(False)
        Me.grpTelefones.ResumeLayout(False)
        Me.grpTelefones.PerformLayout()
        Me.grpComprador.ResumeLayout(False)
        Me.grpComprador.PerformLayout()
        CType(Me.pbTendencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
