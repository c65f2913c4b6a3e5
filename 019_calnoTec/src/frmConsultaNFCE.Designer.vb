<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaNFCE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaNFCE))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grdNFCE = New System.Windows.Forms.DataGridView()
        Me.grpFiltros = New System.Windows.Forms.GroupBox()
        Me.chkNFE = New System.Windows.Forms.CheckBox()
        Me.chkContigencia = New System.Windows.Forms.CheckBox()
        Me.chkAberto = New System.Windows.Forms.CheckBox()
        Me.chkOlive = New System.Windows.Forms.CheckBox()
        Me.chkDevolucao = New System.Windows.Forms.CheckBox()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        Me.chkOutros = New System.Windows.Forms.CheckBox()
        Me.chkErro = New System.Windows.Forms.CheckBox()
        Me.chkCancelado = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkOk = New System.Windows.Forms.CheckBox()
        Me.txtNumPdv = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtVendedor = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSEQ = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSerieNFCE = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNumNFCE = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtChaveNFCE = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCopiar = New sa_glo_Componentes.Botao()
        Me.btnGerarDocumento = New sa_glo_Componentes.Botao()
        Me.btnBusca = New sa_glo_Componentes.Botao()
        Me.btnReimprimir = New sa_glo_Componentes.Botao()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.btnCapturar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnReenvio = New sa_glo_Componentes.Botao()
        Me.chkNFCE = New System.Windows.Forms.CheckBox()
        CType(Me.grdNFCE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFiltros.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(1002, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Consulta de NFC-e / NF-e"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grdNFCE
        '
        Me.grdNFCE.AllowUserToAddRows = False
        Me.grdNFCE.AllowUserToDeleteRows = False
        Me.grdNFCE.AllowUserToResizeRows = False
        Me.grdNFCE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNFCE.BackgroundColor = System.Drawing.Color.White
        Me.grdNFCE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNFCE.Location = New System.Drawing.Point(12, 163)
        Me.grdNFCE.Name = "grdNFCE"
        Me.grdNFCE.RowHeadersVisible = False
        Me.grdNFCE.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdNFCE.Size = New System.Drawing.Size(984, 349)
        Me.grdNFCE.TabIndex = 15
        '
        'grpFiltros
        '
        Me.grpFiltros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFiltros.Controls.Add(Me.chkNFCE)
        Me.grpFiltros.Controls.Add(Me.chkNFE)
        Me.grpFiltros.Controls.Add(Me.chkContigencia)
        Me.grpFiltros.Controls.Add(Me.chkAberto)
        Me.grpFiltros.Controls.Add(Me.chkOlive)
        Me.grpFiltros.Controls.Add(Me.chkDevolucao)
        Me.grpFiltros.Controls.Add(Me.btnPesquisar)
        Me.grpFiltros.Controls.Add(Me.chkOutros)
        Me.grpFiltros.Controls.Add(Me.chkErro)
        Me.grpFiltros.Controls.Add(Me.chkCancelado)
        Me.grpFiltros.Controls.Add(Me.Label10)
        Me.grpFiltros.Controls.Add(Me.chkOk)
        Me.grpFiltros.Controls.Add(Me.txtNumPdv)
        Me.grpFiltros.Controls.Add(Me.Label9)
        Me.grpFiltros.Controls.Add(Me.txtVendedor)
        Me.grpFiltros.Controls.Add(Me.Label8)
        Me.grpFiltros.Controls.Add(Me.txtCliente)
        Me.grpFiltros.Controls.Add(Me.Label7)
        Me.grpFiltros.Controls.Add(Me.dtpDataFinal)
        Me.grpFiltros.Controls.Add(Me.Label6)
        Me.grpFiltros.Controls.Add(Me.dtpDataInicial)
        Me.grpFiltros.Controls.Add(Me.Label5)
        Me.grpFiltros.Controls.Add(Me.txtSEQ)
        Me.grpFiltros.Controls.Add(Me.Label4)
        Me.grpFiltros.Controls.Add(Me.txtSerieNFCE)
        Me.grpFiltros.Controls.Add(Me.Label3)
        Me.grpFiltros.Controls.Add(Me.txtNumNFCE)
        Me.grpFiltros.Controls.Add(Me.Label2)
        Me.grpFiltros.Controls.Add(Me.txtChaveNFCE)
        Me.grpFiltros.Controls.Add(Me.Label1)
        Me.grpFiltros.ForeColor = System.Drawing.Color.Navy
        Me.grpFiltros.Location = New System.Drawing.Point(12, 62)
        Me.grpFiltros.Name = "grpFiltros"
        Me.grpFiltros.Size = New System.Drawing.Size(984, 95)
        Me.grpFiltros.TabIndex = 2
        Me.grpFiltros.TabStop = False
        Me.grpFiltros.Text = "Filtros"
        '
        'chkNFE
        '
        Me.chkNFE.AutoSize = True
        Me.chkNFE.Location = New System.Drawing.Point(846, 16)
        Me.chkNFE.Name = "chkNFE"
        Me.chkNFE.Size = New System.Drawing.Size(47, 19)
        Me.chkNFE.TabIndex = 24
        Me.chkNFE.Text = "NFE"
        Me.chkNFE.UseVisualStyleBackColor = True
        '
        'chkContigencia
        '
        Me.chkContigencia.AutoSize = True
        Me.chkContigencia.Location = New System.Drawing.Point(454, 71)
        Me.chkContigencia.Name = "chkContigencia"
        Me.chkContigencia.Size = New System.Drawing.Size(93, 19)
        Me.chkContigencia.TabIndex = 23
        Me.chkContigencia.Text = "Contigência"
        Me.chkContigencia.UseVisualStyleBackColor = True
        '
        'chkAberto
        '
        Me.chkAberto.AutoSize = True
        Me.chkAberto.Location = New System.Drawing.Point(93, 71)
        Me.chkAberto.Name = "chkAberto"
        Me.chkAberto.Size = New System.Drawing.Size(64, 19)
        Me.chkAberto.TabIndex = 22
        Me.chkAberto.Text = "Aberto"
        Me.chkAberto.UseVisualStyleBackColor = True
        '
        'chkOlive
        '
        Me.chkOlive.AutoSize = True
        Me.chkOlive.Location = New System.Drawing.Point(620, 71)
        Me.chkOlive.Name = "chkOlive"
        Me.chkOlive.Size = New System.Drawing.Size(54, 19)
        Me.chkOlive.TabIndex = 21
        Me.chkOlive.Text = "Olive"
        Me.chkOlive.UseVisualStyleBackColor = True
        '
        'chkDevolucao
        '
        Me.chkDevolucao.AutoSize = True
        Me.chkDevolucao.Location = New System.Drawing.Point(363, 71)
        Me.chkDevolucao.Name = "chkDevolucao"
        Me.chkDevolucao.Size = New System.Drawing.Size(85, 19)
        Me.chkDevolucao.TabIndex = 20
        Me.chkDevolucao.Text = "Devolução"
        Me.chkDevolucao.UseVisualStyleBackColor = True
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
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
        Me.btnPesquisar.Imagem = My.Resources.Resources.view
        Me.btnPesquisar.Location = New System.Drawing.Point(854, 56)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(109, 31)
        Me.btnPesquisar.TabIndex = 14
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisar.Texto = "     &Pesquisar"
        '
        'chkOutros
        '
        Me.chkOutros.AutoSize = True
        Me.chkOutros.Location = New System.Drawing.Point(549, 71)
        Me.chkOutros.Name = "chkOutros"
        Me.chkOutros.Size = New System.Drawing.Size(65, 19)
        Me.chkOutros.TabIndex = 13
        Me.chkOutros.Text = "Outros"
        Me.chkOutros.UseVisualStyleBackColor = True
        '
        'chkErro
        '
        Me.chkErro.AutoSize = True
        Me.chkErro.Location = New System.Drawing.Point(307, 71)
        Me.chkErro.Name = "chkErro"
        Me.chkErro.Size = New System.Drawing.Size(50, 19)
        Me.chkErro.TabIndex = 12
        Me.chkErro.Text = "Erro"
        Me.chkErro.UseVisualStyleBackColor = True
        '
        'chkCancelado
        '
        Me.chkCancelado.AutoSize = True
        Me.chkCancelado.Location = New System.Drawing.Point(211, 71)
        Me.chkCancelado.Name = "chkCancelado"
        Me.chkCancelado.Size = New System.Drawing.Size(86, 19)
        Me.chkCancelado.TabIndex = 11
        Me.chkCancelado.Text = "Cancelado"
        Me.chkCancelado.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 15)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Situação:"
        '
        'chkOk
        '
        Me.chkOk.AutoSize = True
        Me.chkOk.Location = New System.Drawing.Point(163, 71)
        Me.chkOk.Name = "chkOk"
        Me.chkOk.Size = New System.Drawing.Size(42, 19)
        Me.chkOk.TabIndex = 10
        Me.chkOk.Text = "Ok"
        Me.chkOk.UseVisualStyleBackColor = True
        '
        'txtNumPdv
        '
        Me.txtNumPdv.Location = New System.Drawing.Point(570, 46)
        Me.txtNumPdv.Name = "txtNumPdv"
        Me.txtNumPdv.Size = New System.Drawing.Size(75, 21)
        Me.txtNumPdv.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(489, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 15)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Num. PDV:"
        '
        'txtVendedor
        '
        Me.txtVendedor.Location = New System.Drawing.Point(387, 46)
        Me.txtVendedor.Name = "txtVendedor"
        Me.txtVendedor.Size = New System.Drawing.Size(96, 21)
        Me.txtVendedor.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(317, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 15)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Vendedor:"
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(732, 46)
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(96, 21)
        Me.txtCliente.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(672, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 15)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Cliente:"
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(215, 44)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(96, 21)
        Me.dtpDataFinal.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(195, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "a"
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(93, 44)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(96, 21)
        Me.dtpDataInicial.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Período:"
        '
        'txtSEQ
        '
        Me.txtSEQ.Location = New System.Drawing.Point(732, 17)
        Me.txtSEQ.Name = "txtSEQ"
        Me.txtSEQ.Size = New System.Drawing.Size(96, 21)
        Me.txtSEQ.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(651, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Documento:"
        '
        'txtSerieNFCE
        '
        Me.txtSerieNFCE.Location = New System.Drawing.Point(610, 17)
        Me.txtSerieNFCE.Name = "txtSerieNFCE"
        Me.txtSerieNFCE.Size = New System.Drawing.Size(35, 21)
        Me.txtSerieNFCE.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(564, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Série:"
        '
        'txtNumNFCE
        '
        Me.txtNumNFCE.Location = New System.Drawing.Point(465, 17)
        Me.txtNumNFCE.Name = "txtNumNFCE"
        Me.txtNumNFCE.Size = New System.Drawing.Size(94, 21)
        Me.txtNumNFCE.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(404, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Número:"
        '
        'txtChaveNFCE
        '
        Me.txtChaveNFCE.Location = New System.Drawing.Point(93, 17)
        Me.txtChaveNFCE.MaxLength = 44
        Me.txtChaveNFCE.Name = "txtChaveNFCE"
        Me.txtChaveNFCE.Size = New System.Drawing.Size(305, 21)
        Me.txtChaveNFCE.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Chave:"
        '
        'btnCopiar
        '
        Me.btnCopiar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnCopiar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnCopiar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopiar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCopiar.CorFonte = System.Drawing.Color.Navy
        Me.btnCopiar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCopiar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCopiar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCopiar.CorFrente1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCopiar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCopiar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCopiar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCopiar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCopiar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCopiar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCopiar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCopiar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCopiar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCopiar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCopiar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCopiar.CorSombraHover = System.Drawing.Color.White
        Me.btnCopiar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCopiar.Imagem = My.Resources.Resources.Copiar
        Me.btnCopiar.Location = New System.Drawing.Point(714, 518)
        Me.btnCopiar.Name = "btnCopiar"
        Me.btnCopiar.RedimensionarImagem = True
        Me.btnCopiar.Size = New System.Drawing.Size(91, 31)
        Me.btnCopiar.TabIndex = 25
        Me.btnCopiar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCopiar.Texto = "      C&opiar"
        '
        'btnGerarDocumento
        '
        Me.btnGerarDocumento.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnGerarDocumento.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnGerarDocumento.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGerarDocumento.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGerarDocumento.CorFonte = System.Drawing.Color.Navy
        Me.btnGerarDocumento.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGerarDocumento.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGerarDocumento.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGerarDocumento.CorFrente1 = System.Drawing.Color.White
        Me.btnGerarDocumento.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGerarDocumento.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGerarDocumento.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGerarDocumento.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGerarDocumento.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGerarDocumento.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGerarDocumento.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGerarDocumento.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGerarDocumento.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGerarDocumento.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGerarDocumento.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGerarDocumento.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGerarDocumento.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGerarDocumento.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGerarDocumento.CorSombraHover = System.Drawing.Color.White
        Me.btnGerarDocumento.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarDocumento.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarDocumento.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarDocumento.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarDocumento.Imagem = CType(resources.GetObject("btnGerarDocumento.Imagem"), System.Drawing.Image)
        Me.btnGerarDocumento.Location = New System.Drawing.Point(128, 518)
        Me.btnGerarDocumento.Name = "btnGerarDocumento"
        Me.btnGerarDocumento.RedimensionarImagem = True
        Me.btnGerarDocumento.Size = New System.Drawing.Size(144, 31)
        Me.btnGerarDocumento.TabIndex = 21
        Me.btnGerarDocumento.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnGerarDocumento.Texto = "&Gerar Documento"
        '
        'btnBusca
        '
        Me.btnBusca.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnBusca.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnBusca.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBusca.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBusca.CorFonte = System.Drawing.Color.Navy
        Me.btnBusca.CorFonteClick = System.Drawing.Color.Navy
        Me.btnBusca.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnBusca.CorFonteHover = System.Drawing.Color.Navy
        Me.btnBusca.CorFrente1 = System.Drawing.Color.White
        Me.btnBusca.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnBusca.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnBusca.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnBusca.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnBusca.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnBusca.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnBusca.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnBusca.CorFundo = System.Drawing.Color.DarkGray
        Me.btnBusca.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnBusca.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnBusca.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnBusca.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnBusca.CorSombraClick = System.Drawing.Color.Gray
        Me.btnBusca.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnBusca.CorSombraHover = System.Drawing.Color.White
        Me.btnBusca.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBusca.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBusca.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBusca.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBusca.Imagem = My.Resources.Resources.Visualizar
        Me.btnBusca.Location = New System.Drawing.Point(499, 518)
        Me.btnBusca.Name = "btnBusca"
        Me.btnBusca.RedimensionarImagem = True
        Me.btnBusca.Size = New System.Drawing.Size(93, 31)
        Me.btnBusca.TabIndex = 23
        Me.btnBusca.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnBusca.Texto = "     &Buscar"
        '
        'btnReimprimir
        '
        Me.btnReimprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnReimprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnReimprimir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReimprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnReimprimir.CorFonte = System.Drawing.Color.Navy
        Me.btnReimprimir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnReimprimir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnReimprimir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnReimprimir.CorFrente1 = System.Drawing.Color.White
        Me.btnReimprimir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnReimprimir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnReimprimir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnReimprimir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnReimprimir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnReimprimir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnReimprimir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnReimprimir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnReimprimir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnReimprimir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnReimprimir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnReimprimir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnReimprimir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnReimprimir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnReimprimir.CorSombraHover = System.Drawing.Color.White
        Me.btnReimprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReimprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReimprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReimprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReimprimir.Imagem = My.Resources.Resources.Impressora
        Me.btnReimprimir.Location = New System.Drawing.Point(598, 518)
        Me.btnReimprimir.Name = "btnReimprimir"
        Me.btnReimprimir.RedimensionarImagem = True
        Me.btnReimprimir.Size = New System.Drawing.Size(110, 31)
        Me.btnReimprimir.TabIndex = 24
        Me.btnReimprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnReimprimir.Texto = "     &Reimprimir"
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCancelar.CorFonte = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCancelar.CorFrente1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCancelar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCancelar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCancelar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancelar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCancelar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCancelar.CorSombraHover = System.Drawing.Color.White
        Me.btnCancelar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.Imagem = My.Resources.Resources.document_delete
        Me.btnCancelar.Location = New System.Drawing.Point(278, 518)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(101, 31)
        Me.btnCancelar.TabIndex = 22
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "   Canc&elar"
        '
        'btnCapturar
        '
        Me.btnCapturar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnCapturar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnCapturar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCapturar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCapturar.CorFonte = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCapturar.CorFrente1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCapturar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCapturar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCapturar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCapturar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCapturar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCapturar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCapturar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCapturar.CorSombraHover = System.Drawing.Color.White
        Me.btnCapturar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.Imagem = My.Resources.Resources.Captura
        Me.btnCapturar.Location = New System.Drawing.Point(811, 518)
        Me.btnCapturar.Name = "btnCapturar"
        Me.btnCapturar.RedimensionarImagem = True
        Me.btnCapturar.Size = New System.Drawing.Size(94, 31)
        Me.btnCapturar.TabIndex = 26
        Me.btnCapturar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCapturar.Texto = "      &Capturar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnSair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.btnSair.Location = New System.Drawing.Point(911, 518)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(85, 31)
        Me.btnSair.TabIndex = 27
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'btnReenvio
        '
        Me.btnReenvio.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Top
        Me.btnReenvio.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnReenvio.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReenvio.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnReenvio.CorFonte = System.Drawing.Color.Navy
        Me.btnReenvio.CorFonteClick = System.Drawing.Color.Navy
        Me.btnReenvio.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnReenvio.CorFonteHover = System.Drawing.Color.Navy
        Me.btnReenvio.CorFrente1 = System.Drawing.Color.White
        Me.btnReenvio.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnReenvio.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnReenvio.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnReenvio.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnReenvio.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnReenvio.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnReenvio.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnReenvio.CorFundo = System.Drawing.Color.DarkGray
        Me.btnReenvio.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnReenvio.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnReenvio.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnReenvio.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnReenvio.CorSombraClick = System.Drawing.Color.Gray
        Me.btnReenvio.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnReenvio.CorSombraHover = System.Drawing.Color.White
        Me.btnReenvio.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReenvio.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReenvio.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReenvio.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnReenvio.Imagem = My.Resources.Resources.Atualizar
        Me.btnReenvio.Location = New System.Drawing.Point(385, 518)
        Me.btnReenvio.Name = "btnReenvio"
        Me.btnReenvio.RedimensionarImagem = True
        Me.btnReenvio.Size = New System.Drawing.Size(106, 31)
        Me.btnReenvio.TabIndex = 28
        Me.btnReenvio.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnReenvio.Texto = "   Re-En&viar"
        '
        'chkNFCE
        '
        Me.chkNFCE.AutoSize = True
        Me.chkNFCE.Location = New System.Drawing.Point(920, 16)
        Me.chkNFCE.Name = "chkNFCE"
        Me.chkNFCE.Size = New System.Drawing.Size(55, 19)
        Me.chkNFCE.TabIndex = 25
        Me.chkNFCE.Text = "NFCE"
        Me.chkNFCE.UseVisualStyleBackColor = True
        '
        'frmConsultaNFCE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 573)
        Me.Controls.Add(Me.btnReenvio)
        Me.Controls.Add(Me.btnCopiar)
        Me.Controls.Add(Me.btnGerarDocumento)
        Me.Controls.Add(Me.btnBusca)
        Me.Controls.Add(Me.btnReimprimir)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnCapturar)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grpFiltros)
        Me.Controls.Add(Me.grdNFCE)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsultaNFCE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConsultaNFCE"
        CType(Me.grdNFCE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFiltros.ResumeLayout(False)
        Me.grpFiltros.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grdNFCE As System.Windows.Forms.DataGridView
    Friend WithEvents grpFiltros As GroupBox
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents btnCapturar As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnReimprimir As sa_glo_Componentes.Botao
    Friend WithEvents txtSEQ As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtSerieNFCE As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtNumNFCE As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtChaveNFCE As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtCliente As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents dtpDataFinal As DateTimePicker
    Friend WithEvents Label6 As Label
    Friend WithEvents dtpDataInicial As DateTimePicker
    Friend WithEvents txtVendedor As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents chkOutros As CheckBox
    Friend WithEvents chkErro As CheckBox
    Friend WithEvents chkCancelado As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents chkOk As CheckBox
    Friend WithEvents txtNumPdv As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents btnBusca As sa_glo_Componentes.Botao
    Friend WithEvents chkDevolucao As CheckBox
    Friend WithEvents btnGerarDocumento As sa_glo_Componentes.Botao
    Friend WithEvents chkOlive As CheckBox
    Friend WithEvents btnCopiar As sa_glo_Componentes.Botao
    Friend WithEvents chkContigencia As CheckBox
    Friend WithEvents chkAberto As CheckBox
    Friend WithEvents btnReenvio As sa_glo_Componentes.Botao
    Friend WithEvents chkNFE As CheckBox
    Friend WithEvents chkNFCE As CheckBox
End Class
