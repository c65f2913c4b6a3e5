<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDevolucao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDevolucao))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.gbPesquisa = New System.Windows.Forms.GroupBox()
        Me.btnLimparFiltros = New sa_glo_Componentes.Botao()
        Me.chData = New System.Windows.Forms.CheckBox()
        Me.txtClienteDescricao = New System.Windows.Forms.TextBox()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.lblClienteForn = New System.Windows.Forms.Label()
        Me.txtProduto = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtDataEmissao = New System.Windows.Forms.DateTimePicker()
        Me.txtSEQ = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNota = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.gbNota = New System.Windows.Forms.GroupBox()
        Me.txtTotalNota = New System.Windows.Forms.TextBox()
        Me.txtDesconto = New System.Windows.Forms.TextBox()
        Me.txtTotalItens = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.gbDevolucao = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtTpMovDevolucao = New System.Windows.Forms.TextBox()
        Me.txtValorTotal = New System.Windows.Forms.TextBox()
        Me.txtQuantidadeDevolvida = New System.Windows.Forms.TextBox()
        Me.dtDataDevolucao = New System.Windows.Forms.DateTimePicker()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.grdItensSelecionados = New System.Windows.Forms.DataGridView()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnLimpar = New sa_glo_Componentes.Botao()
        Me.btnConfirmar = New sa_glo_Componentes.Botao()
        Me.btnSelecionarTodosItens = New sa_glo_Componentes.Botao()
        Me.gbPesquisa.SuspendLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbNota.SuspendLayout()
        Me.gbDevolucao.SuspendLayout()
        CType(Me.grdItensSelecionados, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Size = New System.Drawing.Size(788, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Devolução de Notas Fiscais"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'gbPesquisa
        '
        Me.gbPesquisa.Controls.Add(Me.btnLimparFiltros)
        Me.gbPesquisa.Controls.Add(Me.chData)
        Me.gbPesquisa.Controls.Add(Me.txtClienteDescricao)
        Me.gbPesquisa.Controls.Add(Me.btnPesquisar)
        Me.gbPesquisa.Controls.Add(Me.txtCliente)
        Me.gbPesquisa.Controls.Add(Me.lblClienteForn)
        Me.gbPesquisa.Controls.Add(Me.txtProduto)
        Me.gbPesquisa.Controls.Add(Me.Label4)
        Me.gbPesquisa.Controls.Add(Me.dtDataEmissao)
        Me.gbPesquisa.Controls.Add(Me.txtSEQ)
        Me.gbPesquisa.Controls.Add(Me.Label2)
        Me.gbPesquisa.Controls.Add(Me.txtNota)
        Me.gbPesquisa.Controls.Add(Me.Label1)
        Me.gbPesquisa.Location = New System.Drawing.Point(13, 63)
        Me.gbPesquisa.Name = "gbPesquisa"
        Me.gbPesquisa.Size = New System.Drawing.Size(769, 83)
        Me.gbPesquisa.TabIndex = 1
        Me.gbPesquisa.TabStop = False
        Me.gbPesquisa.Text = "Pesquisa"
        '
        'btnLimparFiltros
        '
        Me.btnLimparFiltros.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnLimparFiltros.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnLimparFiltros.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnLimparFiltros.CorFonte = System.Drawing.Color.Navy
        Me.btnLimparFiltros.CorFonteClick = System.Drawing.Color.Navy
        Me.btnLimparFiltros.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnLimparFiltros.CorFonteHover = System.Drawing.Color.Navy
        Me.btnLimparFiltros.CorFrente1 = System.Drawing.Color.White
        Me.btnLimparFiltros.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnLimparFiltros.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnLimparFiltros.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnLimparFiltros.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnLimparFiltros.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnLimparFiltros.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnLimparFiltros.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnLimparFiltros.CorFundo = System.Drawing.Color.DarkGray
        Me.btnLimparFiltros.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnLimparFiltros.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnLimparFiltros.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnLimparFiltros.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnLimparFiltros.CorSombraClick = System.Drawing.Color.Gray
        Me.btnLimparFiltros.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnLimparFiltros.CorSombraHover = System.Drawing.Color.White
        Me.btnLimparFiltros.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimparFiltros.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimparFiltros.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimparFiltros.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnLimparFiltros.Imagem = My.Resources.Resources.Borracha
        Me.btnLimparFiltros.Location = New System.Drawing.Point(627, 43)
        Me.btnLimparFiltros.Name = "btnLimparFiltros"
        Me.btnLimparFiltros.RedimensionarImagem = True
        Me.btnLimparFiltros.Size = New System.Drawing.Size(30, 31)
        Me.btnLimparFiltros.TabIndex = 24
        Me.btnLimparFiltros.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnLimparFiltros.Texto = ""
        '
        'chData
        '
        Me.chData.AutoSize = True
        Me.chData.Checked = True
        Me.chData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chData.Location = New System.Drawing.Point(416, 17)
        Me.chData.Name = "chData"
        Me.chData.Size = New System.Drawing.Size(55, 19)
        Me.chData.TabIndex = 4
        Me.chData.Text = "Data:"
        Me.chData.UseVisualStyleBackColor = True
        '
        'txtClienteDescricao
        '
        Me.txtClienteDescricao.Enabled = False
        Me.txtClienteDescricao.Location = New System.Drawing.Point(113, 44)
        Me.txtClienteDescricao.Name = "txtClienteDescricao"
        Me.txtClienteDescricao.Size = New System.Drawing.Size(508, 21)
        Me.txtClienteDescricao.TabIndex = 11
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
        Me.btnPesquisar.Location = New System.Drawing.Point(663, 43)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(100, 31)
        Me.btnPesquisar.TabIndex = 8
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisar.Texto = "   &Pesquisar"
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(61, 44)
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(46, 21)
        Me.txtCliente.TabIndex = 7
        '
        'lblClienteForn
        '
        Me.lblClienteForn.AutoSize = True
        Me.lblClienteForn.Location = New System.Drawing.Point(6, 47)
        Me.lblClienteForn.Name = "lblClienteForn"
        Me.lblClienteForn.Size = New System.Drawing.Size(49, 15)
        Me.lblClienteForn.TabIndex = 8
        Me.lblClienteForn.Text = "Cliente:"
        '
        'txtProduto
        '
        Me.txtProduto.Location = New System.Drawing.Point(631, 14)
        Me.txtProduto.Name = "txtProduto"
        Me.txtProduto.Size = New System.Drawing.Size(132, 21)
        Me.txtProduto.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(569, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Cod. Item:"
        '
        'dtDataEmissao
        '
        Me.dtDataEmissao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDataEmissao.Location = New System.Drawing.Point(479, 14)
        Me.dtDataEmissao.Name = "dtDataEmissao"
        Me.dtDataEmissao.Size = New System.Drawing.Size(85, 21)
        Me.dtDataEmissao.TabIndex = 5
        '
        'txtSEQ
        '
        Me.txtSEQ.Location = New System.Drawing.Point(303, 15)
        Me.txtSEQ.Name = "txtSEQ"
        Me.txtSEQ.Size = New System.Drawing.Size(100, 21)
        Me.txtSEQ.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(222, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Documento:"
        '
        'txtNota
        '
        Me.txtNota.Location = New System.Drawing.Point(47, 17)
        Me.txtNota.Name = "txtNota"
        Me.txtNota.Size = New System.Drawing.Size(169, 21)
        Me.txtNota.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "NF-e:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Itens do Cupom"
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.AllowUserToResizeColumns = False
        Me.grdItens.AllowUserToResizeRows = False
        Me.grdItens.BackgroundColor = System.Drawing.Color.White
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Location = New System.Drawing.Point(15, 189)
        Me.grdItens.Name = "grdItens"
        Me.grdItens.RowHeadersVisible = False
        Me.grdItens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdItens.Size = New System.Drawing.Size(767, 150)
        Me.grdItens.TabIndex = 1
        Me.grdItens.TabStop = False
        '
        'gbNota
        '
        Me.gbNota.Controls.Add(Me.txtTotalNota)
        Me.gbNota.Controls.Add(Me.txtDesconto)
        Me.gbNota.Controls.Add(Me.txtTotalItens)
        Me.gbNota.Controls.Add(Me.Label11)
        Me.gbNota.Controls.Add(Me.Label9)
        Me.gbNota.Controls.Add(Me.Label7)
        Me.gbNota.Location = New System.Drawing.Point(15, 345)
        Me.gbNota.Name = "gbNota"
        Me.gbNota.Size = New System.Drawing.Size(380, 63)
        Me.gbNota.TabIndex = 13
        Me.gbNota.TabStop = False
        Me.gbNota.Text = "Dados da Nota"
        '
        'txtTotalNota
        '
        Me.txtTotalNota.Enabled = False
        Me.txtTotalNota.Location = New System.Drawing.Point(224, 35)
        Me.txtTotalNota.Name = "txtTotalNota"
        Me.txtTotalNota.Size = New System.Drawing.Size(83, 21)
        Me.txtTotalNota.TabIndex = 23
        '
        'txtDesconto
        '
        Me.txtDesconto.Enabled = False
        Me.txtDesconto.Location = New System.Drawing.Point(125, 35)
        Me.txtDesconto.Name = "txtDesconto"
        Me.txtDesconto.Size = New System.Drawing.Size(83, 21)
        Me.txtDesconto.TabIndex = 22
        '
        'txtTotalItens
        '
        Me.txtTotalItens.Enabled = False
        Me.txtTotalItens.Location = New System.Drawing.Point(22, 35)
        Me.txtTotalItens.Name = "txtTotalItens"
        Me.txtTotalItens.Size = New System.Drawing.Size(83, 21)
        Me.txtTotalItens.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(220, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 15)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Total Nota (R$)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(127, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 15)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Desconto (R$)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 15)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Total dos Itens (R$)"
        '
        'gbDevolucao
        '
        Me.gbDevolucao.Controls.Add(Me.Label8)
        Me.gbDevolucao.Controls.Add(Me.txtTpMovDevolucao)
        Me.gbDevolucao.Controls.Add(Me.txtValorTotal)
        Me.gbDevolucao.Controls.Add(Me.txtQuantidadeDevolvida)
        Me.gbDevolucao.Controls.Add(Me.dtDataDevolucao)
        Me.gbDevolucao.Controls.Add(Me.Label17)
        Me.gbDevolucao.Controls.Add(Me.Label15)
        Me.gbDevolucao.Controls.Add(Me.Label13)
        Me.gbDevolucao.Location = New System.Drawing.Point(402, 345)
        Me.gbDevolucao.Name = "gbDevolucao"
        Me.gbDevolucao.Size = New System.Drawing.Size(380, 63)
        Me.gbDevolucao.TabIndex = 14
        Me.gbDevolucao.TabStop = False
        Me.gbDevolucao.Text = "Dados da Devolução"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(275, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 15)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Tipo de Mov."
        '
        'txtTpMovDevolucao
        '
        Me.txtTpMovDevolucao.Location = New System.Drawing.Point(278, 35)
        Me.txtTpMovDevolucao.Name = "txtTpMovDevolucao"
        Me.txtTpMovDevolucao.Size = New System.Drawing.Size(83, 21)
        Me.txtTpMovDevolucao.TabIndex = 27
        '
        'txtValorTotal
        '
        Me.txtValorTotal.Enabled = False
        Me.txtValorTotal.Location = New System.Drawing.Point(189, 35)
        Me.txtValorTotal.Name = "txtValorTotal"
        Me.txtValorTotal.Size = New System.Drawing.Size(83, 21)
        Me.txtValorTotal.TabIndex = 26
        '
        'txtQuantidadeDevolvida
        '
        Me.txtQuantidadeDevolvida.Enabled = False
        Me.txtQuantidadeDevolvida.Location = New System.Drawing.Point(100, 35)
        Me.txtQuantidadeDevolvida.Name = "txtQuantidadeDevolvida"
        Me.txtQuantidadeDevolvida.Size = New System.Drawing.Size(83, 21)
        Me.txtQuantidadeDevolvida.TabIndex = 24
        '
        'dtDataDevolucao
        '
        Me.dtDataDevolucao.Enabled = False
        Me.dtDataDevolucao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDataDevolucao.Location = New System.Drawing.Point(9, 35)
        Me.dtDataDevolucao.Name = "dtDataDevolucao"
        Me.dtDataDevolucao.Size = New System.Drawing.Size(85, 21)
        Me.dtDataDevolucao.TabIndex = 25
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(186, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(92, 15)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Valor Total (R$)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(96, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(87, 15)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "Qtd. Devolvida"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 15)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Data"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 420)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(126, 15)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "Itens para Devolução"
        '
        'grdItensSelecionados
        '
        Me.grdItensSelecionados.AllowUserToAddRows = False
        Me.grdItensSelecionados.AllowUserToDeleteRows = False
        Me.grdItensSelecionados.AllowUserToResizeColumns = False
        Me.grdItensSelecionados.AllowUserToResizeRows = False
        Me.grdItensSelecionados.BackgroundColor = System.Drawing.Color.White
        Me.grdItensSelecionados.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItensSelecionados.Location = New System.Drawing.Point(15, 438)
        Me.grdItensSelecionados.Name = "grdItensSelecionados"
        Me.grdItensSelecionados.RowHeadersVisible = False
        Me.grdItensSelecionados.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdItensSelecionados.Size = New System.Drawing.Size(658, 140)
        Me.grdItensSelecionados.TabIndex = 1
        Me.grdItensSelecionados.TabStop = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(12, 581)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(143, 15)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "CTRL + L - Lista de Itens"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(161, 581)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(219, 15)
        Me.Label22.TabIndex = 23
        Me.Label22.Text = "CTRL + I - Lista de Itens Selecionados"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Location = New System.Drawing.Point(679, 547)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 31)
        Me.btnSair.TabIndex = 12
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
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
        Me.btnLimpar.Location = New System.Drawing.Point(679, 510)
        Me.btnLimpar.Name = "btnLimpar"
        Me.btnLimpar.RedimensionarImagem = True
        Me.btnLimpar.Size = New System.Drawing.Size(100, 31)
        Me.btnLimpar.TabIndex = 11
        Me.btnLimpar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnLimpar.Texto = "   &Limpar"
        '
        'btnConfirmar
        '
        Me.btnConfirmar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnConfirmar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConfirmar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConfirmar.CorFonte = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFrente1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConfirmar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConfirmar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConfirmar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConfirmar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConfirmar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConfirmar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConfirmar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConfirmar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConfirmar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConfirmar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConfirmar.CorSombraHover = System.Drawing.Color.White
        Me.btnConfirmar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.Imagem = My.Resources.Resources.Ok
        Me.btnConfirmar.Location = New System.Drawing.Point(679, 473)
        Me.btnConfirmar.Name = "btnConfirmar"
        Me.btnConfirmar.RedimensionarImagem = True
        Me.btnConfirmar.Size = New System.Drawing.Size(100, 31)
        Me.btnConfirmar.TabIndex = 10
        Me.btnConfirmar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnConfirmar.Texto = "   &Confirmar"
        '
        'btnSelecionarTodosItens
        '
        Me.btnSelecionarTodosItens.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSelecionarTodosItens.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSelecionarTodosItens.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSelecionarTodosItens.CorFonte = System.Drawing.Color.Navy
        Me.btnSelecionarTodosItens.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSelecionarTodosItens.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSelecionarTodosItens.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSelecionarTodosItens.CorFrente1 = System.Drawing.Color.White
        Me.btnSelecionarTodosItens.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSelecionarTodosItens.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSelecionarTodosItens.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSelecionarTodosItens.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSelecionarTodosItens.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSelecionarTodosItens.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSelecionarTodosItens.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSelecionarTodosItens.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSelecionarTodosItens.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSelecionarTodosItens.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSelecionarTodosItens.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSelecionarTodosItens.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSelecionarTodosItens.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSelecionarTodosItens.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSelecionarTodosItens.CorSombraHover = System.Drawing.Color.White
        Me.btnSelecionarTodosItens.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodosItens.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodosItens.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodosItens.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodosItens.Imagem = My.Resources.Resources.SelecionarTodos
        Me.btnSelecionarTodosItens.Location = New System.Drawing.Point(752, 152)
        Me.btnSelecionarTodosItens.Name = "btnSelecionarTodosItens"
        Me.btnSelecionarTodosItens.RedimensionarImagem = True
        Me.btnSelecionarTodosItens.Size = New System.Drawing.Size(30, 31)
        Me.btnSelecionarTodosItens.TabIndex = 9
        Me.btnSelecionarTodosItens.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSelecionarTodosItens.Texto = ""
        '
        'frmDevolucao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(794, 619)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnLimpar)
        Me.Controls.Add(Me.btnConfirmar)
        Me.Controls.Add(Me.grdItensSelecionados)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.btnSelecionarTodosItens)
        Me.Controls.Add(Me.gbDevolucao)
        Me.Controls.Add(Me.gbNota)
        Me.Controls.Add(Me.grdItens)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.gbPesquisa)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmDevolucao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDevolucao"
        Me.gbPesquisa.ResumeLayout(False)
        Me.gbPesquisa.PerformLayout()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbNota.ResumeLayout(False)
        Me.gbNota.PerformLayout()
        Me.gbDevolucao.ResumeLayout(False)
        Me.gbDevolucao.PerformLayout()
        CType(Me.grdItensSelecionados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents gbPesquisa As System.Windows.Forms.GroupBox
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents txtCliente As System.Windows.Forms.TextBox
    Friend WithEvents lblClienteForn As System.Windows.Forms.Label
    Friend WithEvents txtProduto As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtDataEmissao As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtSEQ As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNota As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents grdItens As System.Windows.Forms.DataGridView
    Friend WithEvents gbNota As System.Windows.Forms.GroupBox
    Friend WithEvents gbDevolucao As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelecionarTodosItens As sa_glo_Componentes.Botao
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents grdItensSelecionados As System.Windows.Forms.DataGridView
    Friend WithEvents btnConfirmar As sa_glo_Componentes.Botao
    Friend WithEvents btnLimpar As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtTotalNota As System.Windows.Forms.TextBox
    Friend WithEvents txtDesconto As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalItens As System.Windows.Forms.TextBox
    Friend WithEvents txtValorTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtQuantidadeDevolvida As System.Windows.Forms.TextBox
    Friend WithEvents dtDataDevolucao As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtClienteDescricao As System.Windows.Forms.TextBox
    Friend WithEvents chData As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtTpMovDevolucao As System.Windows.Forms.TextBox
    Friend WithEvents btnLimparFiltros As sa_glo_Componentes.Botao
End Class
