<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaNFCEPedido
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaNFCEPedido))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grdNFCEPedido = New System.Windows.Forms.DataGridView()
        Me.grpFiltros = New System.Windows.Forms.GroupBox()
        Me.chkPeriodo = New System.Windows.Forms.CheckBox()
        Me.txtNumeroNFCE = New System.Windows.Forms.TextBox()
        Me.txtNumeroPedido = New System.Windows.Forms.TextBox()
        Me.txtNomeCliente = New System.Windows.Forms.TextBox()
        Me.txtComanda = New System.Windows.Forms.TextBox()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.lblPeriodo = New System.Windows.Forms.Label()
        Me.lblNumeroNFCE = New System.Windows.Forms.Label()
        Me.lblNumeroPedido = New System.Windows.Forms.Label()
        Me.lblNomeCliente = New System.Windows.Forms.Label()
        Me.lblComanda = New System.Windows.Forms.Label()
        Me.btnAtualizar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        CType(Me.grdNFCEPedido, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Size = New System.Drawing.Size(829, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Consulta NFC-e Pedido"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grdNFCEPedido
        '
        Me.grdNFCEPedido.AllowUserToAddRows = False
        Me.grdNFCEPedido.AllowUserToDeleteRows = False
        Me.grdNFCEPedido.AllowUserToResizeColumns = False
        Me.grdNFCEPedido.AllowUserToResizeRows = False
        Me.grdNFCEPedido.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNFCEPedido.BackgroundColor = System.Drawing.Color.White
        Me.grdNFCEPedido.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNFCEPedido.Location = New System.Drawing.Point(14, 158)
        Me.grdNFCEPedido.Name = "grdNFCEPedido"
        Me.grdNFCEPedido.ReadOnly = True
        Me.grdNFCEPedido.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdNFCEPedido.Size = New System.Drawing.Size(807, 337)
        Me.grdNFCEPedido.TabIndex = 1
        '
        'grpFiltros
        '
        Me.grpFiltros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFiltros.Controls.Add(Me.chkPeriodo)
        Me.grpFiltros.Controls.Add(Me.txtNumeroNFCE)
        Me.grpFiltros.Controls.Add(Me.txtNumeroPedido)
        Me.grpFiltros.Controls.Add(Me.txtNomeCliente)
        Me.grpFiltros.Controls.Add(Me.txtComanda)
        Me.grpFiltros.Controls.Add(Me.dtpDataFinal)
        Me.grpFiltros.Controls.Add(Me.Label6)
        Me.grpFiltros.Controls.Add(Me.dtpDataInicial)
        Me.grpFiltros.Controls.Add(Me.lblPeriodo)
        Me.grpFiltros.Controls.Add(Me.lblNumeroNFCE)
        Me.grpFiltros.Controls.Add(Me.lblNumeroPedido)
        Me.grpFiltros.Controls.Add(Me.lblNomeCliente)
        Me.grpFiltros.Controls.Add(Me.lblComanda)
        Me.grpFiltros.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFiltros.ForeColor = System.Drawing.Color.Navy
        Me.grpFiltros.Location = New System.Drawing.Point(14, 72)
        Me.grpFiltros.Name = "grpFiltros"
        Me.grpFiltros.Size = New System.Drawing.Size(807, 80)
        Me.grpFiltros.TabIndex = 2
        Me.grpFiltros.TabStop = False
        Me.grpFiltros.Text = "Filtros"
        '
        'chkPeriodo
        '
        Me.chkPeriodo.AutoSize = True
        Me.chkPeriodo.Location = New System.Drawing.Point(575, 53)
        Me.chkPeriodo.Name = "chkPeriodo"
        Me.chkPeriodo.Size = New System.Drawing.Size(15, 14)
        Me.chkPeriodo.TabIndex = 19
        Me.chkPeriodo.UseVisualStyleBackColor = True
        '
        'txtNumeroNFCE
        '
        Me.txtNumeroNFCE.Location = New System.Drawing.Point(599, 20)
        Me.txtNumeroNFCE.MaxLength = 44
        Me.txtNumeroNFCE.Name = "txtNumeroNFCE"
        Me.txtNumeroNFCE.Size = New System.Drawing.Size(199, 21)
        Me.txtNumeroNFCE.TabIndex = 18
        '
        'txtNumeroPedido
        '
        Me.txtNumeroPedido.Location = New System.Drawing.Point(370, 20)
        Me.txtNumeroPedido.MaxLength = 44
        Me.txtNumeroPedido.Name = "txtNumeroPedido"
        Me.txtNumeroPedido.Size = New System.Drawing.Size(115, 21)
        Me.txtNumeroPedido.TabIndex = 17
        '
        'txtNomeCliente
        '
        Me.txtNomeCliente.Location = New System.Drawing.Point(127, 50)
        Me.txtNomeCliente.MaxLength = 100
        Me.txtNomeCliente.Name = "txtNomeCliente"
        Me.txtNomeCliente.Size = New System.Drawing.Size(358, 21)
        Me.txtNomeCliente.TabIndex = 16
        '
        'txtComanda
        '
        Me.txtComanda.Location = New System.Drawing.Point(127, 20)
        Me.txtComanda.MaxLength = 44
        Me.txtComanda.Name = "txtComanda"
        Me.txtComanda.Size = New System.Drawing.Size(107, 21)
        Me.txtComanda.TabIndex = 15
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(711, 48)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(87, 21)
        Me.dtpDataFinal.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(691, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 15)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "a"
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(599, 47)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(86, 21)
        Me.dtpDataInicial.TabIndex = 11
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Location = New System.Drawing.Point(491, 52)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(54, 15)
        Me.lblPeriodo.TabIndex = 13
        Me.lblPeriodo.Text = "Período:"
        '
        'lblNumeroNFCE
        '
        Me.lblNumeroNFCE.AutoSize = True
        Me.lblNumeroNFCE.Location = New System.Drawing.Point(491, 23)
        Me.lblNumeroNFCE.Name = "lblNumeroNFCE"
        Me.lblNumeroNFCE.Size = New System.Drawing.Size(87, 15)
        Me.lblNumeroNFCE.TabIndex = 3
        Me.lblNumeroNFCE.Text = "Número NFCE:"
        '
        'lblNumeroPedido
        '
        Me.lblNumeroPedido.AutoSize = True
        Me.lblNumeroPedido.Location = New System.Drawing.Point(267, 23)
        Me.lblNumeroPedido.Name = "lblNumeroPedido"
        Me.lblNumeroPedido.Size = New System.Drawing.Size(97, 15)
        Me.lblNumeroPedido.TabIndex = 2
        Me.lblNumeroPedido.Text = "Número Pedido:"
        '
        'lblNomeCliente
        '
        Me.lblNomeCliente.AutoSize = True
        Me.lblNomeCliente.Location = New System.Drawing.Point(7, 53)
        Me.lblNomeCliente.Name = "lblNomeCliente"
        Me.lblNomeCliente.Size = New System.Drawing.Size(85, 15)
        Me.lblNomeCliente.TabIndex = 1
        Me.lblNomeCliente.Text = "Nome Cliente:"
        '
        'lblComanda
        '
        Me.lblComanda.AutoSize = True
        Me.lblComanda.Location = New System.Drawing.Point(7, 23)
        Me.lblComanda.Name = "lblComanda"
        Me.lblComanda.Size = New System.Drawing.Size(64, 15)
        Me.lblComanda.TabIndex = 0
        Me.lblComanda.Text = "Comanda:"
        '
        'btnAtualizar
        '
        Me.btnAtualizar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAtualizar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnAtualizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAtualizar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAtualizar.CorFonte = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFrente1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAtualizar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAtualizar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAtualizar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAtualizar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAtualizar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAtualizar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAtualizar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAtualizar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAtualizar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAtualizar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAtualizar.CorSombraHover = System.Drawing.Color.White
        Me.btnAtualizar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.Imagem = CType(resources.GetObject("btnAtualizar.Imagem"), System.Drawing.Image)
        Me.btnAtualizar.Location = New System.Drawing.Point(594, 501)
        Me.btnAtualizar.Name = "btnAtualizar"
        Me.btnAtualizar.RedimensionarImagem = True
        Me.btnAtualizar.Size = New System.Drawing.Size(114, 31)
        Me.btnAtualizar.TabIndex = 19
        Me.btnAtualizar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAtualizar.Texto = "Atualizar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnSair.Location = New System.Drawing.Point(714, 501)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(103, 31)
        Me.btnSair.TabIndex = 21
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'frmConsultaNFCEPedido
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(835, 553)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnAtualizar)
        Me.Controls.Add(Me.grpFiltros)
        Me.Controls.Add(Me.grdNFCEPedido)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmConsultaNFCEPedido"
        Me.Text = "frmConsultaNFCEContaCliente"
        CType(Me.grdNFCEPedido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFiltros.ResumeLayout(False)
        Me.grpFiltros.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grdNFCEPedido As DataGridView
    Friend WithEvents grpFiltros As GroupBox
    Friend WithEvents lblNomeCliente As Label
    Friend WithEvents lblComanda As Label
    Friend WithEvents lblNumeroNFCE As Label
    Friend WithEvents lblNumeroPedido As Label
    Friend WithEvents dtpDataFinal As DateTimePicker
    Friend WithEvents Label6 As Label
    Friend WithEvents dtpDataInicial As DateTimePicker
    Friend WithEvents lblPeriodo As Label
    Friend WithEvents txtComanda As TextBox
    Friend WithEvents txtNomeCliente As TextBox
    Friend WithEvents txtNumeroPedido As TextBox
    Friend WithEvents txtNumeroNFCE As TextBox
    Friend WithEvents btnAtualizar As sa_glo_Componentes.Botao
    Friend WithEvents chkPeriodo As CheckBox
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
End Class
