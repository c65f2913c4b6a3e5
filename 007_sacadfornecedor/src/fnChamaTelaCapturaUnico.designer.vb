Partial Class fnChamaTelaCapturaUnico
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fnChamaTelaCapturaUnico))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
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
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmbTipo1 = New System.Windows.Forms.ComboBox()
        Me.txtRamal1 = New System.Windows.Forms.MaskedTextBox()
        Me.txtTelefone1 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDD1 = New System.Windows.Forms.MaskedTextBox()
        Me.txtDDI1 = New System.Windows.Forms.MaskedTextBox()
        Me.grpEndereco = New System.Windows.Forms.GroupBox()
        Me.btnVisualizarEndereco = New sa_glo_Componentes.Botao()
        Me.txtNumero = New System.Windows.Forms.TextBox()
        Me.txtCaixaPostal = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbCidade = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmbUF = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbPais = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtBairro = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtComplemento = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEndereco = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCep = New System.Windows.Forms.MaskedTextBox()
        Me.grpFornecedor = New System.Windows.Forms.GroupBox()
        Me.btnConsultaCNPJ = New sa_glo_Componentes.Botao()
        Me.cmbPessoa = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblInscricaoMunincipal = New System.Windows.Forms.Label()
        Me.txtInscMunicipal = New System.Windows.Forms.TextBox()
        Me.lblInscricaoRG = New System.Windows.Forms.Label()
        Me.txtInscEstadual = New System.Windows.Forms.TextBox()
        Me.cmbAtividade = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblRazaoSocial = New System.Windows.Forms.Label()
        Me.txtRazaoSocial = New System.Windows.Forms.TextBox()
        Me.lblNomeFantasia = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.txtCNPJCPF = New System.Windows.Forms.MaskedTextBox()
        Me.lblCNPJCPF = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCodigo = New System.Windows.Forms.TextBox()
        Me.grpGeral = New System.Windows.Forms.GroupBox()
        Me.chkSuperSimples = New System.Windows.Forms.CheckBox()
        Me.chkIPISemFrete = New System.Windows.Forms.CheckBox()
        Me.txtContaContabil = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtCodImune = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtLimiteCred = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtClassABC = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grpComprador = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtNomeComprador = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtCodigoComprador = New System.Windows.Forms.TextBox()
        Me.grpObservacao = New System.Windows.Forms.GroupBox()
        Me.txtObservacao = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AtualizaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlteraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimpaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovimentaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InicioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetornaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvançaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnContatos = New sa_glo_Componentes.Botao()
        Me.btnComplemento = New sa_glo_Componentes.Botao()
        Me.btnSalvar = New sa_glo_Componentes.Botao()
        Me.btnDuplicatas = New sa_glo_Componentes.Botao()
        Me.cmbTipoInscricao = New System.Windows.Forms.ComboBox()
        Me.grpTelefones.SuspendLayout()
        Me.grpEndereco.SuspendLayout()
        Me.grpFornecedor.SuspendLayout()
        Me.grpGeral.SuspendLayout()
        Me.grpComprador.SuspendLayout()
        Me.grpObservacao.SuspendLayout()
        Me.mnuPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = True
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(961, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Atualização de Fornecedor"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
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
        Me.grpTelefones.Controls.Add(Me.Label22)
        Me.grpTelefones.Controls.Add(Me.Label21)
        Me.grpTelefones.Controls.Add(Me.Label20)
        Me.grpTelefones.Controls.Add(Me.Label19)
        Me.grpTelefones.Controls.Add(Me.Label18)
        Me.grpTelefones.Controls.Add(Me.cmbTipo1)
        Me.grpTelefones.Controls.Add(Me.txtRamal1)
        Me.grpTelefones.Controls.Add(Me.txtTelefone1)
        Me.grpTelefones.Controls.Add(Me.txtDDD1)
        Me.grpTelefones.Controls.Add(Me.txtDDI1)
        Me.grpTelefones.ForeColor = System.Drawing.Color.Navy
        Me.grpTelefones.Location = New System.Drawing.Point(12, 311)
        Me.grpTelefones.Name = "grpTelefones"
        Me.grpTelefones.Size = New System.Drawing.Size(296, 187)
        Me.grpTelefones.TabIndex = 3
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
        Me.cmbTipo3.Location = New System.Drawing.Point(9, 99)
        Me.cmbTipo3.Name = "cmbTipo3"
        Me.cmbTipo3.Size = New System.Drawing.Size(67, 23)
        Me.cmbTipo3.TabIndex = 11
        '
        'txtRamal3
        '
        Me.txtRamal3.ForeColor = System.Drawing.Color.Black
        Me.txtRamal3.Location = New System.Drawing.Point(246, 101)
        Me.txtRamal3.Mask = "0000"
        Me.txtRamal3.Name = "txtRamal3"
        Me.txtRamal3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal3.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal3.TabIndex = 15
        '
        'txtTelefone3
        '
        Me.txtTelefone3.ForeColor = System.Drawing.Color.Black
        Me.txtTelefone3.Location = New System.Drawing.Point(160, 101)
        Me.txtTelefone3.Mask = "000000000"
        Me.txtTelefone3.Name = "txtTelefone3"
        Me.txtTelefone3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone3.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone3.TabIndex = 14
        '
        'txtDDD3
        '
        Me.txtDDD3.ForeColor = System.Drawing.Color.Black
        Me.txtDDD3.Location = New System.Drawing.Point(121, 101)
        Me.txtDDD3.Mask = "000"
        Me.txtDDD3.Name = "txtDDD3"
        Me.txtDDD3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD3.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD3.TabIndex = 13
        '
        'txtDDI3
        '
        Me.txtDDI3.ForeColor = System.Drawing.Color.Black
        Me.txtDDI3.Location = New System.Drawing.Point(82, 101)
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
        Me.cmbTipo2.Location = New System.Drawing.Point(9, 67)
        Me.cmbTipo2.Name = "cmbTipo2"
        Me.cmbTipo2.Size = New System.Drawing.Size(67, 23)
        Me.cmbTipo2.TabIndex = 6
        '
        'txtRamal2
        '
        Me.txtRamal2.ForeColor = System.Drawing.Color.Black
        Me.txtRamal2.Location = New System.Drawing.Point(246, 69)
        Me.txtRamal2.Mask = "0000"
        Me.txtRamal2.Name = "txtRamal2"
        Me.txtRamal2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal2.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal2.TabIndex = 10
        '
        'txtTelefone2
        '
        Me.txtTelefone2.ForeColor = System.Drawing.Color.Black
        Me.txtTelefone2.Location = New System.Drawing.Point(160, 69)
        Me.txtTelefone2.Mask = "000000000"
        Me.txtTelefone2.Name = "txtTelefone2"
        Me.txtTelefone2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone2.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone2.TabIndex = 9
        '
        'txtDDD2
        '
        Me.txtDDD2.ForeColor = System.Drawing.Color.Black
        Me.txtDDD2.Location = New System.Drawing.Point(121, 69)
        Me.txtDDD2.Mask = "000"
        Me.txtDDD2.Name = "txtDDD2"
        Me.txtDDD2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD2.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD2.TabIndex = 8
        '
        'txtDDI2
        '
        Me.txtDDI2.ForeColor = System.Drawing.Color.Black
        Me.txtDDI2.Location = New System.Drawing.Point(82, 69)
        Me.txtDDI2.Mask = "000"
        Me.txtDDI2.Name = "txtDDI2"
        Me.txtDDI2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDI2.Size = New System.Drawing.Size(33, 21)
        Me.txtDDI2.TabIndex = 7
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(243, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(43, 15)
        Me.Label22.TabIndex = 29
        Me.Label22.Text = "Ramal"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(157, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(55, 15)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "Telefone"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(118, 18)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(31, 15)
        Me.Label20.TabIndex = 27
        Me.Label20.Text = "DDD"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(79, 18)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(26, 15)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "DDI"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(31, 15)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "Tipo"
        '
        'cmbTipo1
        '
        Me.cmbTipo1.DropDownHeight = 200
        Me.cmbTipo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo1.ForeColor = System.Drawing.Color.Navy
        Me.cmbTipo1.FormattingEnabled = True
        Me.cmbTipo1.IntegralHeight = False
        Me.cmbTipo1.ItemHeight = 15
        Me.cmbTipo1.Location = New System.Drawing.Point(9, 35)
        Me.cmbTipo1.Name = "cmbTipo1"
        Me.cmbTipo1.Size = New System.Drawing.Size(67, 23)
        Me.cmbTipo1.TabIndex = 1
        '
        'txtRamal1
        '
        Me.txtRamal1.ForeColor = System.Drawing.Color.Black
        Me.txtRamal1.Location = New System.Drawing.Point(246, 37)
        Me.txtRamal1.Mask = "0000"
        Me.txtRamal1.Name = "txtRamal1"
        Me.txtRamal1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRamal1.Size = New System.Drawing.Size(40, 21)
        Me.txtRamal1.TabIndex = 5
        '
        'txtTelefone1
        '
        Me.txtTelefone1.ForeColor = System.Drawing.Color.Black
        Me.txtTelefone1.Location = New System.Drawing.Point(160, 37)
        Me.txtTelefone1.Mask = "000000000"
        Me.txtTelefone1.Name = "txtTelefone1"
        Me.txtTelefone1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelefone1.Size = New System.Drawing.Size(80, 21)
        Me.txtTelefone1.TabIndex = 4
        '
        'txtDDD1
        '
        Me.txtDDD1.ForeColor = System.Drawing.Color.Black
        Me.txtDDD1.Location = New System.Drawing.Point(121, 37)
        Me.txtDDD1.Mask = "000"
        Me.txtDDD1.Name = "txtDDD1"
        Me.txtDDD1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDD1.Size = New System.Drawing.Size(33, 21)
        Me.txtDDD1.TabIndex = 3
        '
        'txtDDI1
        '
        Me.txtDDI1.ForeColor = System.Drawing.Color.Black
        Me.txtDDI1.Location = New System.Drawing.Point(82, 37)
        Me.txtDDI1.Mask = "000"
        Me.txtDDI1.Name = "txtDDI1"
        Me.txtDDI1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDDI1.Size = New System.Drawing.Size(33, 21)
        Me.txtDDI1.TabIndex = 2
        '
        'grpEndereco
        '
        Me.grpEndereco.Controls.Add(Me.btnVisualizarEndereco)
        Me.grpEndereco.Controls.Add(Me.txtNumero)
        Me.grpEndereco.Controls.Add(Me.txtCaixaPostal)
        Me.grpEndereco.Controls.Add(Me.Label16)
        Me.grpEndereco.Controls.Add(Me.cmbCidade)
        Me.grpEndereco.Controls.Add(Me.Label15)
        Me.grpEndereco.Controls.Add(Me.cmbUF)
        Me.grpEndereco.Controls.Add(Me.Label14)
        Me.grpEndereco.Controls.Add(Me.cmbPais)
        Me.grpEndereco.Controls.Add(Me.Label13)
        Me.grpEndereco.Controls.Add(Me.txtBairro)
        Me.grpEndereco.Controls.Add(Me.Label12)
        Me.grpEndereco.Controls.Add(Me.Label11)
        Me.grpEndereco.Controls.Add(Me.txtComplemento)
        Me.grpEndereco.Controls.Add(Me.Label10)
        Me.grpEndereco.Controls.Add(Me.Label9)
        Me.grpEndereco.Controls.Add(Me.txtEndereco)
        Me.grpEndereco.Controls.Add(Me.Label8)
        Me.grpEndereco.Controls.Add(Me.txtCep)
        Me.grpEndereco.ForeColor = System.Drawing.Color.Navy
        Me.grpEndereco.Location = New System.Drawing.Point(12, 194)
        Me.grpEndereco.Name = "grpEndereco"
        Me.grpEndereco.Size = New System.Drawing.Size(943, 111)
        Me.grpEndereco.TabIndex = 2
        Me.grpEndereco.TabStop = False
        Me.grpEndereco.Text = "Endereço"
        '
        'btnVisualizarEndereco
        '
        Me.btnVisualizarEndereco.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnVisualizarEndereco.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnVisualizarEndereco.Imagem = My.Resources.Resources.Maps
        Me.btnVisualizarEndereco.Location = New System.Drawing.Point(711, 80)
        Me.btnVisualizarEndereco.Name = "btnVisualizarEndereco"
        Me.btnVisualizarEndereco.RedimensionarImagem = True
        Me.btnVisualizarEndereco.Size = New System.Drawing.Size(226, 23)
        Me.btnVisualizarEndereco.TabIndex = 10
        Me.btnVisualizarEndereco.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnVisualizarEndereco.Texto = "   Visualizar Endereço"
        '
        'txtNumero
        '
        Me.txtNumero.ForeColor = System.Drawing.Color.Black
        Me.txtNumero.Location = New System.Drawing.Point(407, 35)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(50, 21)
        Me.txtNumero.TabIndex = 3
        '
        'txtCaixaPostal
        '
        Me.txtCaixaPostal.ForeColor = System.Drawing.Color.Black
        Me.txtCaixaPostal.Location = New System.Drawing.Point(837, 35)
        Me.txtCaixaPostal.Name = "txtCaixaPostal"
        Me.txtCaixaPostal.Size = New System.Drawing.Size(100, 21)
        Me.txtCaixaPostal.TabIndex = 6
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(834, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(78, 15)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Caixa Postal"
        '
        'cmbCidade
        '
        Me.cmbCidade.DropDownHeight = 200
        Me.cmbCidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCidade.ForeColor = System.Drawing.Color.Navy
        Me.cmbCidade.FormattingEnabled = True
        Me.cmbCidade.IntegralHeight = False
        Me.cmbCidade.Location = New System.Drawing.Point(315, 80)
        Me.cmbCidade.Name = "cmbCidade"
        Me.cmbCidade.Size = New System.Drawing.Size(348, 23)
        Me.cmbCidade.TabIndex = 9
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(312, 62)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(46, 15)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Cidade"
        '
        'cmbUF
        '
        Me.cmbUF.DropDownHeight = 200
        Me.cmbUF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUF.ForeColor = System.Drawing.Color.Navy
        Me.cmbUF.FormattingEnabled = True
        Me.cmbUF.IntegralHeight = False
        Me.cmbUF.ItemHeight = 15
        Me.cmbUF.Location = New System.Drawing.Point(239, 80)
        Me.cmbUF.Name = "cmbUF"
        Me.cmbUF.Size = New System.Drawing.Size(70, 23)
        Me.cmbUF.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(236, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 15)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "UF"
        '
        'cmbPais
        '
        Me.cmbPais.DropDownHeight = 200
        Me.cmbPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPais.ForeColor = System.Drawing.Color.Navy
        Me.cmbPais.FormattingEnabled = True
        Me.cmbPais.IntegralHeight = False
        Me.cmbPais.Location = New System.Drawing.Point(6, 80)
        Me.cmbPais.Name = "cmbPais"
        Me.cmbPais.Size = New System.Drawing.Size(227, 23)
        Me.cmbPais.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 15)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "País"
        '
        'txtBairro
        '
        Me.txtBairro.ForeColor = System.Drawing.Color.Black
        Me.txtBairro.Location = New System.Drawing.Point(624, 35)
        Me.txtBairro.Name = "txtBairro"
        Me.txtBairro.Size = New System.Drawing.Size(207, 21)
        Me.txtBairro.TabIndex = 5
        Me.txtBairro.Text = " "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(621, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 15)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Bairro"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(457, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 15)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Complemento"
        '
        'txtComplemento
        '
        Me.txtComplemento.ForeColor = System.Drawing.Color.Black
        Me.txtComplemento.Location = New System.Drawing.Point(463, 35)
        Me.txtComplemento.Name = "txtComplemento"
        Me.txtComplemento.Size = New System.Drawing.Size(155, 21)
        Me.txtComplemento.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(404, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 15)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Número"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(92, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 15)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Logradouro"
        '
        'txtEndereco
        '
        Me.txtEndereco.ForeColor = System.Drawing.Color.Black
        Me.txtEndereco.Location = New System.Drawing.Point(95, 35)
        Me.txtEndereco.Name = "txtEndereco"
        Me.txtEndereco.Size = New System.Drawing.Size(306, 21)
        Me.txtEndereco.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 15)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "CEP"
        '
        'txtCep
        '
        Me.txtCep.ForeColor = System.Drawing.Color.Black
        Me.txtCep.Location = New System.Drawing.Point(6, 35)
        Me.txtCep.Mask = "00000-000"
        Me.txtCep.Name = "txtCep"
        Me.txtCep.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtCep.Size = New System.Drawing.Size(83, 21)
        Me.txtCep.TabIndex = 1
        '
        'grpFornecedor
        '
        Me.grpFornecedor.Controls.Add(Me.cmbTipoInscricao)
        Me.grpFornecedor.Controls.Add(Me.btnConsultaCNPJ)
        Me.grpFornecedor.Controls.Add(Me.cmbPessoa)
        Me.grpFornecedor.Controls.Add(Me.Label29)
        Me.grpFornecedor.Controls.Add(Me.lblInscricaoMunincipal)
        Me.grpFornecedor.Controls.Add(Me.txtInscMunicipal)
        Me.grpFornecedor.Controls.Add(Me.lblInscricaoRG)
        Me.grpFornecedor.Controls.Add(Me.txtInscEstadual)
        Me.grpFornecedor.Controls.Add(Me.cmbAtividade)
        Me.grpFornecedor.Controls.Add(Me.Label4)
        Me.grpFornecedor.Controls.Add(Me.lblRazaoSocial)
        Me.grpFornecedor.Controls.Add(Me.txtRazaoSocial)
        Me.grpFornecedor.Controls.Add(Me.lblNomeFantasia)
        Me.grpFornecedor.Controls.Add(Me.txtNome)
        Me.grpFornecedor.Controls.Add(Me.txtCNPJCPF)
        Me.grpFornecedor.Controls.Add(Me.lblCNPJCPF)
        Me.grpFornecedor.Controls.Add(Me.Label1)
        Me.grpFornecedor.Controls.Add(Me.txtCodigo)
        Me.grpFornecedor.ForeColor = System.Drawing.Color.Navy
        Me.grpFornecedor.Location = New System.Drawing.Point(12, 62)
        Me.grpFornecedor.Name = "grpFornecedor"
        Me.grpFornecedor.Size = New System.Drawing.Size(943, 126)
        Me.grpFornecedor.TabIndex = 1
        Me.grpFornecedor.TabStop = False
        Me.grpFornecedor.Text = "Fornecedor"
        '
        'btnConsultaCNPJ
        '
        Me.btnConsultaCNPJ.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnConsultaCNPJ.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnConsultaCNPJ.Imagem = My.Resources.Resources.Sefaz_Busca
        Me.btnConsultaCNPJ.Location = New System.Drawing.Point(315, 37)
        Me.btnConsultaCNPJ.Name = "btnConsultaCNPJ"
        Me.btnConsultaCNPJ.RedimensionarImagem = True
        Me.btnConsultaCNPJ.Size = New System.Drawing.Size(34, 29)
        Me.btnConsultaCNPJ.TabIndex = 5
        Me.btnConsultaCNPJ.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnConsultaCNPJ.Texto = ""
        '
        'cmbPessoa
        '
        Me.cmbPessoa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPessoa.ForeColor = System.Drawing.Color.Black
        Me.cmbPessoa.FormattingEnabled = True
        Me.cmbPessoa.Location = New System.Drawing.Point(61, 39)
        Me.cmbPessoa.Name = "cmbPessoa"
        Me.cmbPessoa.Size = New System.Drawing.Size(100, 23)
        Me.cmbPessoa.TabIndex = 3
        Me.cmbPessoa.TabStop = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label29.Location = New System.Drawing.Point(58, 23)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(58, 15)
        Me.Label29.TabIndex = 17
        Me.Label29.Text = "Pessoa *"
        '
        'lblInscricaoMunincipal
        '
        Me.lblInscricaoMunincipal.AutoSize = True
        Me.lblInscricaoMunincipal.Location = New System.Drawing.Point(572, 77)
        Me.lblInscricaoMunincipal.Name = "lblInscricaoMunincipal"
        Me.lblInscricaoMunincipal.Size = New System.Drawing.Size(91, 15)
        Me.lblInscricaoMunincipal.TabIndex = 13
        Me.lblInscricaoMunincipal.Text = "Insc. Municipal"
        '
        'txtInscMunicipal
        '
        Me.txtInscMunicipal.ForeColor = System.Drawing.Color.Black
        Me.txtInscMunicipal.Location = New System.Drawing.Point(572, 95)
        Me.txtInscMunicipal.Name = "txtInscMunicipal"
        Me.txtInscMunicipal.Size = New System.Drawing.Size(162, 21)
        Me.txtInscMunicipal.TabIndex = 10
        '
        'lblInscricaoRG
        '
        Me.lblInscricaoRG.AutoSize = True
        Me.lblInscricaoRG.Location = New System.Drawing.Point(404, 77)
        Me.lblInscricaoRG.Name = "lblInscricaoRG"
        Me.lblInscricaoRG.Size = New System.Drawing.Size(86, 15)
        Me.lblInscricaoRG.TabIndex = 11
        Me.lblInscricaoRG.Text = "Insc. Estadual"
        '
        'txtInscEstadual
        '
        Me.txtInscEstadual.ForeColor = System.Drawing.Color.Black
        Me.txtInscEstadual.Location = New System.Drawing.Point(404, 95)
        Me.txtInscEstadual.Name = "txtInscEstadual"
        Me.txtInscEstadual.Size = New System.Drawing.Size(162, 21)
        Me.txtInscEstadual.TabIndex = 9
        '
        'cmbAtividade
        '
        Me.cmbAtividade.DropDownHeight = 400
        Me.cmbAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAtividade.ForeColor = System.Drawing.Color.Black
        Me.cmbAtividade.FormattingEnabled = True
        Me.cmbAtividade.IntegralHeight = False
        Me.cmbAtividade.Location = New System.Drawing.Point(6, 93)
        Me.cmbAtividade.Name = "cmbAtividade"
        Me.cmbAtividade.Size = New System.Drawing.Size(227, 23)
        Me.cmbAtividade.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Atividade"
        '
        'lblRazaoSocial
        '
        Me.lblRazaoSocial.AutoSize = True
        Me.lblRazaoSocial.Location = New System.Drawing.Point(352, 23)
        Me.lblRazaoSocial.Name = "lblRazaoSocial"
        Me.lblRazaoSocial.Size = New System.Drawing.Size(80, 15)
        Me.lblRazaoSocial.TabIndex = 7
        Me.lblRazaoSocial.Text = "Razão Social"
        '
        'txtRazaoSocial
        '
        Me.txtRazaoSocial.ForeColor = System.Drawing.Color.Black
        Me.txtRazaoSocial.Location = New System.Drawing.Point(355, 41)
        Me.txtRazaoSocial.Name = "txtRazaoSocial"
        Me.txtRazaoSocial.Size = New System.Drawing.Size(283, 21)
        Me.txtRazaoSocial.TabIndex = 6
        '
        'lblNomeFantasia
        '
        Me.lblNomeFantasia.AutoSize = True
        Me.lblNomeFantasia.Location = New System.Drawing.Point(644, 23)
        Me.lblNomeFantasia.Name = "lblNomeFantasia"
        Me.lblNomeFantasia.Size = New System.Drawing.Size(40, 15)
        Me.lblNomeFantasia.TabIndex = 5
        Me.lblNomeFantasia.Text = "Nome"
        '
        'txtNome
        '
        Me.txtNome.ForeColor = System.Drawing.Color.Black
        Me.txtNome.Location = New System.Drawing.Point(644, 41)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(293, 21)
        Me.txtNome.TabIndex = 7
        '
        'txtCNPJCPF
        '
        Me.txtCNPJCPF.ForeColor = System.Drawing.Color.Black
        Me.txtCNPJCPF.Location = New System.Drawing.Point(167, 41)
        Me.txtCNPJCPF.Mask = "00,000,000/0000-00"
        Me.txtCNPJCPF.Name = "txtCNPJCPF"
        Me.txtCNPJCPF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtCNPJCPF.Size = New System.Drawing.Size(142, 21)
        Me.txtCNPJCPF.TabIndex = 4
        '
        'lblCNPJCPF
        '
        Me.lblCNPJCPF.AutoSize = True
        Me.lblCNPJCPF.Location = New System.Drawing.Point(164, 23)
        Me.lblCNPJCPF.Name = "lblCNPJCPF"
        Me.lblCNPJCPF.Size = New System.Drawing.Size(38, 15)
        Me.lblCNPJCPF.TabIndex = 3
        Me.lblCNPJCPF.Text = "CNPJ"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Código"
        '
        'txtCodigo
        '
        Me.txtCodigo.Enabled = False
        Me.txtCodigo.ForeColor = System.Drawing.Color.Black
        Me.txtCodigo.Location = New System.Drawing.Point(6, 41)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(49, 21)
        Me.txtCodigo.TabIndex = 2
        Me.txtCodigo.TabStop = False
        '
        'grpGeral
        '
        Me.grpGeral.Controls.Add(Me.chkSuperSimples)
        Me.grpGeral.Controls.Add(Me.chkIPISemFrete)
        Me.grpGeral.Controls.Add(Me.txtContaContabil)
        Me.grpGeral.Controls.Add(Me.Label26)
        Me.grpGeral.Controls.Add(Me.txtCodImune)
        Me.grpGeral.Controls.Add(Me.Label25)
        Me.grpGeral.Controls.Add(Me.txtLimiteCred)
        Me.grpGeral.Controls.Add(Me.Label24)
        Me.grpGeral.Controls.Add(Me.txtClassABC)
        Me.grpGeral.Controls.Add(Me.Label23)
        Me.grpGeral.ForeColor = System.Drawing.Color.Navy
        Me.grpGeral.Location = New System.Drawing.Point(314, 311)
        Me.grpGeral.Name = "grpGeral"
        Me.grpGeral.Size = New System.Drawing.Size(241, 187)
        Me.grpGeral.TabIndex = 4
        Me.grpGeral.TabStop = False
        Me.grpGeral.Text = "Informações Gerais"
        '
        'chkSuperSimples
        '
        Me.chkSuperSimples.AutoSize = True
        Me.chkSuperSimples.Location = New System.Drawing.Point(113, 136)
        Me.chkSuperSimples.Name = "chkSuperSimples"
        Me.chkSuperSimples.Size = New System.Drawing.Size(124, 19)
        Me.chkSuperSimples.TabIndex = 6
        Me.chkSuperSimples.Text = "Simples Nacional"
        Me.chkSuperSimples.UseVisualStyleBackColor = True
        '
        'chkIPISemFrete
        '
        Me.chkIPISemFrete.AutoSize = True
        Me.chkIPISemFrete.Location = New System.Drawing.Point(9, 136)
        Me.chkIPISemFrete.Name = "chkIPISemFrete"
        Me.chkIPISemFrete.Size = New System.Drawing.Size(98, 19)
        Me.chkIPISemFrete.TabIndex = 5
        Me.chkIPISemFrete.Text = "IPI sem frete"
        Me.chkIPISemFrete.UseVisualStyleBackColor = True
        '
        'txtContaContabil
        '
        Me.txtContaContabil.ForeColor = System.Drawing.Color.Black
        Me.txtContaContabil.Location = New System.Drawing.Point(134, 105)
        Me.txtContaContabil.Name = "txtContaContabil"
        Me.txtContaContabil.Size = New System.Drawing.Size(88, 21)
        Me.txtContaContabil.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtContaContabil, "Sem máscara")
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(4, 108)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(92, 15)
        Me.Label26.TabIndex = 31
        Me.Label26.Text = "Conta Contábil:"
        '
        'txtCodImune
        '
        Me.txtCodImune.ForeColor = System.Drawing.Color.Black
        Me.txtCodImune.Location = New System.Drawing.Point(134, 78)
        Me.txtCodImune.Name = "txtCodImune"
        Me.txtCodImune.Size = New System.Drawing.Size(88, 21)
        Me.txtCodImune.TabIndex = 3
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(4, 81)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(104, 15)
        Me.Label25.TabIndex = 29
        Me.Label25.Text = "Código de Imune:"
        '
        'txtLimiteCred
        '
        Me.txtLimiteCred.ForeColor = System.Drawing.Color.Black
        Me.txtLimiteCred.Location = New System.Drawing.Point(134, 51)
        Me.txtLimiteCred.Name = "txtLimiteCred"
        Me.txtLimiteCred.Size = New System.Drawing.Size(88, 21)
        Me.txtLimiteCred.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(4, 54)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(106, 15)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Limite de Crédito:"
        '
        'txtClassABC
        '
        Me.txtClassABC.ForeColor = System.Drawing.Color.Black
        Me.txtClassABC.Location = New System.Drawing.Point(134, 24)
        Me.txtClassABC.MaxLength = 1
        Me.txtClassABC.Name = "txtClassABC"
        Me.txtClassABC.Size = New System.Drawing.Size(88, 21)
        Me.txtClassABC.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(4, 27)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(114, 15)
        Me.Label23.TabIndex = 25
        Me.Label23.Text = "Classificação ABC:"
        '
        'grpComprador
        '
        Me.grpComprador.Controls.Add(Me.Label28)
        Me.grpComprador.Controls.Add(Me.txtNomeComprador)
        Me.grpComprador.Controls.Add(Me.Label27)
        Me.grpComprador.Controls.Add(Me.txtCodigoComprador)
        Me.grpComprador.ForeColor = System.Drawing.Color.Navy
        Me.grpComprador.Location = New System.Drawing.Point(561, 311)
        Me.grpComprador.Name = "grpComprador"
        Me.grpComprador.Size = New System.Drawing.Size(394, 64)
        Me.grpComprador.TabIndex = 5
        Me.grpComprador.TabStop = False
        Me.grpComprador.Text = "Comprador"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(70, 17)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(43, 15)
        Me.Label28.TabIndex = 9
        Me.Label28.Text = "Nome "
        '
        'txtNomeComprador
        '
        Me.txtNomeComprador.Enabled = False
        Me.txtNomeComprador.ForeColor = System.Drawing.Color.Black
        Me.txtNomeComprador.Location = New System.Drawing.Point(70, 35)
        Me.txtNomeComprador.Name = "txtNomeComprador"
        Me.txtNomeComprador.Size = New System.Drawing.Size(318, 21)
        Me.txtNomeComprador.TabIndex = 2
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 17)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(46, 15)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Código"
        '
        'txtCodigoComprador
        '
        Me.txtCodigoComprador.ForeColor = System.Drawing.Color.Black
        Me.txtCodigoComprador.Location = New System.Drawing.Point(6, 35)
        Me.txtCodigoComprador.Name = "txtCodigoComprador"
        Me.txtCodigoComprador.Size = New System.Drawing.Size(58, 21)
        Me.txtCodigoComprador.TabIndex = 1
        Me.txtCodigoComprador.TabStop = False
        '
        'grpObservacao
        '
        Me.grpObservacao.Controls.Add(Me.txtObservacao)
        Me.grpObservacao.ForeColor = System.Drawing.Color.Navy
        Me.grpObservacao.Location = New System.Drawing.Point(561, 381)
        Me.grpObservacao.Name = "grpObservacao"
        Me.grpObservacao.Size = New System.Drawing.Size(394, 64)
        Me.grpObservacao.TabIndex = 6
        Me.grpObservacao.TabStop = False
        Me.grpObservacao.Text = "Observação"
        '
        'txtObservacao
        '
        Me.txtObservacao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObservacao.ForeColor = System.Drawing.Color.Black
        Me.txtObservacao.Location = New System.Drawing.Point(6, 14)
        Me.txtObservacao.Multiline = True
        Me.txtObservacao.Name = "txtObservacao"
        Me.txtObservacao.Size = New System.Drawing.Size(382, 42)
        Me.txtObservacao.TabIndex = 1
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.BackColor = System.Drawing.Color.White
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AtualizaçãoToolStripMenuItem, Me.MovimentaçãoToolStripMenuItem, Me.ToolStripSeparator1, Me.SairToolStripMenuItem})
        Me.mnuPrincipal.Name = "mnuPrincipal"
        Me.mnuPrincipal.Size = New System.Drawing.Size(160, 76)
        '
        'AtualizaçãoToolStripMenuItem
        '
        Me.AtualizaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlteraToolStripMenuItem, Me.LimpaToolStripMenuItem})
        Me.AtualizaçãoToolStripMenuItem.Image = My.Resources.Resources.Enviar
        Me.AtualizaçãoToolStripMenuItem.Name = "AtualizaçãoToolStripMenuItem"
        Me.AtualizaçãoToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.AtualizaçãoToolStripMenuItem.Text = "Atualização"
        '
        'AlteraToolStripMenuItem
        '
        Me.AlteraToolStripMenuItem.Image = My.Resources.Resources.Salvar
        Me.AlteraToolStripMenuItem.Name = "AlteraToolStripMenuItem"
        Me.AlteraToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.AlteraToolStripMenuItem.Text = "Salvar     Ctrl+A"
        '
        'LimpaToolStripMenuItem
        '
        Me.LimpaToolStripMenuItem.Image = My.Resources.Resources.Borracha
        Me.LimpaToolStripMenuItem.Name = "LimpaToolStripMenuItem"
        Me.LimpaToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.LimpaToolStripMenuItem.Text = "Limpa    Ctrl+M"
        '
        'MovimentaçãoToolStripMenuItem
        '
        Me.MovimentaçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InicioToolStripMenuItem, Me.RetornaToolStripMenuItem, Me.AvançaToolStripMenuItem, Me.FinalToolStripMenuItem})
        Me.MovimentaçãoToolStripMenuItem.Name = "MovimentaçãoToolStripMenuItem"
        Me.MovimentaçãoToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.MovimentaçãoToolStripMenuItem.Text = "Movimentação"
        '
        'InicioToolStripMenuItem
        '
        Me.InicioToolStripMenuItem.Image = My.Resources.Resources.Inicio
        Me.InicioToolStripMenuItem.Name = "InicioToolStripMenuItem"
        Me.InicioToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.InicioToolStripMenuItem.Text = "Início     Ctrl+F6"
        '
        'RetornaToolStripMenuItem
        '
        Me.RetornaToolStripMenuItem.Image = My.Resources.Resources.Retornar
        Me.RetornaToolStripMenuItem.Name = "RetornaToolStripMenuItem"
        Me.RetornaToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.RetornaToolStripMenuItem.Text = "Retorna     F6"
        '
        'AvançaToolStripMenuItem
        '
        Me.AvançaToolStripMenuItem.Image = My.Resources.Resources.Avancar
        Me.AvançaToolStripMenuItem.Name = "AvançaToolStripMenuItem"
        Me.AvançaToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.AvançaToolStripMenuItem.Text = "Avança     F7"
        '
        'FinalToolStripMenuItem
        '
        Me.FinalToolStripMenuItem.Image = My.Resources.Resources.Final
        Me.FinalToolStripMenuItem.Name = "FinalToolStripMenuItem"
        Me.FinalToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.FinalToolStripMenuItem.Text = "Final      Ctrl+F7"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(156, 6)
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Image = My.Resources.Resources.Sair
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.SairToolStripMenuItem.Text = "Sair          Ctrl+S "
        '
        'btnContatos
        '
        Me.btnContatos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnContatos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnContatos.Imagem = My.Resources.Resources.contents2
        Me.btnContatos.Location = New System.Drawing.Point(561, 447)
        Me.btnContatos.Name = "btnContatos"
        Me.btnContatos.RedimensionarImagem = True
        Me.btnContatos.Size = New System.Drawing.Size(150, 26)
        Me.btnContatos.TabIndex = 9
        Me.btnContatos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnContatos.Texto = "    C&ontatos"
        '
        'btnComplemento
        '
        Me.btnComplemento.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnComplemento.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnComplemento.Imagem = My.Resources.Resources.Plus
        Me.btnComplemento.Location = New System.Drawing.Point(717, 447)
        Me.btnComplemento.Name = "btnComplemento"
        Me.btnComplemento.RedimensionarImagem = True
        Me.btnComplemento.Size = New System.Drawing.Size(150, 26)
        Me.btnComplemento.TabIndex = 7
        Me.btnComplemento.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnComplemento.Texto = "    &Complemento"
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSalvar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSalvar.Location = New System.Drawing.Point(717, 472)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(150, 26)
        Me.btnSalvar.TabIndex = 8
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvar.Texto = "   S&alvar"
        '
        'btnDuplicatas
        '
        Me.btnDuplicatas.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnDuplicatas.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnDuplicatas.Imagem = My.Resources.Resources.Duplicata
        Me.btnDuplicatas.Location = New System.Drawing.Point(561, 472)
        Me.btnDuplicatas.Name = "btnDuplicatas"
        Me.btnDuplicatas.RedimensionarImagem = True
        Me.btnDuplicatas.Size = New System.Drawing.Size(150, 26)
        Me.btnDuplicatas.TabIndex = 10
        Me.btnDuplicatas.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnDuplicatas.Texto = "    &Duplicatas"
        '
        'cmbTipoInscricao
        '
        Me.cmbTipoInscricao.DropDownHeight = 400
        Me.cmbTipoInscricao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoInscricao.ForeColor = System.Drawing.Color.Black
        Me.cmbTipoInscricao.FormattingEnabled = True
        Me.cmbTipoInscricao.IntegralHeight = False
        Me.cmbTipoInscricao.Location = New System.Drawing.Point(239, 93)
        Me.cmbTipoInscricao.Name = "cmbTipoInscricao"
        Me.cmbTipoInscricao.Size = New System.Drawing.Size(159, 23)
        Me.cmbTipoInscricao.TabIndex = 18
        '
        'frmCadastroFornecedor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(967, 523)
        Me.Controls.Add(Me.btnDuplicatas)
        Me.Controls.Add(Me.btnContatos)
        Me.Controls.Add(Me.btnComplemento)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.grpObservacao)
        Me.Controls.Add(Me.grpComprador)
        Me.Controls.Add(Me.grpGeral)
        Me.Controls.Add(Me.grpTelefones)
        Me.Controls.Add(Me.grpEndereco)
        Me.Controls.Add(Me.grpFornecedor)
        Me.Controls.Add(Me.Titulo1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmCadastroFornecedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpTelefones.ResumeLayout(False)
        Me.grpTelefones.PerformLayout()
        Me.grpEndereco.ResumeLayout(False)
        Me.grpEndereco.PerformLayout()
        Me.grpFornecedor.ResumeLayout(False)
        Me.grpFornecedor.PerformLayout()
        Me.grpGeral.ResumeLayout(False)
        Me.grpGeral.PerformLayout()
        Me.grpComprador.ResumeLayout(False)
        Me.grpComprador.PerformLayout()
        Me.grpObservacao.ResumeLayout(False)
        Me.grpObservacao.PerformLayout()
        Me.mnuPrincipal.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
