<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioProdutosSemMovimento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioProdutosSemMovimento))
        Me.grdProdutosRelatorio = New System.Windows.Forms.DataGridView()
        Me.lblRegistros = New System.Windows.Forms.Label()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.dtpInicial = New System.Windows.Forms.DateTimePicker()
        Me.dtpFinal = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnConsultar = New sa_glo_Componentes.Botao()
        Me.objFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.objSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.bntGerarTxt = New sa_glo_Componentes.Botao()
        Me.bntGimprimir = New sa_glo_Componentes.Botao()
        Me.btnGpdf = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        CType(Me.grdProdutosRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdProdutosRelatorio
        '
        Me.grdProdutosRelatorio.AllowUserToAddRows = False
        Me.grdProdutosRelatorio.AllowUserToDeleteRows = False
        Me.grdProdutosRelatorio.AllowUserToResizeColumns = False
        Me.grdProdutosRelatorio.AllowUserToResizeRows = False
        Me.grdProdutosRelatorio.BackgroundColor = System.Drawing.Color.White
        Me.grdProdutosRelatorio.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdProdutosRelatorio.Location = New System.Drawing.Point(12, 141)
        Me.grdProdutosRelatorio.Name = "grdProdutosRelatorio"
        Me.grdProdutosRelatorio.ReadOnly = True
        Me.grdProdutosRelatorio.RowHeadersVisible = False
        Me.grdProdutosRelatorio.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdProdutosRelatorio.Size = New System.Drawing.Size(647, 245)
        Me.grdProdutosRelatorio.TabIndex = 8
        Me.grdProdutosRelatorio.TabStop = False
        '
        'lblRegistros
        '
        Me.lblRegistros.AutoSize = True
        Me.lblRegistros.Location = New System.Drawing.Point(12, 401)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.Size = New System.Drawing.Size(122, 13)
        Me.lblRegistros.TabIndex = 9
        Me.lblRegistros.Text = "Registros Localizados: 0"
        Me.lblRegistros.Visible = False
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
        Me.Titulo1.Size = New System.Drawing.Size(668, 53)
        Me.Titulo1.TabIndex = 13
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Análise de estoque"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'dtpInicial
        '
        Me.dtpInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInicial.Location = New System.Drawing.Point(89, 27)
        Me.dtpInicial.Name = "dtpInicial"
        Me.dtpInicial.Size = New System.Drawing.Size(95, 20)
        Me.dtpInicial.TabIndex = 1
        '
        'dtpFinal
        '
        Me.dtpFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFinal.Location = New System.Drawing.Point(321, 26)
        Me.dtpFinal.Name = "dtpFinal"
        Me.dtpFinal.Size = New System.Drawing.Size(96, 20)
        Me.dtpFinal.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtpFinal)
        Me.GroupBox1.Controls.Add(Me.dtpInicial)
        Me.GroupBox1.Controls.Add(Me.btnConsultar)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(11, 63)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(647, 62)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Consultar relatorio sem movimento:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(260, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Data final:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Data inicial:"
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
        Me.btnConsultar.Location = New System.Drawing.Point(441, 19)
        Me.btnConsultar.Name = "btnConsultar"
        Me.btnConsultar.RedimensionarImagem = False
        Me.btnConsultar.Size = New System.Drawing.Size(28, 29)
        Me.btnConsultar.TabIndex = 3
        Me.btnConsultar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnConsultar.Texto = ""
        '
        'objFileDialog
        '
        Me.objFileDialog.FileName = "OpenFileDialog1"
        '
        'bntGerarTxt
        '
        Me.bntGerarTxt.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.bntGerarTxt.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.bntGerarTxt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bntGerarTxt.CorFonte = System.Drawing.Color.Navy
        Me.bntGerarTxt.CorFonteClick = System.Drawing.Color.Navy
        Me.bntGerarTxt.CorFonteFocus = System.Drawing.Color.Navy
        Me.bntGerarTxt.CorFonteHover = System.Drawing.Color.Navy
        Me.bntGerarTxt.CorFrente1 = System.Drawing.Color.White
        Me.bntGerarTxt.CorFrente2 = System.Drawing.Color.LightGray
        Me.bntGerarTxt.CorFrenteClick1 = System.Drawing.Color.White
        Me.bntGerarTxt.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.bntGerarTxt.CorFrenteFocus1 = System.Drawing.Color.White
        Me.bntGerarTxt.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.bntGerarTxt.CorFrenteHover1 = System.Drawing.Color.White
        Me.bntGerarTxt.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.bntGerarTxt.CorFundo = System.Drawing.Color.DarkGray
        Me.bntGerarTxt.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.bntGerarTxt.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.bntGerarTxt.CorFundoHover = System.Drawing.Color.DarkGray
        Me.bntGerarTxt.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bntGerarTxt.CorSombraClick = System.Drawing.Color.Gray
        Me.bntGerarTxt.CorSombraFocus = System.Drawing.Color.Blue
        Me.bntGerarTxt.CorSombraHover = System.Drawing.Color.White
        Me.bntGerarTxt.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGerarTxt.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGerarTxt.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGerarTxt.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGerarTxt.Imagem = My.Resources.Resources.document_text__2_
        Me.bntGerarTxt.Location = New System.Drawing.Point(347, 392)
        Me.bntGerarTxt.Name = "bntGerarTxt"
        Me.bntGerarTxt.RedimensionarImagem = True
        Me.bntGerarTxt.Size = New System.Drawing.Size(100, 31)
        Me.bntGerarTxt.TabIndex = 5
        Me.bntGerarTxt.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.bntGerarTxt.Texto = "   &Gerar txt"
        '
        'bntGimprimir
        '
        Me.bntGimprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.bntGimprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.bntGimprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bntGimprimir.CorFonte = System.Drawing.Color.Navy
        Me.bntGimprimir.CorFonteClick = System.Drawing.Color.Navy
        Me.bntGimprimir.CorFonteFocus = System.Drawing.Color.Navy
        Me.bntGimprimir.CorFonteHover = System.Drawing.Color.Navy
        Me.bntGimprimir.CorFrente1 = System.Drawing.Color.White
        Me.bntGimprimir.CorFrente2 = System.Drawing.Color.LightGray
        Me.bntGimprimir.CorFrenteClick1 = System.Drawing.Color.White
        Me.bntGimprimir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.bntGimprimir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.bntGimprimir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.bntGimprimir.CorFrenteHover1 = System.Drawing.Color.White
        Me.bntGimprimir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.bntGimprimir.CorFundo = System.Drawing.Color.DarkGray
        Me.bntGimprimir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.bntGimprimir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.bntGimprimir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.bntGimprimir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bntGimprimir.CorSombraClick = System.Drawing.Color.Gray
        Me.bntGimprimir.CorSombraFocus = System.Drawing.Color.Blue
        Me.bntGimprimir.CorSombraHover = System.Drawing.Color.White
        Me.bntGimprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGimprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGimprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGimprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntGimprimir.Imagem = My.Resources.Resources.document
        Me.bntGimprimir.Location = New System.Drawing.Point(241, 392)
        Me.bntGimprimir.Name = "bntGimprimir"
        Me.bntGimprimir.RedimensionarImagem = True
        Me.bntGimprimir.Size = New System.Drawing.Size(100, 31)
        Me.bntGimprimir.TabIndex = 4
        Me.bntGimprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.bntGimprimir.Texto = "   &Imprimir"
        '
        'btnGpdf
        '
        Me.btnGpdf.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnGpdf.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
        Me.btnGpdf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGpdf.CorFonte = System.Drawing.Color.Navy
        Me.btnGpdf.CorFonteClick = System.Drawing.Color.Navy
        Me.btnGpdf.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnGpdf.CorFonteHover = System.Drawing.Color.Navy
        Me.btnGpdf.CorFrente1 = System.Drawing.Color.White
        Me.btnGpdf.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnGpdf.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnGpdf.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnGpdf.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnGpdf.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnGpdf.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnGpdf.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnGpdf.CorFundo = System.Drawing.Color.DarkGray
        Me.btnGpdf.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnGpdf.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnGpdf.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnGpdf.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnGpdf.CorSombraClick = System.Drawing.Color.Gray
        Me.btnGpdf.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnGpdf.CorSombraHover = System.Drawing.Color.White
        Me.btnGpdf.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGpdf.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGpdf.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGpdf.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnGpdf.Imagem = My.Resources.Resources.scroll
        Me.btnGpdf.Location = New System.Drawing.Point(453, 392)
        Me.btnGpdf.Name = "btnGpdf"
        Me.btnGpdf.RedimensionarImagem = True
        Me.btnGpdf.Size = New System.Drawing.Size(100, 31)
        Me.btnGpdf.TabIndex = 6
        Me.btnGpdf.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnGpdf.Texto = "   &Gerar pdf"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Bottom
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
        Me.btnSair.Location = New System.Drawing.Point(559, 392)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 31)
        Me.btnSair.TabIndex = 7
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'frmRelatorioProdutosSemMovimento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(674, 449)
        Me.Controls.Add(Me.bntGerarTxt)
        Me.Controls.Add(Me.bntGimprimir)
        Me.Controls.Add(Me.btnGpdf)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grdProdutosRelatorio)
        Me.Controls.Add(Me.lblRegistros)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRelatorioProdutosSemMovimento"
        Me.Text = "frmRelatorioProdutosSemMovimento"
        CType(Me.grdProdutosRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents grdProdutosRelatorio As System.Windows.Forms.DataGridView
    Friend WithEvents lblRegistros As System.Windows.Forms.Label
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnConsultar As sa_glo_Componentes.Botao
    Friend WithEvents dtpInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnGpdf As sa_glo_Componentes.Botao
    Friend WithEvents objFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents objSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents bntGimprimir As sa_glo_Componentes.Botao
    Friend WithEvents bntGerarTxt As sa_glo_Componentes.Botao
End Class
