<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCondPag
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

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCondPag))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.lblqp = New System.Windows.Forms.Label()
        Me.CbmQtdParc = New System.Windows.Forms.ComboBox()
        Me.cbxVista = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.lblParc = New System.Windows.Forms.Label()
        Me.lblParc2 = New System.Windows.Forms.Label()
        Me.lblParc3 = New System.Windows.Forms.Label()
        Me.lblParc4 = New System.Windows.Forms.Label()
        Me.lblParc5 = New System.Windows.Forms.Label()
        Me.lblParc6 = New System.Windows.Forms.Label()
        Me.lblParc7 = New System.Windows.Forms.Label()
        Me.lblParc8 = New System.Windows.Forms.Label()
        Me.lblParc9 = New System.Windows.Forms.Label()
        Me.lblParc10 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.mtbQtdDias = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias9 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias7 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias6 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias5 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias4 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias3 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias2 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias8 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbQtdDias10 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblDiaSem10 = New System.Windows.Forms.Label()
        Me.lblDiaSem3 = New System.Windows.Forms.Label()
        Me.lblDiaSem4 = New System.Windows.Forms.Label()
        Me.lblDiaSem5 = New System.Windows.Forms.Label()
        Me.lblDiaSem6 = New System.Windows.Forms.Label()
        Me.lblDiaSem7 = New System.Windows.Forms.Label()
        Me.lblDiaSem8 = New System.Windows.Forms.Label()
        Me.lblDiaSem9 = New System.Windows.Forms.Label()
        Me.lblDiaSem2 = New System.Windows.Forms.Label()
        Me.lblDiaSem = New System.Windows.Forms.Label()
        Me.txtValor10 = New System.Windows.Forms.TextBox()
        Me.txtValor9 = New System.Windows.Forms.TextBox()
        Me.txtValor8 = New System.Windows.Forms.TextBox()
        Me.txtValor7 = New System.Windows.Forms.TextBox()
        Me.txtValor6 = New System.Windows.Forms.TextBox()
        Me.txtValor5 = New System.Windows.Forms.TextBox()
        Me.txtValor4 = New System.Windows.Forms.TextBox()
        Me.txtValor3 = New System.Windows.Forms.TextBox()
        Me.txtValor2 = New System.Windows.Forms.TextBox()
        Me.txtValor = New System.Windows.Forms.TextBox()
        Me.mtbDtPag10 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag9 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag8 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag7 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag6 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag5 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag4 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag3 = New System.Windows.Forms.MaskedTextBox()
        Me.mtbDtPag2 = New System.Windows.Forms.MaskedTextBox()
        Me.cbxParc = New System.Windows.Forms.CheckBox()
        Me.lblTotItens = New System.Windows.Forms.Label()
        Me.lblTotNota = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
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
        Me.Titulo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Menu = Nothing
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(653, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Condições de Pagamento"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'lblqp
        '
        Me.lblqp.AutoSize = True
        Me.lblqp.Location = New System.Drawing.Point(25, 94)
        Me.lblqp.Name = "lblqp"
        Me.lblqp.Size = New System.Drawing.Size(146, 15)
        Me.lblqp.TabIndex = 1
        Me.lblqp.Text = "Quantidade de Parcelas:"
        '
        'CbmQtdParc
        '
        Me.CbmQtdParc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbmQtdParc.ForeColor = System.Drawing.Color.Navy
        Me.CbmQtdParc.FormattingEnabled = True
        Me.CbmQtdParc.Location = New System.Drawing.Point(177, 86)
        Me.CbmQtdParc.Name = "CbmQtdParc"
        Me.CbmQtdParc.Size = New System.Drawing.Size(93, 23)
        Me.CbmQtdParc.TabIndex = 1
        '
        'cbxVista
        '
        Me.cbxVista.AutoSize = True
        Me.cbxVista.Checked = True
        Me.cbxVista.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxVista.Location = New System.Drawing.Point(18, 20)
        Me.cbxVista.Name = "cbxVista"
        Me.cbxVista.Size = New System.Drawing.Size(66, 19)
        Me.cbxVista.TabIndex = 3
        Me.cbxVista.Text = "A Vista"
        Me.cbxVista.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(313, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 19)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Total Itens.:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(313, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 19)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Total Nota.:"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnSair.Location = New System.Drawing.Point(558, 100)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(84, 31)
        Me.btnSair.TabIndex = 34
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "  Sair"
        '
        'btnOk
        '
        Me.btnOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnOk.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnOk.CorFonte = System.Drawing.Color.Navy
        Me.btnOk.CorFonteClick = System.Drawing.Color.Navy
        Me.btnOk.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnOk.CorFonteHover = System.Drawing.Color.Navy
        Me.btnOk.CorFrente1 = System.Drawing.Color.White
        Me.btnOk.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnOk.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnOk.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnOk.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnOk.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnOk.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnOk.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnOk.CorFundo = System.Drawing.Color.DarkGray
        Me.btnOk.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnOk.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnOk.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnOk.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnOk.CorSombraClick = System.Drawing.Color.Gray
        Me.btnOk.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnOk.CorSombraHover = System.Drawing.Color.White
        Me.btnOk.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.Imagem = CType(resources.GetObject("btnOk.Imagem"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(558, 63)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = False
        Me.btnOk.Size = New System.Drawing.Size(84, 31)
        Me.btnOk.TabIndex = 33
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnOk.Texto = "Ok"
        '
        'lblParc
        '
        Me.lblParc.AutoSize = True
        Me.lblParc.Location = New System.Drawing.Point(6, 66)
        Me.lblParc.Name = "lblParc"
        Me.lblParc.Size = New System.Drawing.Size(65, 15)
        Me.lblParc.TabIndex = 11
        Me.lblParc.Text = "1ª Parcela"
        '
        'lblParc2
        '
        Me.lblParc2.AutoSize = True
        Me.lblParc2.Location = New System.Drawing.Point(6, 93)
        Me.lblParc2.Name = "lblParc2"
        Me.lblParc2.Size = New System.Drawing.Size(65, 15)
        Me.lblParc2.TabIndex = 12
        Me.lblParc2.Text = "2ª Parcela"
        '
        'lblParc3
        '
        Me.lblParc3.AutoSize = True
        Me.lblParc3.Location = New System.Drawing.Point(6, 120)
        Me.lblParc3.Name = "lblParc3"
        Me.lblParc3.Size = New System.Drawing.Size(65, 15)
        Me.lblParc3.TabIndex = 13
        Me.lblParc3.Text = "3ª Parcela"
        '
        'lblParc4
        '
        Me.lblParc4.AutoSize = True
        Me.lblParc4.Location = New System.Drawing.Point(6, 147)
        Me.lblParc4.Name = "lblParc4"
        Me.lblParc4.Size = New System.Drawing.Size(65, 15)
        Me.lblParc4.TabIndex = 14
        Me.lblParc4.Text = "4ª Parcela"
        '
        'lblParc5
        '
        Me.lblParc5.AutoSize = True
        Me.lblParc5.Location = New System.Drawing.Point(6, 174)
        Me.lblParc5.Name = "lblParc5"
        Me.lblParc5.Size = New System.Drawing.Size(65, 15)
        Me.lblParc5.TabIndex = 15
        Me.lblParc5.Text = "5ª Parcela"
        '
        'lblParc6
        '
        Me.lblParc6.AutoSize = True
        Me.lblParc6.Location = New System.Drawing.Point(6, 203)
        Me.lblParc6.Name = "lblParc6"
        Me.lblParc6.Size = New System.Drawing.Size(65, 15)
        Me.lblParc6.TabIndex = 16
        Me.lblParc6.Text = "6ª Parcela"
        '
        'lblParc7
        '
        Me.lblParc7.AutoSize = True
        Me.lblParc7.Location = New System.Drawing.Point(6, 230)
        Me.lblParc7.Name = "lblParc7"
        Me.lblParc7.Size = New System.Drawing.Size(65, 15)
        Me.lblParc7.TabIndex = 17
        Me.lblParc7.Text = "7ª Parcela"
        '
        'lblParc8
        '
        Me.lblParc8.AutoSize = True
        Me.lblParc8.Location = New System.Drawing.Point(6, 257)
        Me.lblParc8.Name = "lblParc8"
        Me.lblParc8.Size = New System.Drawing.Size(65, 15)
        Me.lblParc8.TabIndex = 18
        Me.lblParc8.Text = "8ª Parcela"
        '
        'lblParc9
        '
        Me.lblParc9.AutoSize = True
        Me.lblParc9.Location = New System.Drawing.Point(6, 286)
        Me.lblParc9.Name = "lblParc9"
        Me.lblParc9.Size = New System.Drawing.Size(65, 15)
        Me.lblParc9.TabIndex = 19
        Me.lblParc9.Text = "9ª Parcela"
        '
        'lblParc10
        '
        Me.lblParc10.AutoSize = True
        Me.lblParc10.Location = New System.Drawing.Point(6, 316)
        Me.lblParc10.Name = "lblParc10"
        Me.lblParc10.Size = New System.Drawing.Size(72, 15)
        Me.lblParc10.TabIndex = 20
        Me.lblParc10.Text = "10ª Parcela"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(85, 42)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 15)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Qtd. Dias:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(163, 42)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(36, 15)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "Data:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(255, 42)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(47, 15)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Valor: *"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(367, 42)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(83, 15)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Dia Semana:*"
        '
        'mtbQtdDias
        '
        Me.mtbQtdDias.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias.Location = New System.Drawing.Point(88, 60)
        Me.mtbQtdDias.Mask = "###"
        Me.mtbQtdDias.Name = "mtbQtdDias"
        Me.mtbQtdDias.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias.TabIndex = 3
        Me.mtbQtdDias.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias9
        '
        Me.mtbQtdDias9.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias9.Location = New System.Drawing.Point(88, 280)
        Me.mtbQtdDias9.Mask = "###"
        Me.mtbQtdDias9.Name = "mtbQtdDias9"
        Me.mtbQtdDias9.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias9.TabIndex = 27
        Me.mtbQtdDias9.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias7
        '
        Me.mtbQtdDias7.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias7.Location = New System.Drawing.Point(88, 224)
        Me.mtbQtdDias7.Mask = "###"
        Me.mtbQtdDias7.Name = "mtbQtdDias7"
        Me.mtbQtdDias7.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias7.TabIndex = 21
        Me.mtbQtdDias7.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias6
        '
        Me.mtbQtdDias6.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias6.Location = New System.Drawing.Point(88, 197)
        Me.mtbQtdDias6.Mask = "###"
        Me.mtbQtdDias6.Name = "mtbQtdDias6"
        Me.mtbQtdDias6.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias6.TabIndex = 18
        Me.mtbQtdDias6.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias5
        '
        Me.mtbQtdDias5.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias5.Location = New System.Drawing.Point(88, 168)
        Me.mtbQtdDias5.Mask = "###"
        Me.mtbQtdDias5.Name = "mtbQtdDias5"
        Me.mtbQtdDias5.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias5.TabIndex = 15
        Me.mtbQtdDias5.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias4
        '
        Me.mtbQtdDias4.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias4.Location = New System.Drawing.Point(88, 141)
        Me.mtbQtdDias4.Mask = "###"
        Me.mtbQtdDias4.Name = "mtbQtdDias4"
        Me.mtbQtdDias4.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias4.TabIndex = 12
        Me.mtbQtdDias4.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias3
        '
        Me.mtbQtdDias3.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias3.Location = New System.Drawing.Point(88, 114)
        Me.mtbQtdDias3.Mask = "###"
        Me.mtbQtdDias3.Name = "mtbQtdDias3"
        Me.mtbQtdDias3.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias3.TabIndex = 9
        Me.mtbQtdDias3.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias2
        '
        Me.mtbQtdDias2.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias2.Location = New System.Drawing.Point(88, 87)
        Me.mtbQtdDias2.Mask = "###"
        Me.mtbQtdDias2.Name = "mtbQtdDias2"
        Me.mtbQtdDias2.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias2.TabIndex = 6
        Me.mtbQtdDias2.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias8
        '
        Me.mtbQtdDias8.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias8.Location = New System.Drawing.Point(88, 251)
        Me.mtbQtdDias8.Mask = "###"
        Me.mtbQtdDias8.Name = "mtbQtdDias8"
        Me.mtbQtdDias8.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias8.TabIndex = 24
        Me.mtbQtdDias8.ValidatingType = GetType(Integer)
        '
        'mtbQtdDias10
        '
        Me.mtbQtdDias10.ForeColor = System.Drawing.Color.Navy
        Me.mtbQtdDias10.Location = New System.Drawing.Point(88, 310)
        Me.mtbQtdDias10.Mask = "###"
        Me.mtbQtdDias10.Name = "mtbQtdDias10"
        Me.mtbQtdDias10.Size = New System.Drawing.Size(69, 21)
        Me.mtbQtdDias10.TabIndex = 30
        Me.mtbQtdDias10.ValidatingType = GetType(Integer)
        '
        'mtbDtPag
        '
        Me.mtbDtPag.Enabled = False
        Me.mtbDtPag.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag.Location = New System.Drawing.Point(163, 60)
        Me.mtbDtPag.Mask = "00/00/0000"
        Me.mtbDtPag.Name = "mtbDtPag"
        Me.mtbDtPag.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag.TabIndex = 4
        Me.mtbDtPag.ValidatingType = GetType(Date)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblDiaSem10)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem3)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem4)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem5)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem6)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem7)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem8)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem9)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem2)
        Me.GroupBox1.Controls.Add(Me.lblDiaSem)
        Me.GroupBox1.Controls.Add(Me.txtValor10)
        Me.GroupBox1.Controls.Add(Me.txtValor9)
        Me.GroupBox1.Controls.Add(Me.txtValor8)
        Me.GroupBox1.Controls.Add(Me.txtValor7)
        Me.GroupBox1.Controls.Add(Me.txtValor6)
        Me.GroupBox1.Controls.Add(Me.txtValor5)
        Me.GroupBox1.Controls.Add(Me.txtValor4)
        Me.GroupBox1.Controls.Add(Me.txtValor3)
        Me.GroupBox1.Controls.Add(Me.txtValor2)
        Me.GroupBox1.Controls.Add(Me.txtValor)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag10)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag9)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag8)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag7)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag6)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag5)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag4)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag3)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag2)
        Me.GroupBox1.Controls.Add(Me.cbxParc)
        Me.GroupBox1.Controls.Add(Me.mtbDtPag)
        Me.GroupBox1.Controls.Add(Me.cbxVista)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias10)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias8)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias2)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias3)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias4)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias5)
        Me.GroupBox1.Controls.Add(Me.lblParc)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias6)
        Me.GroupBox1.Controls.Add(Me.lblParc2)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias7)
        Me.GroupBox1.Controls.Add(Me.lblParc3)
        Me.GroupBox1.Controls.Add(Me.mtbQtdDias9)
        Me.GroupBox1.Controls.Add(Me.lblParc4)
        Me.GroupBox1.Controls.Add(Me.lblParc5)
        Me.GroupBox1.Controls.Add(Me.lblParc10)
        Me.GroupBox1.Controls.Add(Me.lblParc6)
        Me.GroupBox1.Controls.Add(Me.lblParc9)
        Me.GroupBox1.Controls.Add(Me.lblParc7)
        Me.GroupBox1.Controls.Add(Me.lblParc8)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 127)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(503, 341)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'lblDiaSem10
        '
        Me.lblDiaSem10.AutoSize = True
        Me.lblDiaSem10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem10.Location = New System.Drawing.Point(370, 307)
        Me.lblDiaSem10.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem10.Name = "lblDiaSem10"
        Me.lblDiaSem10.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem10.TabIndex = 64
        Me.lblDiaSem10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem3
        '
        Me.lblDiaSem3.AutoSize = True
        Me.lblDiaSem3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem3.Location = New System.Drawing.Point(370, 118)
        Me.lblDiaSem3.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem3.Name = "lblDiaSem3"
        Me.lblDiaSem3.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem3.TabIndex = 63
        Me.lblDiaSem3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem4
        '
        Me.lblDiaSem4.AutoSize = True
        Me.lblDiaSem4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem4.Location = New System.Drawing.Point(370, 147)
        Me.lblDiaSem4.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem4.Name = "lblDiaSem4"
        Me.lblDiaSem4.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem4.TabIndex = 62
        Me.lblDiaSem4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem5
        '
        Me.lblDiaSem5.AutoSize = True
        Me.lblDiaSem5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem5.Location = New System.Drawing.Point(370, 176)
        Me.lblDiaSem5.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem5.Name = "lblDiaSem5"
        Me.lblDiaSem5.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem5.TabIndex = 61
        Me.lblDiaSem5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem6
        '
        Me.lblDiaSem6.AutoSize = True
        Me.lblDiaSem6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem6.Location = New System.Drawing.Point(370, 200)
        Me.lblDiaSem6.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem6.Name = "lblDiaSem6"
        Me.lblDiaSem6.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem6.TabIndex = 60
        Me.lblDiaSem6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem7
        '
        Me.lblDiaSem7.AutoSize = True
        Me.lblDiaSem7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem7.Location = New System.Drawing.Point(370, 227)
        Me.lblDiaSem7.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem7.Name = "lblDiaSem7"
        Me.lblDiaSem7.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem7.TabIndex = 59
        Me.lblDiaSem7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem8
        '
        Me.lblDiaSem8.AutoSize = True
        Me.lblDiaSem8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem8.Location = New System.Drawing.Point(370, 256)
        Me.lblDiaSem8.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem8.Name = "lblDiaSem8"
        Me.lblDiaSem8.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem8.TabIndex = 58
        Me.lblDiaSem8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem9
        '
        Me.lblDiaSem9.AutoSize = True
        Me.lblDiaSem9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem9.Location = New System.Drawing.Point(370, 280)
        Me.lblDiaSem9.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem9.Name = "lblDiaSem9"
        Me.lblDiaSem9.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem9.TabIndex = 57
        Me.lblDiaSem9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem2
        '
        Me.lblDiaSem2.AutoSize = True
        Me.lblDiaSem2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem2.Location = New System.Drawing.Point(370, 91)
        Me.lblDiaSem2.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem2.Name = "lblDiaSem2"
        Me.lblDiaSem2.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem2.TabIndex = 56
        Me.lblDiaSem2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaSem
        '
        Me.lblDiaSem.AutoSize = True
        Me.lblDiaSem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiaSem.Location = New System.Drawing.Point(370, 61)
        Me.lblDiaSem.MinimumSize = New System.Drawing.Size(100, 21)
        Me.lblDiaSem.Name = "lblDiaSem"
        Me.lblDiaSem.Size = New System.Drawing.Size(100, 21)
        Me.lblDiaSem.TabIndex = 55
        Me.lblDiaSem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtValor10
        '
        Me.txtValor10.Enabled = False
        Me.txtValor10.ForeColor = System.Drawing.Color.Navy
        Me.txtValor10.Location = New System.Drawing.Point(253, 307)
        Me.txtValor10.MaxLength = 12
        Me.txtValor10.Name = "txtValor10"
        Me.txtValor10.Size = New System.Drawing.Size(100, 21)
        Me.txtValor10.TabIndex = 32
        Me.txtValor10.Text = "0"
        Me.txtValor10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor9
        '
        Me.txtValor9.Enabled = False
        Me.txtValor9.ForeColor = System.Drawing.Color.Navy
        Me.txtValor9.Location = New System.Drawing.Point(253, 280)
        Me.txtValor9.MaxLength = 12
        Me.txtValor9.Name = "txtValor9"
        Me.txtValor9.Size = New System.Drawing.Size(100, 21)
        Me.txtValor9.TabIndex = 29
        Me.txtValor9.Text = "0"
        Me.txtValor9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor8
        '
        Me.txtValor8.Enabled = False
        Me.txtValor8.ForeColor = System.Drawing.Color.Navy
        Me.txtValor8.Location = New System.Drawing.Point(253, 253)
        Me.txtValor8.MaxLength = 12
        Me.txtValor8.Name = "txtValor8"
        Me.txtValor8.Size = New System.Drawing.Size(100, 21)
        Me.txtValor8.TabIndex = 26
        Me.txtValor8.Text = "0"
        Me.txtValor8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor7
        '
        Me.txtValor7.Enabled = False
        Me.txtValor7.ForeColor = System.Drawing.Color.Navy
        Me.txtValor7.Location = New System.Drawing.Point(253, 224)
        Me.txtValor7.MaxLength = 12
        Me.txtValor7.Name = "txtValor7"
        Me.txtValor7.Size = New System.Drawing.Size(100, 21)
        Me.txtValor7.TabIndex = 23
        Me.txtValor7.Text = "0"
        Me.txtValor7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor6
        '
        Me.txtValor6.Enabled = False
        Me.txtValor6.ForeColor = System.Drawing.Color.Navy
        Me.txtValor6.Location = New System.Drawing.Point(253, 197)
        Me.txtValor6.MaxLength = 12
        Me.txtValor6.Name = "txtValor6"
        Me.txtValor6.Size = New System.Drawing.Size(100, 21)
        Me.txtValor6.TabIndex = 20
        Me.txtValor6.Text = "0"
        Me.txtValor6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor5
        '
        Me.txtValor5.Enabled = False
        Me.txtValor5.ForeColor = System.Drawing.Color.Navy
        Me.txtValor5.Location = New System.Drawing.Point(253, 171)
        Me.txtValor5.MaxLength = 12
        Me.txtValor5.Name = "txtValor5"
        Me.txtValor5.Size = New System.Drawing.Size(100, 21)
        Me.txtValor5.TabIndex = 17
        Me.txtValor5.Text = "0"
        Me.txtValor5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor4
        '
        Me.txtValor4.Enabled = False
        Me.txtValor4.ForeColor = System.Drawing.Color.Navy
        Me.txtValor4.Location = New System.Drawing.Point(253, 144)
        Me.txtValor4.MaxLength = 12
        Me.txtValor4.Name = "txtValor4"
        Me.txtValor4.Size = New System.Drawing.Size(100, 21)
        Me.txtValor4.TabIndex = 14
        Me.txtValor4.Text = "0"
        Me.txtValor4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor3
        '
        Me.txtValor3.Enabled = False
        Me.txtValor3.ForeColor = System.Drawing.Color.Navy
        Me.txtValor3.Location = New System.Drawing.Point(253, 115)
        Me.txtValor3.MaxLength = 12
        Me.txtValor3.Name = "txtValor3"
        Me.txtValor3.Size = New System.Drawing.Size(100, 21)
        Me.txtValor3.TabIndex = 11
        Me.txtValor3.Text = "0"
        Me.txtValor3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValor2
        '
        Me.txtValor2.Enabled = False
        Me.txtValor2.ForeColor = System.Drawing.Color.Navy
        Me.txtValor2.Location = New System.Drawing.Point(253, 88)
        Me.txtValor2.MaxLength = 8
        Me.txtValor2.Name = "txtValor2"
        Me.txtValor2.Size = New System.Drawing.Size(100, 21)
        Me.txtValor2.TabIndex = 46
        Me.txtValor2.Text = "0"
        Me.txtValor2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtValor2.WordWrap = False
        '
        'txtValor
        '
        Me.txtValor.Enabled = False
        Me.txtValor.ForeColor = System.Drawing.Color.Navy
        Me.txtValor.Location = New System.Drawing.Point(253, 60)
        Me.txtValor.MaxLength = 12
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(100, 21)
        Me.txtValor.TabIndex = 5
        Me.txtValor.Text = "0"
        Me.txtValor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mtbDtPag10
        '
        Me.mtbDtPag10.Enabled = False
        Me.mtbDtPag10.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag10.Location = New System.Drawing.Point(163, 310)
        Me.mtbDtPag10.Mask = "00/00/0000"
        Me.mtbDtPag10.Name = "mtbDtPag10"
        Me.mtbDtPag10.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag10.TabIndex = 31
        Me.mtbDtPag10.ValidatingType = GetType(Date)
        '
        'mtbDtPag9
        '
        Me.mtbDtPag9.Enabled = False
        Me.mtbDtPag9.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag9.Location = New System.Drawing.Point(163, 280)
        Me.mtbDtPag9.Mask = "00/00/0000"
        Me.mtbDtPag9.Name = "mtbDtPag9"
        Me.mtbDtPag9.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag9.TabIndex = 28
        Me.mtbDtPag9.ValidatingType = GetType(Date)
        '
        'mtbDtPag8
        '
        Me.mtbDtPag8.Enabled = False
        Me.mtbDtPag8.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag8.Location = New System.Drawing.Point(163, 251)
        Me.mtbDtPag8.Mask = "00/00/0000"
        Me.mtbDtPag8.Name = "mtbDtPag8"
        Me.mtbDtPag8.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag8.TabIndex = 25
        Me.mtbDtPag8.ValidatingType = GetType(Date)
        '
        'mtbDtPag7
        '
        Me.mtbDtPag7.Enabled = False
        Me.mtbDtPag7.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag7.Location = New System.Drawing.Point(163, 224)
        Me.mtbDtPag7.Mask = "00/00/0000"
        Me.mtbDtPag7.Name = "mtbDtPag7"
        Me.mtbDtPag7.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag7.TabIndex = 22
        Me.mtbDtPag7.ValidatingType = GetType(Date)
        '
        'mtbDtPag6
        '
        Me.mtbDtPag6.Enabled = False
        Me.mtbDtPag6.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag6.Location = New System.Drawing.Point(163, 197)
        Me.mtbDtPag6.Mask = "00/00/0000"
        Me.mtbDtPag6.Name = "mtbDtPag6"
        Me.mtbDtPag6.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag6.TabIndex = 19
        Me.mtbDtPag6.ValidatingType = GetType(Date)
        '
        'mtbDtPag5
        '
        Me.mtbDtPag5.Enabled = False
        Me.mtbDtPag5.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag5.Location = New System.Drawing.Point(163, 168)
        Me.mtbDtPag5.Mask = "00/00/0000"
        Me.mtbDtPag5.Name = "mtbDtPag5"
        Me.mtbDtPag5.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag5.TabIndex = 16
        Me.mtbDtPag5.ValidatingType = GetType(Date)
        '
        'mtbDtPag4
        '
        Me.mtbDtPag4.Enabled = False
        Me.mtbDtPag4.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag4.Location = New System.Drawing.Point(163, 141)
        Me.mtbDtPag4.Mask = "00/00/0000"
        Me.mtbDtPag4.Name = "mtbDtPag4"
        Me.mtbDtPag4.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag4.TabIndex = 13
        Me.mtbDtPag4.ValidatingType = GetType(Date)
        '
        'mtbDtPag3
        '
        Me.mtbDtPag3.Enabled = False
        Me.mtbDtPag3.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag3.Location = New System.Drawing.Point(163, 114)
        Me.mtbDtPag3.Mask = "00/00/0000"
        Me.mtbDtPag3.Name = "mtbDtPag3"
        Me.mtbDtPag3.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag3.TabIndex = 10
        Me.mtbDtPag3.ValidatingType = GetType(Date)
        '
        'mtbDtPag2
        '
        Me.mtbDtPag2.Enabled = False
        Me.mtbDtPag2.ForeColor = System.Drawing.Color.Navy
        Me.mtbDtPag2.Location = New System.Drawing.Point(163, 87)
        Me.mtbDtPag2.Mask = "00/00/0000"
        Me.mtbDtPag2.Name = "mtbDtPag2"
        Me.mtbDtPag2.Size = New System.Drawing.Size(84, 21)
        Me.mtbDtPag2.TabIndex = 7
        Me.mtbDtPag2.ValidatingType = GetType(Date)
        '
        'cbxParc
        '
        Me.cbxParc.AutoSize = True
        Me.cbxParc.Location = New System.Drawing.Point(144, 20)
        Me.cbxParc.Name = "cbxParc"
        Me.cbxParc.Size = New System.Drawing.Size(147, 19)
        Me.cbxParc.TabIndex = 4
        Me.cbxParc.Text = "Contra Apresentação"
        Me.cbxParc.UseVisualStyleBackColor = True
        '
        'lblTotItens
        '
        Me.lblTotItens.AutoSize = True
        Me.lblTotItens.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTotItens.Location = New System.Drawing.Point(416, 71)
        Me.lblTotItens.MinimumSize = New System.Drawing.Size(100, 15)
        Me.lblTotItens.Name = "lblTotItens"
        Me.lblTotItens.Size = New System.Drawing.Size(100, 15)
        Me.lblTotItens.TabIndex = 37
        Me.lblTotItens.Text = "0.00"
        Me.lblTotItens.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotNota
        '
        Me.lblTotNota.AutoSize = True
        Me.lblTotNota.Location = New System.Drawing.Point(416, 100)
        Me.lblTotNota.MinimumSize = New System.Drawing.Size(100, 15)
        Me.lblTotNota.Name = "lblTotNota"
        Me.lblTotNota.Size = New System.Drawing.Size(100, 15)
        Me.lblTotNota.TabIndex = 38
        Me.lblTotNota.Text = "0.00"
        Me.lblTotNota.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 471)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 15)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Obs: Valores Aproximados."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(232, 472)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(392, 15)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Caso o dia do pagamento seja final de semana ira pra segunda-feira"
        '
        'frmCondPag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(659, 507)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTotNota)
        Me.Controls.Add(Me.lblTotItens)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbmQtdParc)
        Me.Controls.Add(Me.lblqp)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmCondPag"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCondPag"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents lblqp As System.Windows.Forms.Label
    Friend WithEvents CbmQtdParc As System.Windows.Forms.ComboBox
    Friend WithEvents cbxVista As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents lblParc As System.Windows.Forms.Label
    Friend WithEvents lblParc2 As System.Windows.Forms.Label
    Friend WithEvents lblParc3 As System.Windows.Forms.Label
    Friend WithEvents lblParc4 As System.Windows.Forms.Label
    Friend WithEvents lblParc5 As System.Windows.Forms.Label
    Friend WithEvents lblParc6 As System.Windows.Forms.Label
    Friend WithEvents lblParc7 As System.Windows.Forms.Label
    Friend WithEvents lblParc8 As System.Windows.Forms.Label
    Friend WithEvents lblParc9 As System.Windows.Forms.Label
    Friend WithEvents lblParc10 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents mtbQtdDias As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias9 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias7 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias6 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias8 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbQtdDias10 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents mtbDtPag10 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag9 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag8 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag7 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag6 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbDtPag2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtValor10 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor9 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor8 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor7 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor6 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor5 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor4 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor3 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor2 As System.Windows.Forms.TextBox
    Friend WithEvents txtValor As System.Windows.Forms.TextBox
    Friend WithEvents lblTotItens As System.Windows.Forms.Label
    Friend WithEvents lblTotNota As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem10 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem3 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem4 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem5 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem6 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem7 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem8 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem9 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem2 As System.Windows.Forms.Label
    Friend WithEvents lblDiaSem As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxParc As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
