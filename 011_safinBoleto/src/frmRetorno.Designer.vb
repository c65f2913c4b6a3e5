Imports sa_glo_Componentes

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRetorno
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRetorno))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxBanco = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtArquivo = New System.Windows.Forms.TextBox()
        Me.grdRetorno = New System.Windows.Forms.DataGridView()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnImportar = New sa_glo_Componentes.Botao()
        Me.btnBuscarArquivo = New sa_glo_Componentes.Botao()
        CType(Me.grdRetorno, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo.Size = New System.Drawing.Size(841, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Retorno de Remessa"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 15)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Banco"
        '
        'cbxBanco
        '
        Me.cbxBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxBanco.FormattingEnabled = True
        Me.cbxBanco.Location = New System.Drawing.Point(68, 62)
        Me.cbxBanco.Name = "cbxBanco"
        Me.cbxBanco.Size = New System.Drawing.Size(767, 23)
        Me.cbxBanco.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 15)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Arquivo"
        '
        'txtArquivo
        '
        Me.txtArquivo.Location = New System.Drawing.Point(68, 97)
        Me.txtArquivo.Name = "txtArquivo"
        Me.txtArquivo.Size = New System.Drawing.Size(721, 21)
        Me.txtArquivo.TabIndex = 17
        '
        'grdRetorno
        '
        Me.grdRetorno.AllowUserToAddRows = False
        Me.grdRetorno.AllowUserToDeleteRows = False
        Me.grdRetorno.BackgroundColor = System.Drawing.Color.White
        Me.grdRetorno.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdRetorno.Location = New System.Drawing.Point(12, 124)
        Me.grdRetorno.Name = "grdRetorno"
        Me.grdRetorno.ReadOnly = True
        Me.grdRetorno.Size = New System.Drawing.Size(823, 243)
        Me.grdRetorno.TabIndex = 21
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnImprimir.Location = New System.Drawing.Point(493, 373)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(110, 30)
        Me.btnImprimir.TabIndex = 22
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImprimir.Texto = "   &Imprimir"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnSair.Location = New System.Drawing.Point(725, 373)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(110, 30)
        Me.btnSair.TabIndex = 20
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "&Sair"
        '
        'btnImportar
        '
        Me.btnImportar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImportar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImportar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImportar.CorFonte = System.Drawing.Color.Navy
        Me.btnImportar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImportar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImportar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImportar.CorFrente1 = System.Drawing.Color.White
        Me.btnImportar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImportar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImportar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImportar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImportar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImportar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImportar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImportar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImportar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImportar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImportar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImportar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImportar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImportar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImportar.CorSombraHover = System.Drawing.Color.White
        Me.btnImportar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportar.Imagem = My.Resources.Resources.Final_A_Baixo
        Me.btnImportar.Location = New System.Drawing.Point(609, 373)
        Me.btnImportar.Name = "btnImportar"
        Me.btnImportar.RedimensionarImagem = True
        Me.btnImportar.Size = New System.Drawing.Size(110, 30)
        Me.btnImportar.TabIndex = 19
        Me.btnImportar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImportar.Texto = "   I&mportar"
        '
        'btnBuscarArquivo
        '
        Me.btnBuscarArquivo.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnBuscarArquivo.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnBuscarArquivo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBuscarArquivo.CorFonte = System.Drawing.Color.Navy
        Me.btnBuscarArquivo.CorFonteClick = System.Drawing.Color.Navy
        Me.btnBuscarArquivo.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnBuscarArquivo.CorFonteHover = System.Drawing.Color.Navy
        Me.btnBuscarArquivo.CorFrente1 = System.Drawing.Color.White
        Me.btnBuscarArquivo.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnBuscarArquivo.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnBuscarArquivo.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnBuscarArquivo.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnBuscarArquivo.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnBuscarArquivo.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnBuscarArquivo.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnBuscarArquivo.CorFundo = System.Drawing.Color.DarkGray
        Me.btnBuscarArquivo.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnBuscarArquivo.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnBuscarArquivo.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnBuscarArquivo.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnBuscarArquivo.CorSombraClick = System.Drawing.Color.Gray
        Me.btnBuscarArquivo.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnBuscarArquivo.CorSombraHover = System.Drawing.Color.White
        Me.btnBuscarArquivo.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscarArquivo.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscarArquivo.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscarArquivo.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscarArquivo.Imagem = My.Resources.Resources.Abrir
        Me.btnBuscarArquivo.Location = New System.Drawing.Point(795, 93)
        Me.btnBuscarArquivo.Name = "btnBuscarArquivo"
        Me.btnBuscarArquivo.RedimensionarImagem = True
        Me.btnBuscarArquivo.Size = New System.Drawing.Size(40, 30)
        Me.btnBuscarArquivo.TabIndex = 18
        Me.btnBuscarArquivo.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnBuscarArquivo.Texto = ""
        '
        'frmRetorno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(847, 430)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.grdRetorno)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnImportar)
        Me.Controls.Add(Me.btnBuscarArquivo)
        Me.Controls.Add(Me.txtArquivo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbxBanco)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRetorno"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRetorno"
        CType(Me.grdRetorno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxBanco As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtArquivo As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscarArquivo As sa_glo_Componentes.Botao
    Friend WithEvents btnImportar As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents grdRetorno As System.Windows.Forms.DataGridView
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
End Class
