<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioMelhoresFornecedoresPorCompra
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioMelhoresFornecedoresPorCompra))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtNumeroDeFornecedores = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTipoMovimento = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtAno = New System.Windows.Forms.MaskedTextBox()
        Me.txtMesAno = New System.Windows.Forms.MaskedTextBox()
        Me.rdTipoConsultaPorAno = New System.Windows.Forms.RadioButton()
        Me.rdTipoConsultaPorMes = New System.Windows.Forms.RadioButton()
        Me.dtpDataPorDia = New System.Windows.Forms.DateTimePicker()
        Me.rdTipoConsultaPorDia = New System.Windows.Forms.RadioButton()
        Me.rdTipoConsultaPorPeriodo = New System.Windows.Forms.RadioButton()
        Me.btnGerarArquivo = New sa_glo_Componentes.Botao()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(567, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Relatório de Melhores Fornecedores por Compra"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnImprimir.Location = New System.Drawing.Point(419, 218)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(142, 31)
        Me.btnImprimir.TabIndex = 12
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImprimir.Texto = "&Imprimir"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Location = New System.Drawing.Point(419, 255)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(142, 31)
        Me.btnSair.TabIndex = 13
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "&Sair"
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.Enabled = False
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(213, 25)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(82, 21)
        Me.dtpDataFinal.TabIndex = 5
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.Enabled = False
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(107, 26)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(83, 21)
        Me.dtpDataInicial.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(194, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(14, 15)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "a"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtNumeroDeFornecedores)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(12, 65)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(302, 53)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Fornecedores"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(192, 15)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Nº de Fornecedores no Relatório:"
        '
        'txtNumeroDeFornecedores
        '
        Me.txtNumeroDeFornecedores.Location = New System.Drawing.Point(210, 17)
        Me.txtNumeroDeFornecedores.MaxLength = 16
        Me.txtNumeroDeFornecedores.Name = "txtNumeroDeFornecedores"
        Me.txtNumeroDeFornecedores.Size = New System.Drawing.Size(85, 21)
        Me.txtNumeroDeFornecedores.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.txtTipoMovimento)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Location = New System.Drawing.Point(321, 65)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(241, 53)
        Me.GroupBox3.TabIndex = 57
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tipos de Movimentos"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 7.0!)
        Me.Label1.Location = New System.Drawing.Point(174, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "EX: 2,4,5,8"
        '
        'txtTipoMovimento
        '
        Me.txtTipoMovimento.Location = New System.Drawing.Point(11, 17)
        Me.txtTipoMovimento.MaxLength = 16
        Me.txtTipoMovimento.Name = "txtTipoMovimento"
        Me.txtTipoMovimento.Size = New System.Drawing.Size(160, 21)
        Me.txtTipoMovimento.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtAno)
        Me.GroupBox4.Controls.Add(Me.txtMesAno)
        Me.GroupBox4.Controls.Add(Me.rdTipoConsultaPorAno)
        Me.GroupBox4.Controls.Add(Me.rdTipoConsultaPorMes)
        Me.GroupBox4.Controls.Add(Me.dtpDataPorDia)
        Me.GroupBox4.Controls.Add(Me.rdTipoConsultaPorDia)
        Me.GroupBox4.Controls.Add(Me.rdTipoConsultaPorPeriodo)
        Me.GroupBox4.Controls.Add(Me.dtpDataInicial)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.dtpDataFinal)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Location = New System.Drawing.Point(12, 124)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(302, 156)
        Me.GroupBox4.TabIndex = 57
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Tipo da Consulta"
        '
        'txtAno
        '
        Me.txtAno.Enabled = False
        Me.txtAno.Location = New System.Drawing.Point(107, 124)
        Me.txtAno.Mask = "0000"
        Me.txtAno.Name = "txtAno"
        Me.txtAno.Size = New System.Drawing.Size(37, 21)
        Me.txtAno.TabIndex = 11
        '
        'txtMesAno
        '
        Me.txtMesAno.Enabled = False
        Me.txtMesAno.Location = New System.Drawing.Point(107, 94)
        Me.txtMesAno.Mask = "00/0000"
        Me.txtMesAno.Name = "txtMesAno"
        Me.txtMesAno.Size = New System.Drawing.Size(54, 21)
        Me.txtMesAno.TabIndex = 9
        '
        'rdTipoConsultaPorAno
        '
        Me.rdTipoConsultaPorAno.AutoSize = True
        Me.rdTipoConsultaPorAno.Location = New System.Drawing.Point(9, 125)
        Me.rdTipoConsultaPorAno.Name = "rdTipoConsultaPorAno"
        Me.rdTipoConsultaPorAno.Size = New System.Drawing.Size(70, 19)
        Me.rdTipoConsultaPorAno.TabIndex = 10
        Me.rdTipoConsultaPorAno.TabStop = True
        Me.rdTipoConsultaPorAno.Text = "Por &Ano"
        Me.rdTipoConsultaPorAno.UseVisualStyleBackColor = True
        '
        'rdTipoConsultaPorMes
        '
        Me.rdTipoConsultaPorMes.AutoSize = True
        Me.rdTipoConsultaPorMes.Location = New System.Drawing.Point(9, 94)
        Me.rdTipoConsultaPorMes.Name = "rdTipoConsultaPorMes"
        Me.rdTipoConsultaPorMes.Size = New System.Drawing.Size(72, 19)
        Me.rdTipoConsultaPorMes.TabIndex = 8
        Me.rdTipoConsultaPorMes.TabStop = True
        Me.rdTipoConsultaPorMes.Text = "Por &Mês"
        Me.rdTipoConsultaPorMes.UseVisualStyleBackColor = True
        '
        'dtpDataPorDia
        '
        Me.dtpDataPorDia.Enabled = False
        Me.dtpDataPorDia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataPorDia.Location = New System.Drawing.Point(107, 59)
        Me.dtpDataPorDia.Name = "dtpDataPorDia"
        Me.dtpDataPorDia.Size = New System.Drawing.Size(83, 21)
        Me.dtpDataPorDia.TabIndex = 7
        '
        'rdTipoConsultaPorDia
        '
        Me.rdTipoConsultaPorDia.AutoSize = True
        Me.rdTipoConsultaPorDia.Location = New System.Drawing.Point(9, 62)
        Me.rdTipoConsultaPorDia.Name = "rdTipoConsultaPorDia"
        Me.rdTipoConsultaPorDia.Size = New System.Drawing.Size(66, 19)
        Me.rdTipoConsultaPorDia.TabIndex = 6
        Me.rdTipoConsultaPorDia.TabStop = True
        Me.rdTipoConsultaPorDia.Text = "Por &Dia"
        Me.rdTipoConsultaPorDia.UseVisualStyleBackColor = True
        '
        'rdTipoConsultaPorPeriodo
        '
        Me.rdTipoConsultaPorPeriodo.AutoSize = True
        Me.rdTipoConsultaPorPeriodo.Location = New System.Drawing.Point(9, 28)
        Me.rdTipoConsultaPorPeriodo.Name = "rdTipoConsultaPorPeriodo"
        Me.rdTipoConsultaPorPeriodo.Size = New System.Drawing.Size(92, 19)
        Me.rdTipoConsultaPorPeriodo.TabIndex = 3
        Me.rdTipoConsultaPorPeriodo.TabStop = True
        Me.rdTipoConsultaPorPeriodo.Text = "Por &Período"
        Me.rdTipoConsultaPorPeriodo.UseVisualStyleBackColor = True
        '
        'btnGerarArquivo
        '
        Me.btnGerarArquivo.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGerarArquivo.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnGerarArquivo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGerarArquivo.CorFonte = System.Drawing.Color.Navy
        Me.btnGerarArquivo.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGerarArquivo.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGerarArquivo.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGerarArquivo.CorFrente1 = System.Drawing.Color.White
        Me.btnGerarArquivo.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGerarArquivo.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGerarArquivo.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGerarArquivo.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGerarArquivo.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGerarArquivo.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGerarArquivo.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGerarArquivo.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGerarArquivo.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGerarArquivo.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGerarArquivo.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGerarArquivo.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGerarArquivo.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGerarArquivo.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGerarArquivo.CorSombraHover = System.Drawing.Color.White
        Me.btnGerarArquivo.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarArquivo.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarArquivo.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarArquivo.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGerarArquivo.Imagem = My.Resources.Resources.Novo
        Me.btnGerarArquivo.Location = New System.Drawing.Point(419, 177)
        Me.btnGerarArquivo.Name = "btnGerarArquivo"
        Me.btnGerarArquivo.RedimensionarImagem = True
        Me.btnGerarArquivo.Size = New System.Drawing.Size(142, 35)
        Me.btnGerarArquivo.TabIndex = 58
        Me.btnGerarArquivo.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnGerarArquivo.Texto = "&Gerar Planilha"
        '
        'frmRelatorioMelhoresFornecedoresPorCompra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(573, 308)
        Me.Controls.Add(Me.btnGerarArquivo)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRelatorioMelhoresFornecedoresPorCompra"
        Me.Text = "frmRelatorioRanking"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents dtpDataFinal As DateTimePicker
    Friend WithEvents dtpDataInicial As DateTimePicker
    Friend WithEvents Label15 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtNumeroDeFornecedores As TextBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtTipoMovimento As TextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents rdTipoConsultaPorPeriodo As RadioButton
    Friend WithEvents rdTipoConsultaPorAno As RadioButton
    Friend WithEvents rdTipoConsultaPorMes As RadioButton
    Friend WithEvents dtpDataPorDia As DateTimePicker
    Friend WithEvents rdTipoConsultaPorDia As RadioButton
    Friend WithEvents txtMesAno As MaskedTextBox
    Friend WithEvents txtAno As MaskedTextBox
    Friend WithEvents btnGerarArquivo As sa_glo_Componentes.Botao
End Class
