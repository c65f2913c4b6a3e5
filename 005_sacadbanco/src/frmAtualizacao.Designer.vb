<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtualizacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtualizacao))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.MenuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AtualizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimparTelaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TelaContatosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cmbRemessa = New System.Windows.Forms.ComboBox()
        Me.txtCarteira = New System.Windows.Forms.TextBox()
        Me.lbCarteira = New System.Windows.Forms.Label()
        Me.txtMora = New System.Windows.Forms.TextBox()
        Me.txtMulta = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cmbTipoDeMora = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtInstrucao04 = New System.Windows.Forms.TextBox()
        Me.txtInstrucao03 = New System.Windows.Forms.TextBox()
        Me.txtInstrucao02 = New System.Windows.Forms.TextBox()
        Me.txtInstrucao01 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtIntrucao = New System.Windows.Forms.TextBox()
        Me.txtPrazoDuplicata = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtIOC = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtCodigoMoeda = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtEspecie = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtServico = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtNumeroContrato = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtNossoNumero = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbConfigDaCopia = New System.Windows.Forms.ComboBox()
        Me.cmbTipodaConta = New System.Windows.Forms.ComboBox()
        Me.cmbConfigDoCheque = New System.Windows.Forms.ComboBox()
        Me.cmbIdentDaCobranca = New System.Windows.Forms.ComboBox()
        Me.txtContaContabil = New System.Windows.Forms.TextBox()
        Me.txtNumConta2 = New System.Windows.Forms.TextBox()
        Me.txtNumConta = New System.Windows.Forms.TextBox()
        Me.txtAgencia2 = New System.Windows.Forms.TextBox()
        Me.txtAgencia = New System.Windows.Forms.TextBox()
        Me.txtNomeAg = New System.Windows.Forms.TextBox()
        Me.txtPraca = New System.Windows.Forms.TextBox()
        Me.txtNomeBanco = New System.Windows.Forms.TextBox()
        Me.txtBanco2 = New System.Windows.Forms.TextBox()
        Me.txtBanco = New System.Windows.Forms.TextBox()
        Me.bntSair = New sa_glo_Componentes.Botao()
        Me.btnSalvar = New sa_glo_Componentes.Botao()
        Me.btnContatos = New sa_glo_Componentes.Botao()
        Me.MenuPrincipal.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = True
        Me.Titulo1.ContextMenuStrip = Me.MenuPrincipal
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Me.MenuPrincipal
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(768, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Atualização do Banco"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AtualizarToolStripMenuItem, Me.TelaContatosToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.MenuPrincipal.Name = "MenuPrincipal"
        Me.MenuPrincipal.Size = New System.Drawing.Size(147, 70)
        '
        'AtualizarToolStripMenuItem
        '
        Me.AtualizarToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalvarToolStripMenuItem, Me.LimparTelaToolStripMenuItem})
        Me.AtualizarToolStripMenuItem.Image = My.Resources.Resources.Atualizar
        Me.AtualizarToolStripMenuItem.Name = "AtualizarToolStripMenuItem"
        Me.AtualizarToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.AtualizarToolStripMenuItem.Text = "Atualizar"
        '
        'SalvarToolStripMenuItem
        '
        Me.SalvarToolStripMenuItem.Image = My.Resources.Resources.disk_blue
        Me.SalvarToolStripMenuItem.Name = "SalvarToolStripMenuItem"
        Me.SalvarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SalvarToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.SalvarToolStripMenuItem.Text = "Salvar"
        '
        'LimparTelaToolStripMenuItem
        '
        Me.LimparTelaToolStripMenuItem.Image = My.Resources.Resources.Borracha
        Me.LimparTelaToolStripMenuItem.Name = "LimparTelaToolStripMenuItem"
        Me.LimparTelaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.LimparTelaToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.LimparTelaToolStripMenuItem.Text = "Limpar tela"
        '
        'TelaContatosToolStripMenuItem
        '
        Me.TelaContatosToolStripMenuItem.Image = My.Resources.Resources.user1_mobilephone
        Me.TelaContatosToolStripMenuItem.Name = "TelaContatosToolStripMenuItem"
        Me.TelaContatosToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.TelaContatosToolStripMenuItem.Text = "Tela Contatos"
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Image = My.Resources.Resources.Sair
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.cmbRemessa)
        Me.GroupBox1.Controls.Add(Me.txtCarteira)
        Me.GroupBox1.Controls.Add(Me.lbCarteira)
        Me.GroupBox1.Controls.Add(Me.txtMora)
        Me.GroupBox1.Controls.Add(Me.txtMulta)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.cmbTipoDeMora)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.txtIntrucao)
        Me.GroupBox1.Controls.Add(Me.txtPrazoDuplicata)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.txtIOC)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.txtCodigoMoeda)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.txtEspecie)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtServico)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txtNumeroContrato)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtNossoNumero)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbConfigDaCopia)
        Me.GroupBox1.Controls.Add(Me.cmbTipodaConta)
        Me.GroupBox1.Controls.Add(Me.cmbConfigDoCheque)
        Me.GroupBox1.Controls.Add(Me.cmbIdentDaCobranca)
        Me.GroupBox1.Controls.Add(Me.txtContaContabil)
        Me.GroupBox1.Controls.Add(Me.txtNumConta2)
        Me.GroupBox1.Controls.Add(Me.txtNumConta)
        Me.GroupBox1.Controls.Add(Me.txtAgencia2)
        Me.GroupBox1.Controls.Add(Me.txtAgencia)
        Me.GroupBox1.Controls.Add(Me.txtNomeAg)
        Me.GroupBox1.Controls.Add(Me.txtPraca)
        Me.GroupBox1.Controls.Add(Me.txtNomeBanco)
        Me.GroupBox1.Controls.Add(Me.txtBanco2)
        Me.GroupBox1.Controls.Add(Me.txtBanco)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(14, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(745, 448)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(162, 270)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(59, 14)
        Me.Label23.TabIndex = 50
        Me.Label23.Text = "Remessa"
        Me.Label23.Visible = False
        '
        'cmbRemessa
        '
        Me.cmbRemessa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRemessa.FormattingEnabled = True
        Me.cmbRemessa.Location = New System.Drawing.Point(165, 287)
        Me.cmbRemessa.Name = "cmbRemessa"
        Me.cmbRemessa.Size = New System.Drawing.Size(555, 22)
        Me.cmbRemessa.TabIndex = 49
        Me.cmbRemessa.Visible = False
        '
        'txtCarteira
        '
        Me.txtCarteira.Location = New System.Drawing.Point(545, 239)
        Me.txtCarteira.MaxLength = 3
        Me.txtCarteira.Name = "txtCarteira"
        Me.txtCarteira.Size = New System.Drawing.Size(72, 20)
        Me.txtCarteira.TabIndex = 48
        '
        'lbCarteira
        '
        Me.lbCarteira.AutoSize = True
        Me.lbCarteira.Location = New System.Drawing.Point(542, 220)
        Me.lbCarteira.Name = "lbCarteira"
        Me.lbCarteira.Size = New System.Drawing.Size(51, 14)
        Me.lbCarteira.TabIndex = 47
        Me.lbCarteira.Text = "Carteira"
        '
        'txtMora
        '
        Me.txtMora.Location = New System.Drawing.Point(164, 240)
        Me.txtMora.MaxLength = 5
        Me.txtMora.Name = "txtMora"
        Me.txtMora.Size = New System.Drawing.Size(159, 20)
        Me.txtMora.TabIndex = 46
        '
        'txtMulta
        '
        Me.txtMulta.Location = New System.Drawing.Point(8, 238)
        Me.txtMulta.MaxLength = 5
        Me.txtMulta.Name = "txtMulta"
        Me.txtMulta.Size = New System.Drawing.Size(130, 20)
        Me.txtMulta.TabIndex = 45
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(342, 221)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(79, 14)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Tipo de Mora"
        '
        'cmbTipoDeMora
        '
        Me.cmbTipoDeMora.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoDeMora.FormattingEnabled = True
        Me.cmbTipoDeMora.Location = New System.Drawing.Point(345, 238)
        Me.cmbTipoDeMora.Name = "cmbTipoDeMora"
        Me.cmbTipoDeMora.Size = New System.Drawing.Size(175, 22)
        Me.cmbTipoDeMora.TabIndex = 28
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(162, 221)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 14)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "Mora"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 221)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 14)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "Multa"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtInstrucao04)
        Me.GroupBox2.Controls.Add(Me.txtInstrucao03)
        Me.GroupBox2.Controls.Add(Me.txtInstrucao02)
        Me.GroupBox2.Controls.Add(Me.txtInstrucao01)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(6, 319)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(730, 123)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Instruções"
        '
        'txtInstrucao04
        '
        Me.txtInstrucao04.Location = New System.Drawing.Point(7, 97)
        Me.txtInstrucao04.MaxLength = 50
        Me.txtInstrucao04.Name = "txtInstrucao04"
        Me.txtInstrucao04.Size = New System.Drawing.Size(707, 20)
        Me.txtInstrucao04.TabIndex = 25
        '
        'txtInstrucao03
        '
        Me.txtInstrucao03.Location = New System.Drawing.Point(7, 71)
        Me.txtInstrucao03.MaxLength = 50
        Me.txtInstrucao03.Name = "txtInstrucao03"
        Me.txtInstrucao03.Size = New System.Drawing.Size(707, 20)
        Me.txtInstrucao03.TabIndex = 24
        '
        'txtInstrucao02
        '
        Me.txtInstrucao02.Location = New System.Drawing.Point(7, 45)
        Me.txtInstrucao02.MaxLength = 50
        Me.txtInstrucao02.Name = "txtInstrucao02"
        Me.txtInstrucao02.Size = New System.Drawing.Size(707, 20)
        Me.txtInstrucao02.TabIndex = 23
        '
        'txtInstrucao01
        '
        Me.txtInstrucao01.Location = New System.Drawing.Point(7, 19)
        Me.txtInstrucao01.MaxLength = 50
        Me.txtInstrucao01.Name = "txtInstrucao01"
        Me.txtInstrucao01.Size = New System.Drawing.Size(707, 20)
        Me.txtInstrucao01.TabIndex = 22
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 272)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(117, 14)
        Me.Label21.TabIndex = 38
        Me.Label21.Text = "Código da instrução"
        '
        'txtIntrucao
        '
        Me.txtIntrucao.Location = New System.Drawing.Point(8, 289)
        Me.txtIntrucao.MaxLength = 4
        Me.txtIntrucao.Name = "txtIntrucao"
        Me.txtIntrucao.Size = New System.Drawing.Size(130, 20)
        Me.txtIntrucao.TabIndex = 29
        '
        'txtPrazoDuplicata
        '
        Me.txtPrazoDuplicata.Location = New System.Drawing.Point(8, 188)
        Me.txtPrazoDuplicata.MaxLength = 2
        Me.txtPrazoDuplicata.Name = "txtPrazoDuplicata"
        Me.txtPrazoDuplicata.Size = New System.Drawing.Size(130, 20)
        Me.txtPrazoDuplicata.TabIndex = 20
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 171)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 14)
        Me.Label20.TabIndex = 35
        Me.Label20.Text = "Prazo(Duplicata)"
        '
        'txtIOC
        '
        Me.txtIOC.Location = New System.Drawing.Point(545, 189)
        Me.txtIOC.MaxLength = 8
        Me.txtIOC.Name = "txtIOC"
        Me.txtIOC.Size = New System.Drawing.Size(71, 20)
        Me.txtIOC.TabIndex = 24
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(543, 172)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(74, 14)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "Valor do IOC"
        '
        'txtCodigoMoeda
        '
        Me.txtCodigoMoeda.Location = New System.Drawing.Point(437, 188)
        Me.txtCodigoMoeda.MaxLength = 1
        Me.txtCodigoMoeda.Name = "txtCodigoMoeda"
        Me.txtCodigoMoeda.Size = New System.Drawing.Size(34, 20)
        Me.txtCodigoMoeda.TabIndex = 23
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(434, 171)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 14)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "Codigo da Moeda"
        '
        'txtEspecie
        '
        Me.txtEspecie.Location = New System.Drawing.Point(348, 188)
        Me.txtEspecie.MaxLength = 2
        Me.txtEspecie.Name = "txtEspecie"
        Me.txtEspecie.Size = New System.Drawing.Size(62, 20)
        Me.txtEspecie.TabIndex = 22
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(346, 171)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(50, 14)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Especie"
        '
        'txtServico
        '
        Me.txtServico.Location = New System.Drawing.Point(632, 189)
        Me.txtServico.MaxLength = 2
        Me.txtServico.Name = "txtServico"
        Me.txtServico.Size = New System.Drawing.Size(49, 20)
        Me.txtServico.TabIndex = 25
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(629, 172)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(107, 14)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "Código do servico"
        '
        'txtNumeroContrato
        '
        Me.txtNumeroContrato.Location = New System.Drawing.Point(164, 188)
        Me.txtNumeroContrato.MaxLength = 10
        Me.txtNumeroContrato.Name = "txtNumeroContrato"
        Me.txtNumeroContrato.Size = New System.Drawing.Size(159, 20)
        Me.txtNumeroContrato.TabIndex = 21
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(164, 171)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(117, 14)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "Numero do contrato"
        '
        'txtNossoNumero
        '
        Me.txtNossoNumero.Location = New System.Drawing.Point(8, 135)
        Me.txtNossoNumero.MaxLength = 25
        Me.txtNossoNumero.Name = "txtNossoNumero"
        Me.txtNossoNumero.Size = New System.Drawing.Size(130, 20)
        Me.txtNossoNumero.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 14)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Nosso número"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(542, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 14)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Config. da Cópia"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(545, 67)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 14)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Tipo da Conta"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(342, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(37, 14)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Praça"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(345, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(92, 14)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Conta Corrente"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(543, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 14)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Config. do Cheque"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(343, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 14)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Ident. da Cobrança"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(161, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 14)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Nome"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(164, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 14)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Nome"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(162, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 14)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Conta Contábil"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 14)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Agência"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 14)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Banco"
        '
        'cmbConfigDaCopia
        '
        Me.cmbConfigDaCopia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConfigDaCopia.FormattingEnabled = True
        Me.cmbConfigDaCopia.Location = New System.Drawing.Point(545, 36)
        Me.cmbConfigDaCopia.Name = "cmbConfigDaCopia"
        Me.cmbConfigDaCopia.Size = New System.Drawing.Size(175, 22)
        Me.cmbConfigDaCopia.TabIndex = 5
        '
        'cmbTipodaConta
        '
        Me.cmbTipodaConta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipodaConta.FormattingEnabled = True
        Me.cmbTipodaConta.Location = New System.Drawing.Point(548, 83)
        Me.cmbTipodaConta.Name = "cmbTipodaConta"
        Me.cmbTipodaConta.Size = New System.Drawing.Size(175, 22)
        Me.cmbTipodaConta.TabIndex = 11
        '
        'cmbConfigDoCheque
        '
        Me.cmbConfigDoCheque.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConfigDoCheque.FormattingEnabled = True
        Me.cmbConfigDoCheque.Location = New System.Drawing.Point(546, 134)
        Me.cmbConfigDoCheque.Name = "cmbConfigDoCheque"
        Me.cmbConfigDoCheque.Size = New System.Drawing.Size(175, 22)
        Me.cmbConfigDoCheque.TabIndex = 19
        '
        'cmbIdentDaCobranca
        '
        Me.cmbIdentDaCobranca.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIdentDaCobranca.FormattingEnabled = True
        Me.cmbIdentDaCobranca.Location = New System.Drawing.Point(346, 133)
        Me.cmbIdentDaCobranca.Name = "cmbIdentDaCobranca"
        Me.cmbIdentDaCobranca.Size = New System.Drawing.Size(175, 22)
        Me.cmbIdentDaCobranca.TabIndex = 18
        '
        'txtContaContabil
        '
        Me.txtContaContabil.Location = New System.Drawing.Point(165, 135)
        Me.txtContaContabil.MaxLength = 20
        Me.txtContaContabil.Name = "txtContaContabil"
        Me.txtContaContabil.Size = New System.Drawing.Size(159, 20)
        Me.txtContaContabil.TabIndex = 17
        '
        'txtNumConta2
        '
        Me.txtNumConta2.Location = New System.Drawing.Point(493, 84)
        Me.txtNumConta2.MaxLength = 2
        Me.txtNumConta2.Name = "txtNumConta2"
        Me.txtNumConta2.Size = New System.Drawing.Size(27, 20)
        Me.txtNumConta2.TabIndex = 10
        '
        'txtNumConta
        '
        Me.txtNumConta.Location = New System.Drawing.Point(348, 84)
        Me.txtNumConta.MaxLength = 12
        Me.txtNumConta.Name = "txtNumConta"
        Me.txtNumConta.Size = New System.Drawing.Size(139, 20)
        Me.txtNumConta.TabIndex = 9
        '
        'txtAgencia2
        '
        Me.txtAgencia2.Location = New System.Drawing.Point(120, 84)
        Me.txtAgencia2.MaxLength = 1
        Me.txtAgencia2.Name = "txtAgencia2"
        Me.txtAgencia2.Size = New System.Drawing.Size(23, 20)
        Me.txtAgencia2.TabIndex = 7
        '
        'txtAgencia
        '
        Me.txtAgencia.Location = New System.Drawing.Point(10, 84)
        Me.txtAgencia.MaxLength = 5
        Me.txtAgencia.Name = "txtAgencia"
        Me.txtAgencia.Size = New System.Drawing.Size(102, 20)
        Me.txtAgencia.TabIndex = 6
        '
        'txtNomeAg
        '
        Me.txtNomeAg.Location = New System.Drawing.Point(167, 84)
        Me.txtNomeAg.MaxLength = 30
        Me.txtNomeAg.Name = "txtNomeAg"
        Me.txtNomeAg.Size = New System.Drawing.Size(159, 20)
        Me.txtNomeAg.TabIndex = 8
        '
        'txtPraca
        '
        Me.txtPraca.Location = New System.Drawing.Point(345, 37)
        Me.txtPraca.MaxLength = 15
        Me.txtPraca.Name = "txtPraca"
        Me.txtPraca.Size = New System.Drawing.Size(175, 20)
        Me.txtPraca.TabIndex = 4
        '
        'txtNomeBanco
        '
        Me.txtNomeBanco.Location = New System.Drawing.Point(164, 36)
        Me.txtNomeBanco.MaxLength = 30
        Me.txtNomeBanco.Name = "txtNomeBanco"
        Me.txtNomeBanco.Size = New System.Drawing.Size(166, 20)
        Me.txtNomeBanco.TabIndex = 3
        '
        'txtBanco2
        '
        Me.txtBanco2.Location = New System.Drawing.Point(117, 37)
        Me.txtBanco2.MaxLength = 1
        Me.txtBanco2.Name = "txtBanco2"
        Me.txtBanco2.Size = New System.Drawing.Size(23, 20)
        Me.txtBanco2.TabIndex = 2
        '
        'txtBanco
        '
        Me.txtBanco.Location = New System.Drawing.Point(7, 37)
        Me.txtBanco.MaxLength = 3
        Me.txtBanco.Name = "txtBanco"
        Me.txtBanco.Size = New System.Drawing.Size(102, 20)
        Me.txtBanco.TabIndex = 1
        '
        'bntSair
        '
        Me.bntSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.bntSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.bntSair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bntSair.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bntSair.CorFonte = System.Drawing.Color.Navy
        Me.bntSair.CorFonteClick = System.Drawing.Color.Navy
        Me.bntSair.CorFonteFocus = System.Drawing.Color.Navy
        Me.bntSair.CorFonteHover = System.Drawing.Color.Navy
        Me.bntSair.CorFrente1 = System.Drawing.Color.White
        Me.bntSair.CorFrente2 = System.Drawing.Color.LightGray
        Me.bntSair.CorFrenteClick1 = System.Drawing.Color.White
        Me.bntSair.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.bntSair.CorFrenteFocus1 = System.Drawing.Color.White
        Me.bntSair.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.bntSair.CorFrenteHover1 = System.Drawing.Color.White
        Me.bntSair.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.bntSair.CorFundo = System.Drawing.Color.DarkGray
        Me.bntSair.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.bntSair.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.bntSair.CorFundoHover = System.Drawing.Color.DarkGray
        Me.bntSair.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bntSair.CorSombraClick = System.Drawing.Color.Gray
        Me.bntSair.CorSombraFocus = System.Drawing.Color.Blue
        Me.bntSair.CorSombraHover = System.Drawing.Color.White
        Me.bntSair.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSair.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSair.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSair.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSair.Imagem = My.Resources.Resources.Sair
        Me.bntSair.Location = New System.Drawing.Point(628, 521)
        Me.bntSair.Name = "bntSair"
        Me.bntSair.RedimensionarImagem = True
        Me.bntSair.Size = New System.Drawing.Size(131, 31)
        Me.bntSair.TabIndex = 33
        Me.bntSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.bntSair.Texto = "&Sair"
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSalvar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSalvar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.btnSalvar.Imagem = My.Resources.Resources.disk_blue
        Me.btnSalvar.Location = New System.Drawing.Point(354, 521)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(131, 31)
        Me.btnSalvar.TabIndex = 31
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvar.Texto = "&Salvar"
        '
        'btnContatos
        '
        Me.btnContatos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnContatos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnContatos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.btnContatos.Imagem = My.Resources.Resources.user1_mobilephone
        Me.btnContatos.Location = New System.Drawing.Point(491, 521)
        Me.btnContatos.Name = "btnContatos"
        Me.btnContatos.RedimensionarImagem = True
        Me.btnContatos.Size = New System.Drawing.Size(131, 31)
        Me.btnContatos.TabIndex = 32
        Me.btnContatos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnContatos.Texto = "&Contatos"
        '
        'frmAtualizacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(774, 577)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.bntSair)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.btnContatos)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmAtualizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAtualizacao"
        Me.MenuPrincipal.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbConfigDoCheque As System.Windows.Forms.ComboBox
    Friend WithEvents cmbIdentDaCobranca As System.Windows.Forms.ComboBox
    Friend WithEvents txtContaContabil As System.Windows.Forms.TextBox
    Friend WithEvents txtNumConta2 As System.Windows.Forms.TextBox
    Friend WithEvents txtNumConta As System.Windows.Forms.TextBox
    Friend WithEvents txtAgencia2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAgencia As System.Windows.Forms.TextBox
    Friend WithEvents txtNomeAg As System.Windows.Forms.TextBox
    Friend WithEvents txtPraca As System.Windows.Forms.TextBox
    Friend WithEvents txtNomeBanco As System.Windows.Forms.TextBox
    Friend WithEvents txtBanco2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBanco As System.Windows.Forms.TextBox
    Friend WithEvents btnContatos As sa_glo_Componentes.Botao
    Friend WithEvents cmbConfigDaCopia As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTipodaConta As System.Windows.Forms.ComboBox
    Friend WithEvents btnSalvar As sa_glo_Componentes.Botao
    Friend WithEvents bntSair As sa_glo_Componentes.Botao
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEspecie As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtServico As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtNumeroContrato As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtNossoNumero As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtIOC As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoMoeda As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtPrazoDuplicata As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtIntrucao As System.Windows.Forms.TextBox
    Friend WithEvents MenuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AtualizarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimparTelaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TelaContatosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtInstrucao04 As System.Windows.Forms.TextBox
    Friend WithEvents txtInstrucao03 As System.Windows.Forms.TextBox
    Friend WithEvents txtInstrucao02 As System.Windows.Forms.TextBox
    Friend WithEvents txtInstrucao01 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cmbTipoDeMora As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtMora As System.Windows.Forms.TextBox
    Friend WithEvents txtMulta As System.Windows.Forms.TextBox
    Friend WithEvents lbCarteira As System.Windows.Forms.Label
    Friend WithEvents txtCarteira As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents cmbRemessa As ComboBox
End Class
