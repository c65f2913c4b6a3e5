<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaXml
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
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grpFiltros = New System.Windows.Forms.GroupBox()
        Me.txtChaveNfe = New System.Windows.Forms.MaskedTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtFornecedores = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkStatusCancelado = New System.Windows.Forms.CheckBox()
        Me.chkStatusOk = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtNumPedFinal = New System.Windows.Forms.MaskedTextBox()
        Me.txtNumPedInicial = New System.Windows.Forms.MaskedTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNumDocFinal = New System.Windows.Forms.MaskedTextBox()
        Me.txtNumDocInicial = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNumNfFinal = New System.Windows.Forms.MaskedTextBox()
        Me.txtNumNfInicial = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btIgualarData = New sa_glo_Componentes.Botao()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grdXmls = New System.Windows.Forms.DataGridView()
        Me.btConsultar = New sa_glo_Componentes.Botao()
        Me.BtLimpar = New sa_glo_Componentes.Botao()
        Me.btSair = New sa_glo_Componentes.Botao()
        Me.btnPlanilha = New sa_glo_Componentes.Botao()
        Me.txtSeparador = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.grpFiltros.SuspendLayout()
        CType(Me.grdXmls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(717, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Consulta Xml de NF-e Importado"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grpFiltros
        '
        Me.grpFiltros.Controls.Add(Me.txtChaveNfe)
        Me.grpFiltros.Controls.Add(Me.Label11)
        Me.grpFiltros.Controls.Add(Me.txtFornecedores)
        Me.grpFiltros.Controls.Add(Me.Label10)
        Me.grpFiltros.Controls.Add(Me.chkStatusCancelado)
        Me.grpFiltros.Controls.Add(Me.chkStatusOk)
        Me.grpFiltros.Controls.Add(Me.Label9)
        Me.grpFiltros.Controls.Add(Me.txtNumPedFinal)
        Me.grpFiltros.Controls.Add(Me.txtNumPedInicial)
        Me.grpFiltros.Controls.Add(Me.Label7)
        Me.grpFiltros.Controls.Add(Me.Label8)
        Me.grpFiltros.Controls.Add(Me.txtNumDocFinal)
        Me.grpFiltros.Controls.Add(Me.txtNumDocInicial)
        Me.grpFiltros.Controls.Add(Me.Label5)
        Me.grpFiltros.Controls.Add(Me.Label6)
        Me.grpFiltros.Controls.Add(Me.txtNumNfFinal)
        Me.grpFiltros.Controls.Add(Me.txtNumNfInicial)
        Me.grpFiltros.Controls.Add(Me.Label3)
        Me.grpFiltros.Controls.Add(Me.Label4)
        Me.grpFiltros.Controls.Add(Me.btIgualarData)
        Me.grpFiltros.Controls.Add(Me.dtpDataFinal)
        Me.grpFiltros.Controls.Add(Me.Label2)
        Me.grpFiltros.Controls.Add(Me.dtpDataInicial)
        Me.grpFiltros.Controls.Add(Me.Label1)
        Me.grpFiltros.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFiltros.ForeColor = System.Drawing.Color.Navy
        Me.grpFiltros.Location = New System.Drawing.Point(12, 62)
        Me.grpFiltros.Name = "grpFiltros"
        Me.grpFiltros.Size = New System.Drawing.Size(698, 129)
        Me.grpFiltros.TabIndex = 4
        Me.grpFiltros.TabStop = False
        Me.grpFiltros.Text = "Filtros"
        '
        'txtChaveNfe
        '
        Me.txtChaveNfe.ForeColor = System.Drawing.Color.Navy
        Me.txtChaveNfe.Location = New System.Drawing.Point(73, 99)
        Me.txtChaveNfe.Mask = "00000000000000000000000000000000000000000000"
        Me.txtChaveNfe.Name = "txtChaveNfe"
        Me.txtChaveNfe.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChaveNfe.Size = New System.Drawing.Size(354, 20)
        Me.txtChaveNfe.TabIndex = 37
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(6, 102)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(67, 14)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Chave NFe:"
        '
        'txtFornecedores
        '
        Me.txtFornecedores.ForeColor = System.Drawing.Color.Navy
        Me.txtFornecedores.Location = New System.Drawing.Point(421, 73)
        Me.txtFornecedores.Name = "txtFornecedores"
        Me.txtFornecedores.Size = New System.Drawing.Size(235, 20)
        Me.txtFornecedores.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(314, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 14)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "Fornecedores:"
        '
        'chkStatusCancelado
        '
        Me.chkStatusCancelado.AutoSize = True
        Me.chkStatusCancelado.Location = New System.Drawing.Point(172, 75)
        Me.chkStatusCancelado.Name = "chkStatusCancelado"
        Me.chkStatusCancelado.Size = New System.Drawing.Size(141, 18)
        Me.chkStatusCancelado.TabIndex = 34
        Me.chkStatusCancelado.Text = "Pedidos Cancelados."
        Me.chkStatusCancelado.UseVisualStyleBackColor = True
        '
        'chkStatusOk
        '
        Me.chkStatusOk.AutoSize = True
        Me.chkStatusOk.Location = New System.Drawing.Point(73, 75)
        Me.chkStatusOk.Name = "chkStatusOk"
        Me.chkStatusOk.Size = New System.Drawing.Size(92, 18)
        Me.chkStatusOk.TabIndex = 33
        Me.chkStatusOk.Text = "Pedidos Ok."
        Me.chkStatusOk.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(6, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 14)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Status:"
        '
        'txtNumPedFinal
        '
        Me.txtNumPedFinal.ForeColor = System.Drawing.Color.Navy
        Me.txtNumPedFinal.Location = New System.Drawing.Point(551, 47)
        Me.txtNumPedFinal.Mask = "000000000"
        Me.txtNumPedFinal.Name = "txtNumPedFinal"
        Me.txtNumPedFinal.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumPedFinal.Size = New System.Drawing.Size(105, 20)
        Me.txtNumPedFinal.TabIndex = 31
        '
        'txtNumPedInicial
        '
        Me.txtNumPedInicial.ForeColor = System.Drawing.Color.Navy
        Me.txtNumPedInicial.Location = New System.Drawing.Point(421, 47)
        Me.txtNumPedInicial.Mask = "000000000"
        Me.txtNumPedInicial.Name = "txtNumPedInicial"
        Me.txtNumPedInicial.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumPedInicial.Size = New System.Drawing.Size(105, 20)
        Me.txtNumPedInicial.TabIndex = 30
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(532, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 14)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "a"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(314, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 14)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Num. Pedido:"
        '
        'txtNumDocFinal
        '
        Me.txtNumDocFinal.ForeColor = System.Drawing.Color.Navy
        Me.txtNumDocFinal.Location = New System.Drawing.Point(203, 47)
        Me.txtNumDocFinal.Mask = "000000000"
        Me.txtNumDocFinal.Name = "txtNumDocFinal"
        Me.txtNumDocFinal.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumDocFinal.Size = New System.Drawing.Size(105, 20)
        Me.txtNumDocFinal.TabIndex = 27
        '
        'txtNumDocInicial
        '
        Me.txtNumDocInicial.ForeColor = System.Drawing.Color.Navy
        Me.txtNumDocInicial.Location = New System.Drawing.Point(73, 47)
        Me.txtNumDocInicial.Mask = "000000000"
        Me.txtNumDocInicial.Name = "txtNumDocInicial"
        Me.txtNumDocInicial.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumDocInicial.Size = New System.Drawing.Size(105, 20)
        Me.txtNumDocInicial.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(184, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 14)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "a"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(6, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 14)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Num. Doc:"
        '
        'txtNumNfFinal
        '
        Me.txtNumNfFinal.ForeColor = System.Drawing.Color.Navy
        Me.txtNumNfFinal.Location = New System.Drawing.Point(203, 21)
        Me.txtNumNfFinal.Mask = "000000000"
        Me.txtNumNfFinal.Name = "txtNumNfFinal"
        Me.txtNumNfFinal.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumNfFinal.Size = New System.Drawing.Size(105, 20)
        Me.txtNumNfFinal.TabIndex = 23
        '
        'txtNumNfInicial
        '
        Me.txtNumNfInicial.ForeColor = System.Drawing.Color.Navy
        Me.txtNumNfInicial.Location = New System.Drawing.Point(73, 21)
        Me.txtNumNfInicial.Mask = "000000000"
        Me.txtNumNfInicial.Name = "txtNumNfInicial"
        Me.txtNumNfInicial.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumNfInicial.Size = New System.Drawing.Size(105, 20)
        Me.txtNumNfInicial.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(184, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 14)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "a"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(6, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 14)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Num. NF:"
        '
        'btIgualarData
        '
        Me.btIgualarData.AlinharImagem = CType(4, sa_glo_Componentes.Botao.eAlinhar)
        Me.btIgualarData.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
        Me.btIgualarData.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btIgualarData.CorFonte = System.Drawing.Color.Navy
        Me.btIgualarData.CorFonteClick = System.Drawing.Color.Navy
        Me.btIgualarData.CorFonteFocus = System.Drawing.Color.Navy
        Me.btIgualarData.CorFonteHover = System.Drawing.Color.Navy
        Me.btIgualarData.CorFrente1 = System.Drawing.Color.White
        Me.btIgualarData.CorFrente2 = System.Drawing.Color.LightGray
        Me.btIgualarData.CorFrenteClick1 = System.Drawing.Color.White
        Me.btIgualarData.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btIgualarData.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btIgualarData.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btIgualarData.CorFrenteHover1 = System.Drawing.Color.White
        Me.btIgualarData.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btIgualarData.CorFundo = System.Drawing.Color.DarkGray
        Me.btIgualarData.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btIgualarData.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btIgualarData.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btIgualarData.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btIgualarData.CorSombraClick = System.Drawing.Color.Gray
        Me.btIgualarData.CorSombraFocus = System.Drawing.Color.Blue
        Me.btIgualarData.CorSombraHover = System.Drawing.Color.White
        Me.btIgualarData.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btIgualarData.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btIgualarData.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btIgualarData.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btIgualarData.Imagem = Nothing
        Me.btIgualarData.Location = New System.Drawing.Point(661, 20)
        Me.btIgualarData.Name = "btIgualarData"
        Me.btIgualarData.RedimensionarImagem = False
        Me.btIgualarData.Size = New System.Drawing.Size(27, 22)
        Me.btIgualarData.TabIndex = 16
        Me.btIgualarData.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btIgualarData.Texto = "="
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpDataFinal.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(551, 21)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(105, 20)
        Me.dtpDataFinal.TabIndex = 15
        Me.dtpDataFinal.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(532, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 14)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "a"
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpDataInicial.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(421, 21)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(105, 20)
        Me.dtpDataInicial.TabIndex = 12
        Me.dtpDataInicial.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(314, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 14)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Data da entrada:"
        '
        'grdXmls
        '
        Me.grdXmls.AllowUserToAddRows = False
        Me.grdXmls.AllowUserToDeleteRows = False
        Me.grdXmls.AllowUserToOrderColumns = True
        Me.grdXmls.BackgroundColor = System.Drawing.Color.White
        Me.grdXmls.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdXmls.Location = New System.Drawing.Point(12, 197)
        Me.grdXmls.Name = "grdXmls"
        Me.grdXmls.ReadOnly = True
        Me.grdXmls.RowHeadersVisible = False
        Me.grdXmls.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdXmls.Size = New System.Drawing.Size(698, 256)
        Me.grdXmls.TabIndex = 5
        '
        'btConsultar
        '
        Me.btConsultar.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btConsultar.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
        Me.btConsultar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btConsultar.CorFonte = System.Drawing.Color.Navy
        Me.btConsultar.CorFonteClick = System.Drawing.Color.Navy
        Me.btConsultar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btConsultar.CorFonteHover = System.Drawing.Color.Navy
        Me.btConsultar.CorFrente1 = System.Drawing.Color.White
        Me.btConsultar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btConsultar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btConsultar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btConsultar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btConsultar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btConsultar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btConsultar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btConsultar.CorFundo = System.Drawing.Color.DarkGray
        Me.btConsultar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btConsultar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btConsultar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btConsultar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btConsultar.CorSombraClick = System.Drawing.Color.Gray
        Me.btConsultar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btConsultar.CorSombraHover = System.Drawing.Color.White
        Me.btConsultar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConsultar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConsultar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConsultar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btConsultar.Imagem = My.Resources.Resources.Pesquisar
        Me.btConsultar.Location = New System.Drawing.Point(244, 459)
        Me.btConsultar.Name = "btConsultar"
        Me.btConsultar.RedimensionarImagem = True
        Me.btConsultar.Size = New System.Drawing.Size(112, 29)
        Me.btConsultar.TabIndex = 36
        Me.btConsultar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btConsultar.Texto = "     &Pesquisar"
        '
        'BtLimpar
        '
        Me.BtLimpar.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.BtLimpar.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
        Me.BtLimpar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtLimpar.CorFonte = System.Drawing.Color.Navy
        Me.BtLimpar.CorFonteClick = System.Drawing.Color.Navy
        Me.BtLimpar.CorFonteFocus = System.Drawing.Color.Navy
        Me.BtLimpar.CorFonteHover = System.Drawing.Color.Navy
        Me.BtLimpar.CorFrente1 = System.Drawing.Color.White
        Me.BtLimpar.CorFrente2 = System.Drawing.Color.LightGray
        Me.BtLimpar.CorFrenteClick1 = System.Drawing.Color.White
        Me.BtLimpar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.BtLimpar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.BtLimpar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.BtLimpar.CorFrenteHover1 = System.Drawing.Color.White
        Me.BtLimpar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.BtLimpar.CorFundo = System.Drawing.Color.DarkGray
        Me.BtLimpar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.BtLimpar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.BtLimpar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.BtLimpar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtLimpar.CorSombraClick = System.Drawing.Color.Gray
        Me.BtLimpar.CorSombraFocus = System.Drawing.Color.Blue
        Me.BtLimpar.CorSombraHover = System.Drawing.Color.White
        Me.BtLimpar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtLimpar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtLimpar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtLimpar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtLimpar.Imagem = My.Resources.Resources.Borracha
        Me.BtLimpar.Location = New System.Drawing.Point(362, 459)
        Me.BtLimpar.Name = "BtLimpar"
        Me.BtLimpar.RedimensionarImagem = True
        Me.BtLimpar.Size = New System.Drawing.Size(112, 29)
        Me.BtLimpar.TabIndex = 37
        Me.BtLimpar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.BtLimpar.Texto = "   &Limpar"
        '
        'btSair
        '
        Me.btSair.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btSair.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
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
        Me.btSair.Location = New System.Drawing.Point(598, 459)
        Me.btSair.Name = "btSair"
        Me.btSair.RedimensionarImagem = True
        Me.btSair.Size = New System.Drawing.Size(112, 29)
        Me.btSair.TabIndex = 39
        Me.btSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btSair.Texto = "  &Sair"
        '
        'btnPlanilha
        '
        Me.btnPlanilha.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnPlanilha.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnPlanilha.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPlanilha.CorFonte = System.Drawing.Color.Navy
        Me.btnPlanilha.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPlanilha.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPlanilha.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPlanilha.CorFrente1 = System.Drawing.Color.White
        Me.btnPlanilha.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPlanilha.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPlanilha.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPlanilha.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPlanilha.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPlanilha.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPlanilha.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPlanilha.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPlanilha.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPlanilha.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPlanilha.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPlanilha.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPlanilha.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPlanilha.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPlanilha.CorSombraHover = System.Drawing.Color.White
        Me.btnPlanilha.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPlanilha.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPlanilha.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPlanilha.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPlanilha.Imagem = My.Resources.Resources.Tabelas
        Me.btnPlanilha.Location = New System.Drawing.Point(480, 459)
        Me.btnPlanilha.Name = "btnPlanilha"
        Me.btnPlanilha.RedimensionarImagem = True
        Me.btnPlanilha.Size = New System.Drawing.Size(112, 29)
        Me.btnPlanilha.TabIndex = 38
        Me.btnPlanilha.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPlanilha.Texto = "     P&lanilha"
        '
        'txtSeparador
        '
        Me.txtSeparador.ForeColor = System.Drawing.Color.Navy
        Me.txtSeparador.Location = New System.Drawing.Point(154, 468)
        Me.txtSeparador.MaxLength = 1
        Me.txtSeparador.Name = "txtSeparador"
        Me.txtSeparador.Size = New System.Drawing.Size(84, 20)
        Me.txtSeparador.TabIndex = 39
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(20, 471)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(115, 14)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Separador da Planilha:"
        '
        'frmConsultaXml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(723, 500)
        Me.Controls.Add(Me.txtSeparador)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.btnPlanilha)
        Me.Controls.Add(Me.btSair)
        Me.Controls.Add(Me.grdXmls)
        Me.Controls.Add(Me.BtLimpar)
        Me.Controls.Add(Me.grpFiltros)
        Me.Controls.Add(Me.btConsultar)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsultaXml"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConsultaXml"
        Me.grpFiltros.ResumeLayout(False)
        Me.grpFiltros.PerformLayout()
        CType(Me.grdXmls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grpFiltros As System.Windows.Forms.GroupBox
    Friend WithEvents grdXmls As System.Windows.Forms.DataGridView
    Friend WithEvents txtNumNfFinal As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtNumNfInicial As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btIgualarData As sa_glo_Componentes.Botao
    Friend WithEvents dtpDataFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDataInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtNumPedFinal As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtNumPedInicial As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNumDocFinal As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtNumDocInicial As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btConsultar As sa_glo_Componentes.Botao
    Friend WithEvents chkStatusCancelado As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatusOk As System.Windows.Forms.CheckBox
    Friend WithEvents BtLimpar As sa_glo_Componentes.Botao
    Friend WithEvents btSair As sa_glo_Componentes.Botao
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFornecedores As System.Windows.Forms.TextBox
    Friend WithEvents btnPlanilha As sa_glo_Componentes.Botao
    Friend WithEvents txtChaveNfe As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSeparador As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
