<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsulta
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsulta))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grdClientes = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkDtAtu = New System.Windows.Forms.CheckBox()
        Me.chkDtIni = New System.Windows.Forms.CheckBox()
        Me.dtpDtAtuFim = New System.Windows.Forms.DateTimePicker()
        Me.dtpDtatuIni = New System.Windows.Forms.DateTimePicker()
        Me.dtpDtincFim = New System.Windows.Forms.DateTimePicker()
        Me.dtpDtIncINI = New System.Windows.Forms.DateTimePicker()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbxSemAtividade = New System.Windows.Forms.CheckBox()
        Me.gbVenRep = New System.Windows.Forms.GroupBox()
        Me.rbVendedor = New System.Windows.Forms.RadioButton()
        Me.rbRepresentante = New System.Windows.Forms.RadioButton()
        Me.txtCodigoRepresentanteFinal = New System.Windows.Forms.TextBox()
        Me.txtCodigoVendedorInicial = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCodigoRepresentanteInicial = New System.Windows.Forms.TextBox()
        Me.txtCodigoVendedorFinal = New System.Windows.Forms.TextBox()
        Me.cmbCidade = New System.Windows.Forms.ComboBox()
        Me.cmbPais = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbPessoa = New System.Windows.Forms.ComboBox()
        Me.txtCPFCNPJ = New System.Windows.Forms.TextBox()
        Me.lblCPFCNPJ = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtApelidoNomeFantasia = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtNomeRazaoSocial = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbAtividade = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbUF = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtInscricaoEstadual = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtClassificacaoABC = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCodigoFinal = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCodigoInicial = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        Me.mnuPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CapturarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AtualizaçãoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelecionarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteSelecionadoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodosOsClientesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteCompactadoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorVendedorRepComercialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorAtividadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MalaDiretaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblRegistrosLocalizados = New System.Windows.Forms.Label()
        Me.lblRegistros = New System.Windows.Forms.Label()
        CType(Me.grdClientes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbVenRep.SuspendLayout()
        Me.mnuPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Navy
        Me.Titulo.BordaAutomatica = True
        Me.Titulo.ComMenu = True
        Me.Titulo.Empresa = Nothing
        Me.Titulo.ExibeLogotipo = True
        Me.Titulo.ExibeRodape = True
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Menu = Nothing
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(886, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Consulta de Clientes"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grdClientes
        '
        Me.grdClientes.AllowUserToAddRows = False
        Me.grdClientes.AllowUserToDeleteRows = False
        Me.grdClientes.AllowUserToOrderColumns = True
        Me.grdClientes.AllowUserToResizeColumns = False
        Me.grdClientes.AllowUserToResizeRows = False
        Me.grdClientes.BackgroundColor = System.Drawing.Color.White
        Me.grdClientes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdClientes.Location = New System.Drawing.Point(12, 318)
        Me.grdClientes.Name = "grdClientes"
        Me.grdClientes.RowHeadersVisible = False
        Me.grdClientes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdClientes.Size = New System.Drawing.Size(868, 327)
        Me.grdClientes.TabIndex = 0
        Me.grdClientes.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.cbxSemAtividade)
        Me.GroupBox1.Controls.Add(Me.gbVenRep)
        Me.GroupBox1.Controls.Add(Me.cmbCidade)
        Me.GroupBox1.Controls.Add(Me.cmbPais)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbPessoa)
        Me.GroupBox1.Controls.Add(Me.txtCPFCNPJ)
        Me.GroupBox1.Controls.Add(Me.lblCPFCNPJ)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtApelidoNomeFantasia)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtNomeRazaoSocial)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmbAtividade)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cmbUF)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtInscricaoEstadual)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtClassificacaoABC)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtCodigoFinal)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtCodigoInicial)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnPesquisar)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(15, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(865, 250)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Consulta"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkDtAtu)
        Me.GroupBox2.Controls.Add(Me.chkDtIni)
        Me.GroupBox2.Controls.Add(Me.dtpDtAtuFim)
        Me.GroupBox2.Controls.Add(Me.dtpDtatuIni)
        Me.GroupBox2.Controls.Add(Me.dtpDtincFim)
        Me.GroupBox2.Controls.Add(Me.dtpDtIncINI)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(6, 190)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(729, 49)
        Me.GroupBox2.TabIndex = 49
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data de Inclusão / Atualização"
        '
        'chkDtAtu
        '
        Me.chkDtAtu.AutoSize = True
        Me.chkDtAtu.Location = New System.Drawing.Point(375, 26)
        Me.chkDtAtu.Name = "chkDtAtu"
        Me.chkDtAtu.Size = New System.Drawing.Size(15, 14)
        Me.chkDtAtu.TabIndex = 57
        Me.chkDtAtu.UseVisualStyleBackColor = True
        '
        'chkDtIni
        '
        Me.chkDtIni.AutoSize = True
        Me.chkDtIni.Location = New System.Drawing.Point(9, 28)
        Me.chkDtIni.Name = "chkDtIni"
        Me.chkDtIni.Size = New System.Drawing.Size(15, 14)
        Me.chkDtIni.TabIndex = 56
        Me.chkDtIni.UseVisualStyleBackColor = True
        '
        'dtpDtAtuFim
        '
        Me.dtpDtAtuFim.Enabled = False
        Me.dtpDtAtuFim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDtAtuFim.Location = New System.Drawing.Point(617, 23)
        Me.dtpDtAtuFim.Name = "dtpDtAtuFim"
        Me.dtpDtAtuFim.Size = New System.Drawing.Size(100, 21)
        Me.dtpDtAtuFim.TabIndex = 55
        Me.dtpDtAtuFim.Value = New Date(2018, 6, 21, 0, 0, 0, 0)
        '
        'dtpDtatuIni
        '
        Me.dtpDtatuIni.Enabled = False
        Me.dtpDtatuIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDtatuIni.Location = New System.Drawing.Point(495, 23)
        Me.dtpDtatuIni.Name = "dtpDtatuIni"
        Me.dtpDtatuIni.Size = New System.Drawing.Size(100, 21)
        Me.dtpDtatuIni.TabIndex = 54
        Me.dtpDtatuIni.Value = New Date(2018, 6, 21, 0, 0, 0, 0)
        '
        'dtpDtincFim
        '
        Me.dtpDtincFim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDtincFim.Location = New System.Drawing.Point(258, 22)
        Me.dtpDtincFim.Name = "dtpDtincFim"
        Me.dtpDtincFim.Size = New System.Drawing.Size(100, 21)
        Me.dtpDtincFim.TabIndex = 53
        Me.dtpDtincFim.Value = New Date(2018, 6, 21, 0, 0, 0, 0)
        '
        'dtpDtIncINI
        '
        Me.dtpDtIncINI.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDtIncINI.Location = New System.Drawing.Point(127, 22)
        Me.dtpDtIncINI.Name = "dtpDtIncINI"
        Me.dtpDtIncINI.Size = New System.Drawing.Size(100, 21)
        Me.dtpDtIncINI.TabIndex = 52
        Me.dtpDtIncINI.Value = New Date(2018, 6, 21, 0, 0, 0, 0)
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(392, 26)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 15)
        Me.Label17.TabIndex = 51
        Me.Label17.Text = "Data Atualização"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(30, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(84, 15)
        Me.Label16.TabIndex = 50
        Me.Label16.Text = "Data Inclusão"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(601, 27)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(14, 15)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "a"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(236, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(14, 15)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "a"
        '
        'cbxSemAtividade
        '
        Me.cbxSemAtividade.AutoSize = True
        Me.cbxSemAtividade.Location = New System.Drawing.Point(683, 100)
        Me.cbxSemAtividade.Name = "cbxSemAtividade"
        Me.cbxSemAtividade.Size = New System.Drawing.Size(111, 19)
        Me.cbxSemAtividade.TabIndex = 48
        Me.cbxSemAtividade.Text = "Sem Ativadade"
        Me.cbxSemAtividade.UseVisualStyleBackColor = True
        Me.cbxSemAtividade.Visible = False
        '
        'gbVenRep
        '
        Me.gbVenRep.Controls.Add(Me.rbVendedor)
        Me.gbVenRep.Controls.Add(Me.rbRepresentante)
        Me.gbVenRep.Controls.Add(Me.txtCodigoRepresentanteFinal)
        Me.gbVenRep.Controls.Add(Me.txtCodigoVendedorInicial)
        Me.gbVenRep.Controls.Add(Me.Label13)
        Me.gbVenRep.Controls.Add(Me.Label12)
        Me.gbVenRep.Controls.Add(Me.txtCodigoRepresentanteInicial)
        Me.gbVenRep.Controls.Add(Me.txtCodigoVendedorFinal)
        Me.gbVenRep.ForeColor = System.Drawing.Color.Navy
        Me.gbVenRep.Location = New System.Drawing.Point(6, 135)
        Me.gbVenRep.Name = "gbVenRep"
        Me.gbVenRep.Size = New System.Drawing.Size(782, 49)
        Me.gbVenRep.TabIndex = 47
        Me.gbVenRep.TabStop = False
        Me.gbVenRep.Text = "Vendedor / Rep. Comercial"
        '
        'rbVendedor
        '
        Me.rbVendedor.AutoSize = True
        Me.rbVendedor.Location = New System.Drawing.Point(6, 18)
        Me.rbVendedor.Name = "rbVendedor"
        Me.rbVendedor.Size = New System.Drawing.Size(68, 19)
        Me.rbVendedor.TabIndex = 48
        Me.rbVendedor.TabStop = True
        Me.rbVendedor.Text = "Interno:"
        Me.rbVendedor.UseVisualStyleBackColor = True
        '
        'rbRepresentante
        '
        Me.rbRepresentante.AutoSize = True
        Me.rbRepresentante.Location = New System.Drawing.Point(422, 18)
        Me.rbRepresentante.Name = "rbRepresentante"
        Me.rbRepresentante.Size = New System.Drawing.Size(72, 19)
        Me.rbRepresentante.TabIndex = 47
        Me.rbRepresentante.TabStop = True
        Me.rbRepresentante.Text = "Externo:"
        Me.rbRepresentante.UseVisualStyleBackColor = True
        '
        'txtCodigoRepresentanteFinal
        '
        Me.txtCodigoRepresentanteFinal.Location = New System.Drawing.Point(651, 17)
        Me.txtCodigoRepresentanteFinal.MaxLength = 16
        Me.txtCodigoRepresentanteFinal.Name = "txtCodigoRepresentanteFinal"
        Me.txtCodigoRepresentanteFinal.Size = New System.Drawing.Size(125, 21)
        Me.txtCodigoRepresentanteFinal.TabIndex = 46
        '
        'txtCodigoVendedorInicial
        '
        Me.txtCodigoVendedorInicial.Location = New System.Drawing.Point(80, 16)
        Me.txtCodigoVendedorInicial.MaxLength = 16
        Me.txtCodigoVendedorInicial.Name = "txtCodigoVendedorInicial"
        Me.txtCodigoVendedorInicial.Size = New System.Drawing.Size(125, 21)
        Me.txtCodigoVendedorInicial.TabIndex = 40
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(631, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(14, 15)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "a"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(211, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(14, 15)
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "a"
        '
        'txtCodigoRepresentanteInicial
        '
        Me.txtCodigoRepresentanteInicial.Location = New System.Drawing.Point(500, 17)
        Me.txtCodigoRepresentanteInicial.MaxLength = 16
        Me.txtCodigoRepresentanteInicial.Name = "txtCodigoRepresentanteInicial"
        Me.txtCodigoRepresentanteInicial.Size = New System.Drawing.Size(125, 21)
        Me.txtCodigoRepresentanteInicial.TabIndex = 44
        '
        'txtCodigoVendedorFinal
        '
        Me.txtCodigoVendedorFinal.Location = New System.Drawing.Point(231, 16)
        Me.txtCodigoVendedorFinal.MaxLength = 16
        Me.txtCodigoVendedorFinal.Name = "txtCodigoVendedorFinal"
        Me.txtCodigoVendedorFinal.Size = New System.Drawing.Size(125, 21)
        Me.txtCodigoVendedorFinal.TabIndex = 42
        '
        'cmbCidade
        '
        Me.cmbCidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCidade.FormattingEnabled = True
        Me.cmbCidade.Location = New System.Drawing.Point(256, 96)
        Me.cmbCidade.Name = "cmbCidade"
        Me.cmbCidade.Size = New System.Drawing.Size(177, 23)
        Me.cmbCidade.TabIndex = 38
        '
        'cmbPais
        '
        Me.cmbPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPais.FormattingEnabled = True
        Me.cmbPais.Location = New System.Drawing.Point(39, 96)
        Me.cmbPais.Name = "cmbPais"
        Me.cmbPais.Size = New System.Drawing.Size(93, 23)
        Me.cmbPais.TabIndex = 37
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 15)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "País:"
        '
        'cmbPessoa
        '
        Me.cmbPessoa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPessoa.FormattingEnabled = True
        Me.cmbPessoa.Location = New System.Drawing.Point(402, 16)
        Me.cmbPessoa.Name = "cmbPessoa"
        Me.cmbPessoa.Size = New System.Drawing.Size(108, 23)
        Me.cmbPessoa.TabIndex = 34
        '
        'txtCPFCNPJ
        '
        Me.txtCPFCNPJ.Location = New System.Drawing.Point(594, 16)
        Me.txtCPFCNPJ.MaxLength = 14
        Me.txtCPFCNPJ.Name = "txtCPFCNPJ"
        Me.txtCPFCNPJ.Size = New System.Drawing.Size(194, 21)
        Me.txtCPFCNPJ.TabIndex = 33
        '
        'lblCPFCNPJ
        '
        Me.lblCPFCNPJ.AutoSize = True
        Me.lblCPFCNPJ.Location = New System.Drawing.Point(516, 19)
        Me.lblCPFCNPJ.Name = "lblCPFCNPJ"
        Me.lblCPFCNPJ.Size = New System.Drawing.Size(72, 15)
        Me.lblCPFCNPJ.TabIndex = 32
        Me.lblCPFCNPJ.Text = "CPF / CNPJ:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(343, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 15)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Pessoa:"
        '
        'txtApelidoNomeFantasia
        '
        Me.txtApelidoNomeFantasia.Location = New System.Drawing.Point(158, 72)
        Me.txtApelidoNomeFantasia.MaxLength = 150
        Me.txtApelidoNomeFantasia.Name = "txtApelidoNomeFantasia"
        Me.txtApelidoNomeFantasia.Size = New System.Drawing.Size(421, 21)
        Me.txtApelidoNomeFantasia.TabIndex = 28
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 75)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(145, 15)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Apelido / Nome Fantasia:"
        '
        'txtNomeRazaoSocial
        '
        Me.txtNomeRazaoSocial.Location = New System.Drawing.Point(157, 45)
        Me.txtNomeRazaoSocial.MaxLength = 150
        Me.txtNomeRazaoSocial.Name = "txtNomeRazaoSocial"
        Me.txtNomeRazaoSocial.Size = New System.Drawing.Size(421, 21)
        Me.txtNomeRazaoSocial.TabIndex = 26
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 15)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Nome / Razão social:"
        '
        'cmbAtividade
        '
        Me.cmbAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAtividade.FormattingEnabled = True
        Me.cmbAtividade.Location = New System.Drawing.Point(501, 96)
        Me.cmbAtividade.Name = "cmbAtividade"
        Me.cmbAtividade.Size = New System.Drawing.Size(176, 23)
        Me.cmbAtividade.TabIndex = 24
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(438, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 15)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Atividade:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(202, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 15)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Cidade:"
        '
        'cmbUF
        '
        Me.cmbUF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUF.FormattingEnabled = True
        Me.cmbUF.Location = New System.Drawing.Point(158, 96)
        Me.cmbUF.Name = "cmbUF"
        Me.cmbUF.Size = New System.Drawing.Size(38, 23)
        Me.cmbUF.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(132, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 15)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "UF:"
        '
        'txtInscricaoEstadual
        '
        Me.txtInscricaoEstadual.Location = New System.Drawing.Point(680, 72)
        Me.txtInscricaoEstadual.MaxLength = 20
        Me.txtInscricaoEstadual.Name = "txtInscricaoEstadual"
        Me.txtInscricaoEstadual.Size = New System.Drawing.Size(108, 21)
        Me.txtInscricaoEstadual.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(585, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 15)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Insc. Estadual:"
        '
        'txtClassificacaoABC
        '
        Me.txtClassificacaoABC.Location = New System.Drawing.Point(705, 45)
        Me.txtClassificacaoABC.MaxLength = 1
        Me.txtClassificacaoABC.Name = "txtClassificacaoABC"
        Me.txtClassificacaoABC.Size = New System.Drawing.Size(83, 21)
        Me.txtClassificacaoABC.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(585, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Classificação ABC:"
        '
        'txtCodigoFinal
        '
        Me.txtCodigoFinal.Location = New System.Drawing.Point(212, 16)
        Me.txtCodigoFinal.MaxLength = 16
        Me.txtCodigoFinal.Name = "txtCodigoFinal"
        Me.txtCodigoFinal.Size = New System.Drawing.Size(125, 21)
        Me.txtCodigoFinal.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(192, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 15)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "a"
        '
        'txtCodigoInicial
        '
        Me.txtCodigoInicial.Location = New System.Drawing.Point(61, 16)
        Me.txtCodigoInicial.MaxLength = 16
        Me.txtCodigoInicial.Name = "txtCodigoInicial"
        Me.txtCodigoInicial.Size = New System.Drawing.Size(125, 21)
        Me.txtCodigoInicial.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 15)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Código:"
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPesquisar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPesquisar.CorFonte = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFrente1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPesquisar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPesquisar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPesquisar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPesquisar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPesquisar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPesquisar.CorSombraHover = System.Drawing.Color.White
        Me.btnPesquisar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.Imagem = My.Resources.Resources.Pesquisar
        Me.btnPesquisar.Location = New System.Drawing.Point(754, 206)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(105, 30)
        Me.btnPesquisar.TabIndex = 2
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisar.Texto = "   Pesquisar"
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CapturarToolStripMenuItem, Me.AtualizaçãoToolStripMenuItem1, Me.ImprimirToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.mnuPrincipal.Name = "mnuPrincipal"
        Me.mnuPrincipal.Size = New System.Drawing.Size(153, 114)
        '
        'CapturarToolStripMenuItem
        '
        Me.CapturarToolStripMenuItem.Name = "CapturarToolStripMenuItem"
        Me.CapturarToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CapturarToolStripMenuItem.Text = "&Capturar"
        '
        'AtualizaçãoToolStripMenuItem1
        '
        Me.AtualizaçãoToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NovoToolStripMenuItem, Me.SelecionarToolStripMenuItem})
        Me.AtualizaçãoToolStripMenuItem1.Name = "AtualizaçãoToolStripMenuItem1"
        Me.AtualizaçãoToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.AtualizaçãoToolStripMenuItem1.Text = "Atualização"
        '
        'NovoToolStripMenuItem
        '
        Me.NovoToolStripMenuItem.Name = "NovoToolStripMenuItem"
        Me.NovoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NovoToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.NovoToolStripMenuItem.Text = "Novo"
        '
        'SelecionarToolStripMenuItem
        '
        Me.SelecionarToolStripMenuItem.Name = "SelecionarToolStripMenuItem"
        Me.SelecionarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.SelecionarToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.SelecionarToolStripMenuItem.Text = "Selecionar"
        '
        'ImprimirToolStripMenuItem
        '
        Me.ImprimirToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClienteSelecionadoToolStripMenuItem, Me.TodosOsClientesToolStripMenuItem, Me.ClienteCompactadoToolStripMenuItem, Me.PorVendedorRepComercialToolStripMenuItem, Me.PorAtividadeToolStripMenuItem, Me.MalaDiretaToolStripMenuItem})
        Me.ImprimirToolStripMenuItem.Name = "ImprimirToolStripMenuItem"
        Me.ImprimirToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ImprimirToolStripMenuItem.Text = "Imprimir"
        '
        'ClienteSelecionadoToolStripMenuItem
        '
        Me.ClienteSelecionadoToolStripMenuItem.Name = "ClienteSelecionadoToolStripMenuItem"
        Me.ClienteSelecionadoToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.ClienteSelecionadoToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.ClienteSelecionadoToolStripMenuItem.Text = "Cliente Selecionado"
        '
        'TodosOsClientesToolStripMenuItem
        '
        Me.TodosOsClientesToolStripMenuItem.Name = "TodosOsClientesToolStripMenuItem"
        Me.TodosOsClientesToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.TodosOsClientesToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.TodosOsClientesToolStripMenuItem.Text = "Todos os Clientes"
        '
        'ClienteCompactadoToolStripMenuItem
        '
        Me.ClienteCompactadoToolStripMenuItem.Name = "ClienteCompactadoToolStripMenuItem"
        Me.ClienteCompactadoToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.ClienteCompactadoToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.ClienteCompactadoToolStripMenuItem.Text = "Cliente Compactado"
        '
        'PorVendedorRepComercialToolStripMenuItem
        '
        Me.PorVendedorRepComercialToolStripMenuItem.Name = "PorVendedorRepComercialToolStripMenuItem"
        Me.PorVendedorRepComercialToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.PorVendedorRepComercialToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.PorVendedorRepComercialToolStripMenuItem.Text = "Por Vendedor / Rep. Comercial"
        '
        'PorAtividadeToolStripMenuItem
        '
        Me.PorAtividadeToolStripMenuItem.Name = "PorAtividadeToolStripMenuItem"
        Me.PorAtividadeToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.PorAtividadeToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.PorAtividadeToolStripMenuItem.Text = "Clientes Por Atividade"
        '
        'MalaDiretaToolStripMenuItem
        '
        Me.MalaDiretaToolStripMenuItem.Name = "MalaDiretaToolStripMenuItem"
        Me.MalaDiretaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.MalaDiretaToolStripMenuItem.Size = New System.Drawing.Size(255, 22)
        Me.MalaDiretaToolStripMenuItem.Text = "Mala direta"
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SairToolStripMenuItem.Text = "&Sair"
        '
        'lblRegistrosLocalizados
        '
        Me.lblRegistrosLocalizados.AutoSize = True
        Me.lblRegistrosLocalizados.Location = New System.Drawing.Point(9, 658)
        Me.lblRegistrosLocalizados.Name = "lblRegistrosLocalizados"
        Me.lblRegistrosLocalizados.Size = New System.Drawing.Size(132, 14)
        Me.lblRegistrosLocalizados.TabIndex = 1
        Me.lblRegistrosLocalizados.Text = "Registros Localizados:"
        '
        'lblRegistros
        '
        Me.lblRegistros.AutoSize = True
        Me.lblRegistros.Location = New System.Drawing.Point(147, 658)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.Size = New System.Drawing.Size(0, 14)
        Me.lblRegistros.TabIndex = 11
        '
        'frmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(892, 696)
        Me.Controls.Add(Me.lblRegistros)
        Me.Controls.Add(Me.lblRegistrosLocalizados)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdClientes)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsulta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConsulta"
        CType(Me.grdClientes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbVenRep.ResumeLayout(False)
        Me.gbVenRep.PerformLayout()
        Me.mnuPrincipal.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents grdClientes As System.Windows.Forms.DataGridView
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblRegistrosLocalizados As System.Windows.Forms.Label
    Friend WithEvents CapturarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtClassificacaoABC As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoInicial As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtInscricaoEstadual As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbUF As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbAtividade As System.Windows.Forms.ComboBox
    Friend WithEvents txtNomeRazaoSocial As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtApelidoNomeFantasia As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblCPFCNPJ As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblRegistros As System.Windows.Forms.Label
    Friend WithEvents txtCPFCNPJ As System.Windows.Forms.TextBox
    Friend WithEvents cmbPessoa As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbPais As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCidade As System.Windows.Forms.ComboBox
    Friend WithEvents ImprimirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteSelecionadoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TodosOsClientesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MalaDiretaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteCompactadoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorVendedorRepComercialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorAtividadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AtualizaçãoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NovoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelecionarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtCodigoVendedorInicial As System.Windows.Forms.TextBox
    Friend WithEvents txtCodigoVendedorFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoRepresentanteFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoRepresentanteInicial As System.Windows.Forms.TextBox
    Friend WithEvents gbVenRep As System.Windows.Forms.GroupBox
    Friend WithEvents rbRepresentante As System.Windows.Forms.RadioButton
    Friend WithEvents rbVendedor As System.Windows.Forms.RadioButton
    Friend WithEvents cbxSemAtividade As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents dtpDtAtuFim As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDtatuIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDtincFim As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDtIncINI As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDtAtu As System.Windows.Forms.CheckBox
    Friend WithEvents chkDtIni As System.Windows.Forms.CheckBox
End Class
