<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRemessa
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemessa))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grdBoletos = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDuplicata = New System.Windows.Forms.CheckBox()
        Me.txtDuplicataFim = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDuplicataIni = New System.Windows.Forms.TextBox()
        Me.chkSelecionaTodos = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpDataGeracao = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grdTipoTitulo = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        Me.cbxBanco = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpVencimentoFim = New System.Windows.Forms.DateTimePicker()
        Me.dtpVencimentoIni = New System.Windows.Forms.DateTimePicker()
        Me.chkVencimento = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpEmissaoFim = New System.Windows.Forms.DateTimePicker()
        Me.dtpEmissaoIni = New System.Windows.Forms.DateTimePicker()
        Me.chkEmissao = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.btnGerar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.lblQuantidadeSelecionados = New System.Windows.Forms.Label()
        Me.lblQuantidadeEncontrados = New System.Windows.Forms.Label()
        Me.lblValorTotalEncontrados = New System.Windows.Forms.Label()
        Me.lblValorTotalSelecionados = New System.Windows.Forms.Label()
        Me.chkEnviados = New System.Windows.Forms.CheckBox()
        Me.chkNaoEnviados = New System.Windows.Forms.CheckBox()
        CType(Me.grdBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.grdTipoTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Navy
        Me.Titulo.BordaAutomatica = True
        Me.Titulo.ComMenu = False
        Me.Titulo.Empresa = 0
        Me.Titulo.ExibeLogotipo = True
        Me.Titulo.ExibeRodape = True
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Menu = Nothing
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(876, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Remessa"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grdBoletos
        '
        Me.grdBoletos.AllowUserToAddRows = False
        Me.grdBoletos.AllowUserToDeleteRows = False
        Me.grdBoletos.AllowUserToResizeRows = False
        Me.grdBoletos.BackgroundColor = System.Drawing.Color.White
        Me.grdBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBoletos.Location = New System.Drawing.Point(12, 261)
        Me.grdBoletos.Name = "grdBoletos"
        Me.grdBoletos.RowHeadersVisible = False
        Me.grdBoletos.Size = New System.Drawing.Size(861, 239)
        Me.grdBoletos.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkEnviados)
        Me.GroupBox1.Controls.Add(Me.chkNaoEnviados)
        Me.GroupBox1.Controls.Add(Me.chkDuplicata)
        Me.GroupBox1.Controls.Add(Me.txtDuplicataFim)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtDuplicataIni)
        Me.GroupBox1.Controls.Add(Me.chkSelecionaTodos)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.dtpDataGeracao)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnPesquisar)
        Me.GroupBox1.Controls.Add(Me.cbxBanco)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.dtpVencimentoFim)
        Me.GroupBox1.Controls.Add(Me.dtpVencimentoIni)
        Me.GroupBox1.Controls.Add(Me.chkVencimento)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.dtpEmissaoFim)
        Me.GroupBox1.Controls.Add(Me.dtpEmissaoIni)
        Me.GroupBox1.Controls.Add(Me.chkEmissao)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtCliente)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(861, 193)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filtros"
        '
        'chkDuplicata
        '
        Me.chkDuplicata.AutoSize = True
        Me.chkDuplicata.Location = New System.Drawing.Point(6, 131)
        Me.chkDuplicata.Name = "chkDuplicata"
        Me.chkDuplicata.Size = New System.Drawing.Size(79, 19)
        Me.chkDuplicata.TabIndex = 25
        Me.chkDuplicata.Text = "Duplicata"
        Me.chkDuplicata.UseVisualStyleBackColor = True
        '
        'txtDuplicataFim
        '
        Me.txtDuplicataFim.Enabled = False
        Me.txtDuplicataFim.Location = New System.Drawing.Point(233, 130)
        Me.txtDuplicataFim.Name = "txtDuplicataFim"
        Me.txtDuplicataFim.Size = New System.Drawing.Size(95, 21)
        Me.txtDuplicataFim.TabIndex = 24
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(213, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 15)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "à"
        '
        'txtDuplicataIni
        '
        Me.txtDuplicataIni.Enabled = False
        Me.txtDuplicataIni.Location = New System.Drawing.Point(112, 130)
        Me.txtDuplicataIni.Name = "txtDuplicataIni"
        Me.txtDuplicataIni.Size = New System.Drawing.Size(95, 21)
        Me.txtDuplicataIni.TabIndex = 22
        '
        'chkSelecionaTodos
        '
        Me.chkSelecionaTodos.AutoSize = True
        Me.chkSelecionaTodos.Location = New System.Drawing.Point(5, 168)
        Me.chkSelecionaTodos.Name = "chkSelecionaTodos"
        Me.chkSelecionaTodos.Size = New System.Drawing.Size(122, 19)
        Me.chkSelecionaTodos.TabIndex = 18
        Me.chkSelecionaTodos.Text = "Selecionar todos"
        Me.chkSelecionaTodos.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 15)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Data de Geração"
        '
        'dtpDataGeracao
        '
        Me.dtpDataGeracao.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpDataGeracao.Enabled = False
        Me.dtpDataGeracao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataGeracao.Location = New System.Drawing.Point(112, 49)
        Me.dtpDataGeracao.Name = "dtpDataGeracao"
        Me.dtpDataGeracao.Size = New System.Drawing.Size(95, 21)
        Me.dtpDataGeracao.TabIndex = 16
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.grdTipoTitulo)
        Me.GroupBox2.Location = New System.Drawing.Point(494, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(367, 175)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tipo de Título"
        '
        'grdTipoTitulo
        '
        Me.grdTipoTitulo.BackgroundColor = System.Drawing.Color.White
        Me.grdTipoTitulo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTipoTitulo.Location = New System.Drawing.Point(6, 20)
        Me.grdTipoTitulo.Name = "grdTipoTitulo"
        Me.grdTipoTitulo.Size = New System.Drawing.Size(355, 149)
        Me.grdTipoTitulo.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 15)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Banco"
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnPesquisar.Imagem = Global.sa_fin_Boleto.My.Resources.Resources.Pesquisar
        Me.btnPesquisar.Location = New System.Drawing.Point(389, 157)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(99, 30)
        Me.btnPesquisar.TabIndex = 15
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnPesquisar.Texto = "&Pesquisar"
        '
        'cbxBanco
        '
        Me.cbxBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxBanco.FormattingEnabled = True
        Me.cbxBanco.Location = New System.Drawing.Point(54, 20)
        Me.cbxBanco.Name = "cbxBanco"
        Me.cbxBanco.Size = New System.Drawing.Size(434, 23)
        Me.cbxBanco.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(213, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "à"
        '
        'dtpVencimentoFim
        '
        Me.dtpVencimentoFim.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpVencimentoFim.Enabled = False
        Me.dtpVencimentoFim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpVencimentoFim.Location = New System.Drawing.Point(233, 103)
        Me.dtpVencimentoFim.Name = "dtpVencimentoFim"
        Me.dtpVencimentoFim.Size = New System.Drawing.Size(95, 21)
        Me.dtpVencimentoFim.TabIndex = 10
        '
        'dtpVencimentoIni
        '
        Me.dtpVencimentoIni.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpVencimentoIni.Enabled = False
        Me.dtpVencimentoIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpVencimentoIni.Location = New System.Drawing.Point(112, 103)
        Me.dtpVencimentoIni.Name = "dtpVencimentoIni"
        Me.dtpVencimentoIni.Size = New System.Drawing.Size(95, 21)
        Me.dtpVencimentoIni.TabIndex = 9
        '
        'chkVencimento
        '
        Me.chkVencimento.AutoSize = True
        Me.chkVencimento.Location = New System.Drawing.Point(5, 106)
        Me.chkVencimento.Name = "chkVencimento"
        Me.chkVencimento.Size = New System.Drawing.Size(93, 19)
        Me.chkVencimento.TabIndex = 8
        Me.chkVencimento.Text = "Vencimento"
        Me.chkVencimento.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(213, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "à"
        '
        'dtpEmissaoFim
        '
        Me.dtpEmissaoFim.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpEmissaoFim.Enabled = False
        Me.dtpEmissaoFim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEmissaoFim.Location = New System.Drawing.Point(233, 76)
        Me.dtpEmissaoFim.Name = "dtpEmissaoFim"
        Me.dtpEmissaoFim.Size = New System.Drawing.Size(95, 21)
        Me.dtpEmissaoFim.TabIndex = 6
        '
        'dtpEmissaoIni
        '
        Me.dtpEmissaoIni.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpEmissaoIni.Enabled = False
        Me.dtpEmissaoIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEmissaoIni.Location = New System.Drawing.Point(112, 76)
        Me.dtpEmissaoIni.Name = "dtpEmissaoIni"
        Me.dtpEmissaoIni.Size = New System.Drawing.Size(95, 21)
        Me.dtpEmissaoIni.TabIndex = 5
        '
        'chkEmissao
        '
        Me.chkEmissao.AutoSize = True
        Me.chkEmissao.Location = New System.Drawing.Point(5, 80)
        Me.chkEmissao.Name = "chkEmissao"
        Me.chkEmissao.Size = New System.Drawing.Size(75, 19)
        Me.chkEmissao.TabIndex = 4
        Me.chkEmissao.Text = "Emissão"
        Me.chkEmissao.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(282, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Cliente"
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(389, 51)
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(95, 21)
        Me.txtCliente.TabIndex = 0
        '
        'btnGerar
        '
        Me.btnGerar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGerar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGerar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGerar.CorFonte = System.Drawing.Color.Navy
        Me.btnGerar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGerar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGerar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGerar.CorFrente1 = System.Drawing.Color.White
        Me.btnGerar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGerar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGerar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGerar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGerar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGerar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGerar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGerar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGerar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGerar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGerar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGerar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGerar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGerar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGerar.CorSombraHover = System.Drawing.Color.White
        Me.btnGerar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerar.Imagem = Global.sa_fin_Boleto.My.Resources.Resources.Boleto
        Me.btnGerar.Location = New System.Drawing.Point(679, 506)
        Me.btnGerar.Name = "btnGerar"
        Me.btnGerar.RedimensionarImagem = True
        Me.btnGerar.Size = New System.Drawing.Size(94, 30)
        Me.btnGerar.TabIndex = 16
        Me.btnGerar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnGerar.Texto = "    &Gerar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Imagem = Global.sa_fin_Boleto.My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(778, 506)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(94, 30)
        Me.btnSair.TabIndex = 17
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "  &Sair"
        '
        'lblQuantidadeSelecionados
        '
        Me.lblQuantidadeSelecionados.AutoSize = True
        Me.lblQuantidadeSelecionados.Location = New System.Drawing.Point(294, 506)
        Me.lblQuantidadeSelecionados.Name = "lblQuantidadeSelecionados"
        Me.lblQuantidadeSelecionados.Size = New System.Drawing.Size(168, 15)
        Me.lblQuantidadeSelecionados.TabIndex = 20
        Me.lblQuantidadeSelecionados.Text = "Quantidade Selecionados:  0"
        '
        'lblQuantidadeEncontrados
        '
        Me.lblQuantidadeEncontrados.AutoSize = True
        Me.lblQuantidadeEncontrados.Location = New System.Drawing.Point(14, 506)
        Me.lblQuantidadeEncontrados.Name = "lblQuantidadeEncontrados"
        Me.lblQuantidadeEncontrados.Size = New System.Drawing.Size(163, 15)
        Me.lblQuantidadeEncontrados.TabIndex = 19
        Me.lblQuantidadeEncontrados.Text = "Quantidade Encontrados:  0"
        '
        'lblValorTotalEncontrados
        '
        Me.lblValorTotalEncontrados.AutoSize = True
        Me.lblValorTotalEncontrados.Location = New System.Drawing.Point(14, 521)
        Me.lblValorTotalEncontrados.Name = "lblValorTotalEncontrados"
        Me.lblValorTotalEncontrados.Size = New System.Drawing.Size(157, 15)
        Me.lblValorTotalEncontrados.TabIndex = 21
        Me.lblValorTotalEncontrados.Text = "Valor Total Encontrados:  0"
        '
        'lblValorTotalSelecionados
        '
        Me.lblValorTotalSelecionados.AutoSize = True
        Me.lblValorTotalSelecionados.Location = New System.Drawing.Point(294, 521)
        Me.lblValorTotalSelecionados.Name = "lblValorTotalSelecionados"
        Me.lblValorTotalSelecionados.Size = New System.Drawing.Size(162, 15)
        Me.lblValorTotalSelecionados.TabIndex = 22
        Me.lblValorTotalSelecionados.Text = "Valor Total Selecionados:  0"
        '
        'chkEnviados
        '
        Me.chkEnviados.AutoSize = True
        Me.chkEnviados.Location = New System.Drawing.Point(260, 168)
        Me.chkEnviados.Name = "chkEnviados"
        Me.chkEnviados.Size = New System.Drawing.Size(77, 19)
        Me.chkEnviados.TabIndex = 27
        Me.chkEnviados.Text = "Enviados"
        Me.chkEnviados.UseVisualStyleBackColor = True
        '
        'chkNaoEnviados
        '
        Me.chkNaoEnviados.AutoSize = True
        Me.chkNaoEnviados.Checked = True
        Me.chkNaoEnviados.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNaoEnviados.Location = New System.Drawing.Point(152, 168)
        Me.chkNaoEnviados.Name = "chkNaoEnviados"
        Me.chkNaoEnviados.Size = New System.Drawing.Size(102, 19)
        Me.chkNaoEnviados.TabIndex = 26
        Me.chkNaoEnviados.Text = "Não Enviados"
        Me.chkNaoEnviados.UseVisualStyleBackColor = True
        '
        'frmRemessa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(882, 561)
        Me.Controls.Add(Me.lblValorTotalSelecionados)
        Me.Controls.Add(Me.lblValorTotalEncontrados)
        Me.Controls.Add(Me.lblQuantidadeSelecionados)
        Me.Controls.Add(Me.lblQuantidadeEncontrados)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnGerar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdBoletos)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRemessa"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmBoleto"
        CType(Me.grdBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.grdTipoTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents grdBoletos As DataGridView
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents dtpVencimentoFim As DateTimePicker
    Friend WithEvents dtpVencimentoIni As DateTimePicker
    Friend WithEvents chkVencimento As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents dtpEmissaoFim As DateTimePicker
    Friend WithEvents dtpEmissaoIni As DateTimePicker
    Friend WithEvents chkEmissao As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtCliente As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cbxBanco As ComboBox
    Friend WithEvents grdTipoTitulo As DataGridView
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents btnGerar As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents Label5 As Label
    Friend WithEvents dtpDataGeracao As DateTimePicker
    Friend WithEvents chkSelecionaTodos As CheckBox
    Friend WithEvents lblQuantidadeSelecionados As Label
    Friend WithEvents lblQuantidadeEncontrados As Label
    Friend WithEvents lblValorTotalEncontrados As Label
    Friend WithEvents lblValorTotalSelecionados As Label
    Friend WithEvents chkDuplicata As CheckBox
    Friend WithEvents txtDuplicataFim As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtDuplicataIni As TextBox
    Friend WithEvents chkEnviados As CheckBox
    Friend WithEvents chkNaoEnviados As CheckBox
End Class
