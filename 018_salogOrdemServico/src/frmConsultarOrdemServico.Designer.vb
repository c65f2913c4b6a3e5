<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultarOrdemServico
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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultarOrdemServico))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grdConsulta = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.lblCCusto = New System.Windows.Forms.Label()
        Me.txtCCusto = New System.Windows.Forms.TextBox()
        Me.txtOSorigem = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTecnico = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dtAberturaInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtAberturaFinal = New System.Windows.Forms.DateTimePicker()
        Me.chkDtAbertura = New System.Windows.Forms.CheckBox()
        Me.txtCodProduto = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSerie = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbRetorno = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbCategoria = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCodOS = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnConsultar = New sa_glo_Componentes.Botao()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.grdConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.Titulo.Size = New System.Drawing.Size(967, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Consultar Ordem de Serviço"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grdConsulta
        '
        Me.grdConsulta.AllowUserToAddRows = False
        Me.grdConsulta.AllowUserToDeleteRows = False
        Me.grdConsulta.AllowUserToResizeRows = False
        Me.grdConsulta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdConsulta.Location = New System.Drawing.Point(12, 202)
        Me.grdConsulta.Name = "grdConsulta"
        Me.grdConsulta.ReadOnly = True
        Me.grdConsulta.RowHeadersVisible = False
        Me.grdConsulta.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdConsulta.Size = New System.Drawing.Size(949, 303)
        Me.grdConsulta.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnImprimir)
        Me.GroupBox1.Controls.Add(Me.lblCCusto)
        Me.GroupBox1.Controls.Add(Me.txtCCusto)
        Me.GroupBox1.Controls.Add(Me.txtOSorigem)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.txtTecnico)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.txtCodProduto)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtSerie)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtUsuario)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cmbRetorno)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmbCategoria)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmbStatus)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtCliente)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtCodOS)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnConsultar)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(949, 134)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnImprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImprimir.CorFonte = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImprimir.CorFrente1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImprimir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImprimir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImprimir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImprimir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImprimir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImprimir.CorSombraHover = System.Drawing.Color.White
        Me.btnImprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.Imagem = My.Resources.Resources.Impressora
        Me.btnImprimir.Location = New System.Drawing.Point(842, 57)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(101, 33)
        Me.btnImprimir.TabIndex = 31
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnImprimir.Texto = "     Imprimir"
        Me.ToolTip.SetToolTip(Me.btnImprimir, "Antes de imprimir é necessário realizar a consulta, pois serão impressos os dados" &
        " contidos na grid")
        '
        'lblCCusto
        '
        Me.lblCCusto.AutoSize = True
        Me.lblCCusto.Location = New System.Drawing.Point(243, 105)
        Me.lblCCusto.Name = "lblCCusto"
        Me.lblCCusto.Size = New System.Drawing.Size(51, 15)
        Me.lblCCusto.TabIndex = 30
        Me.lblCCusto.Text = "C.Custo"
        '
        'txtCCusto
        '
        Me.txtCCusto.Location = New System.Drawing.Point(300, 102)
        Me.txtCCusto.MaxLength = 20
        Me.txtCCusto.Name = "txtCCusto"
        Me.txtCCusto.Size = New System.Drawing.Size(109, 21)
        Me.txtCCusto.TabIndex = 29
        '
        'txtOSorigem
        '
        Me.txtOSorigem.Location = New System.Drawing.Point(123, 102)
        Me.txtOSorigem.MaxLength = 10
        Me.txtOSorigem.Name = "txtOSorigem"
        Me.txtOSorigem.Size = New System.Drawing.Size(114, 21)
        Me.txtOSorigem.TabIndex = 28
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 102)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 15)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "O.S. Origem"
        '
        'txtTecnico
        '
        Me.txtTecnico.Location = New System.Drawing.Point(300, 75)
        Me.txtTecnico.MaxLength = 20
        Me.txtTecnico.Name = "txtTecnico"
        Me.txtTecnico.Size = New System.Drawing.Size(109, 21)
        Me.txtTecnico.TabIndex = 26
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(243, 78)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 15)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Técnico"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.dtAberturaInicial)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.dtAberturaFinal)
        Me.GroupBox2.Controls.Add(Me.chkDtAbertura)
        Me.GroupBox2.Location = New System.Drawing.Point(610, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(226, 86)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data de Abertura"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(151, 38)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 15)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Final"
        '
        'dtAberturaInicial
        '
        Me.dtAberturaInicial.Enabled = False
        Me.dtAberturaInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtAberturaInicial.Location = New System.Drawing.Point(4, 56)
        Me.dtAberturaInicial.Name = "dtAberturaInicial"
        Me.dtAberturaInicial.Size = New System.Drawing.Size(101, 21)
        Me.dtAberturaInicial.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Inicial"
        '
        'dtAberturaFinal
        '
        Me.dtAberturaFinal.Enabled = False
        Me.dtAberturaFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtAberturaFinal.Location = New System.Drawing.Point(120, 56)
        Me.dtAberturaFinal.Name = "dtAberturaFinal"
        Me.dtAberturaFinal.Size = New System.Drawing.Size(101, 21)
        Me.dtAberturaFinal.TabIndex = 5
        '
        'chkDtAbertura
        '
        Me.chkDtAbertura.AutoSize = True
        Me.chkDtAbertura.Location = New System.Drawing.Point(145, 11)
        Me.chkDtAbertura.Name = "chkDtAbertura"
        Me.chkDtAbertura.Size = New System.Drawing.Size(73, 19)
        Me.chkDtAbertura.TabIndex = 10
        Me.chkDtAbertura.Text = "Habilitar"
        Me.chkDtAbertura.UseVisualStyleBackColor = True
        '
        'txtCodProduto
        '
        Me.txtCodProduto.Location = New System.Drawing.Point(123, 75)
        Me.txtCodProduto.MaxLength = 20
        Me.txtCodProduto.Name = "txtCodProduto"
        Me.txtCodProduto.Size = New System.Drawing.Size(114, 21)
        Me.txtCodProduto.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 78)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 15)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Código do Produto"
        '
        'txtSerie
        '
        Me.txtSerie.Location = New System.Drawing.Point(300, 21)
        Me.txtSerie.MaxLength = 20
        Me.txtSerie.Name = "txtSerie"
        Me.txtSerie.Size = New System.Drawing.Size(109, 21)
        Me.txtSerie.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(243, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 15)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Série"
        '
        'txtUsuario
        '
        Me.txtUsuario.Location = New System.Drawing.Point(300, 48)
        Me.txtUsuario.MaxLength = 20
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(109, 21)
        Me.txtUsuario.TabIndex = 19
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(243, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 15)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Usuário"
        '
        'cmbRetorno
        '
        Me.cmbRetorno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRetorno.FormattingEnabled = True
        Me.cmbRetorno.Location = New System.Drawing.Point(483, 75)
        Me.cmbRetorno.Name = "cmbRetorno"
        Me.cmbRetorno.Size = New System.Drawing.Size(121, 23)
        Me.cmbRetorno.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(415, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 15)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Retorno"
        '
        'cmbCategoria
        '
        Me.cmbCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategoria.FormattingEnabled = True
        Me.cmbCategoria.Location = New System.Drawing.Point(483, 48)
        Me.cmbCategoria.Name = "cmbCategoria"
        Me.cmbCategoria.Size = New System.Drawing.Size(121, 23)
        Me.cmbCategoria.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(415, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 15)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Categoria"
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(483, 21)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(121, 23)
        Me.cmbStatus.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(415, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Status"
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(123, 48)
        Me.txtCliente.MaxLength = 10
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(114, 21)
        Me.txtCliente.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Código do Cliente"
        '
        'txtCodOS
        '
        Me.txtCodOS.Location = New System.Drawing.Point(123, 21)
        Me.txtCodOS.MaxLength = 10
        Me.txtCodOS.Name = "txtCodOS"
        Me.txtCodOS.Size = New System.Drawing.Size(114, 21)
        Me.txtCodOS.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Código da O.S."
        '
        'btnConsultar
        '
        Me.btnConsultar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConsultar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnConsultar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConsultar.CorFonte = System.Drawing.Color.Navy
        Me.btnConsultar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConsultar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConsultar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConsultar.CorFrente1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConsultar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConsultar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConsultar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConsultar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConsultar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConsultar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConsultar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConsultar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConsultar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConsultar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConsultar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConsultar.CorSombraHover = System.Drawing.Color.White
        Me.btnConsultar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsultar.Imagem = My.Resources.Resources.Pesquisar
        Me.btnConsultar.Location = New System.Drawing.Point(842, 21)
        Me.btnConsultar.Name = "btnConsultar"
        Me.btnConsultar.RedimensionarImagem = True
        Me.btnConsultar.Size = New System.Drawing.Size(101, 29)
        Me.btnConsultar.TabIndex = 0
        Me.btnConsultar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnConsultar.Texto = "     Consultar"
        '
        'frmConsultarOrdemServico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(973, 534)
        Me.Controls.Add(Me.Titulo)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdConsulta)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsultarOrdemServico"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConsultarOrdemServico"
        CType(Me.grdConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents grdConsulta As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnConsultar As sa_glo_Componentes.Botao
    Friend WithEvents txtCodOS As System.Windows.Forms.TextBox
    Friend WithEvents dtAberturaInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtAberturaFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCliente As System.Windows.Forms.TextBox
    Friend WithEvents chkDtAbertura As System.Windows.Forms.CheckBox
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbCategoria As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSerie As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbRetorno As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCodProduto As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtTecnico As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtOSorigem As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblCCusto As System.Windows.Forms.Label
    Friend WithEvents txtCCusto As System.Windows.Forms.TextBox
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
