Imports Botao.Botao
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGerarSintegra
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGerarSintegra))
        Me.chkGerarInventario = New System.Windows.Forms.CheckBox()
        Me.btnSalvarCriticas = New Botao.Botao()
        Me.lstCriticas = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.dtpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optArquivoSubstituto = New System.Windows.Forms.RadioButton()
        Me.optArquivoOriginal = New System.Windows.Forms.RadioButton()
        Me.btnGerar = New Botao.Botao()
        Me.btnSair = New Botao.Botao()
        Me.Titulo1 = New Titulo.Titulo()
        Me.SuspendLayout()
        '
        'chkGerarInventario
        '
        Me.chkGerarInventario.AutoSize = True
        Me.chkGerarInventario.Location = New System.Drawing.Point(275, 88)
        Me.chkGerarInventario.Name = "chkGerarInventario"
        Me.chkGerarInventario.Size = New System.Drawing.Size(182, 18)
        Me.chkGerarInventario.TabIndex = 17
        Me.chkGerarInventario.Text = "Gerar Registro de Inventário"
        Me.chkGerarInventario.UseVisualStyleBackColor = True
        '
        'btnSalvarCriticas
        '
        Me.btnSalvarCriticas.AlinharImagem = Botao.Botao.eAlinhar.Centro
        Me.btnSalvarCriticas.AlinharTexto = Botao.Botao.eAlinhar.Esquerda
        Me.btnSalvarCriticas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSalvarCriticas.CorFonte = System.Drawing.Color.Navy
        Me.btnSalvarCriticas.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSalvarCriticas.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSalvarCriticas.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSalvarCriticas.CorFrente1 = System.Drawing.Color.White
        Me.btnSalvarCriticas.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSalvarCriticas.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSalvarCriticas.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSalvarCriticas.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSalvarCriticas.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSalvarCriticas.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSalvarCriticas.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSalvarCriticas.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSalvarCriticas.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSalvarCriticas.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSalvarCriticas.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSalvarCriticas.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSalvarCriticas.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSalvarCriticas.CorSombraFocus = System.Drawing.Color.LightBlue
        Me.btnSalvarCriticas.CorSombraHover = System.Drawing.Color.White
        Me.btnSalvarCriticas.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarCriticas.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarCriticas.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarCriticas.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarCriticas.Imagem = My.Resources.Resources.Salvar
        Me.btnSalvarCriticas.Location = New System.Drawing.Point(317, 199)
        Me.btnSalvarCriticas.Name = "btnSalvarCriticas"
        Me.btnSalvarCriticas.RedimensionarImagem = True
        Me.btnSalvarCriticas.Size = New System.Drawing.Size(131, 33)
        Me.btnSalvarCriticas.TabIndex = 20
        Me.btnSalvarCriticas.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSalvarCriticas.Texto = "       Salvar &Criticas"
        '
        'lstCriticas
        '
        Me.lstCriticas.ForeColor = System.Drawing.Color.Navy
        Me.lstCriticas.ItemHeight = 14
        Me.lstCriticas.Location = New System.Drawing.Point(13, 119)
        Me.lstCriticas.Name = "lstCriticas"
        Me.lstCriticas.Size = New System.Drawing.Size(573, 74)
        Me.lstCriticas.TabIndex = 25
        Me.lstCriticas.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 14)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Críticas:"
        '
        'dtpDataFinal
        '
        Me.dtpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataFinal.Location = New System.Drawing.Point(184, 73)
        Me.dtpDataFinal.Name = "dtpDataFinal"
        Me.dtpDataFinal.Size = New System.Drawing.Size(85, 20)
        Me.dtpDataFinal.TabIndex = 14
        '
        'dtpDataInicial
        '
        Me.dtpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataInicial.Location = New System.Drawing.Point(73, 73)
        Me.dtpDataInicial.Name = "dtpDataInicial"
        Me.dtpDataInicial.Size = New System.Drawing.Size(85, 20)
        Me.dtpDataInicial.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(164, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 14)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "a"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 14)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Período:"
        '
        'optArquivoSubstituto
        '
        Me.optArquivoSubstituto.AutoSize = True
        Me.optArquivoSubstituto.Location = New System.Drawing.Point(396, 64)
        Me.optArquivoSubstituto.Name = "optArquivoSubstituto"
        Me.optArquivoSubstituto.Size = New System.Drawing.Size(130, 18)
        Me.optArquivoSubstituto.TabIndex = 16
        Me.optArquivoSubstituto.TabStop = True
        Me.optArquivoSubstituto.Text = "Arquivo Retificador"
        Me.optArquivoSubstituto.UseVisualStyleBackColor = True
        '
        'optArquivoOriginal
        '
        Me.optArquivoOriginal.AutoSize = True
        Me.optArquivoOriginal.Checked = True
        Me.optArquivoOriginal.Location = New System.Drawing.Point(275, 66)
        Me.optArquivoOriginal.Name = "optArquivoOriginal"
        Me.optArquivoOriginal.Size = New System.Drawing.Size(113, 18)
        Me.optArquivoOriginal.TabIndex = 15
        Me.optArquivoOriginal.TabStop = True
        Me.optArquivoOriginal.Text = "Arquivo Original"
        Me.optArquivoOriginal.UseVisualStyleBackColor = True
        '
        'btnGerar
        '
        Me.btnGerar.AlinharImagem = Botao.Botao.eAlinhar.Centro
        Me.btnGerar.AlinharTexto = Botao.Botao.eAlinhar.Esquerda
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
        Me.btnGerar.Imagem = My.Resources.Resources.Gerar
        Me.btnGerar.Location = New System.Drawing.Point(180, 199)
        Me.btnGerar.Name = "btnGerar"
        Me.btnGerar.RedimensionarImagem = True
        Me.btnGerar.Size = New System.Drawing.Size(131, 33)
        Me.btnGerar.TabIndex = 19
        Me.btnGerar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnGerar.Texto = "       &Gerar Arquivo"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = Botao.Botao.eAlinhar.Centro
        Me.btnSair.AlinharTexto = Botao.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Location = New System.Drawing.Point(454, 199)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(131, 33)
        Me.btnSair.TabIndex = 22
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "   &Sair"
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
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(591, 53)
        Me.Titulo1.TabIndex = 12
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Gerador do Arquivo Sintegra"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'frmGerarSintegra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(597, 256)
        Me.Controls.Add(Me.chkGerarInventario)
        Me.Controls.Add(Me.btnSalvarCriticas)
        Me.Controls.Add(Me.lstCriticas)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dtpDataFinal)
        Me.Controls.Add(Me.dtpDataInicial)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.optArquivoSubstituto)
        Me.Controls.Add(Me.optArquivoOriginal)
        Me.Controls.Add(Me.btnGerar)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmGerarSintegra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSintegra"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As Titulo.Titulo
    Friend WithEvents btnSair As Botao.Botao
    Friend WithEvents btnGerar As Botao.Botao
    Friend WithEvents optArquivoOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents optArquivoSubstituto As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDataInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDataFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstCriticas As System.Windows.Forms.ListBox
    Friend WithEvents btnSalvarCriticas As Botao.Botao
    Friend WithEvents chkGerarInventario As System.Windows.Forms.CheckBox
End Class
