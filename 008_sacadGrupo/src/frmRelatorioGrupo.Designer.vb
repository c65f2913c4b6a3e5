<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioGrupo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioGrupo))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.lbGrupo = New System.Windows.Forms.Label()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.txtInicial = New System.Windows.Forms.TextBox()
        Me.txtFinal = New System.Windows.Forms.TextBox()
        Me.lblInicial = New System.Windows.Forms.Label()
        Me.lblFinal = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbGrupo = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(284, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Relatório de Grupo"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'lbGrupo
        '
        Me.lbGrupo.AutoSize = True
        Me.lbGrupo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbGrupo.ForeColor = System.Drawing.Color.Navy
        Me.lbGrupo.Location = New System.Drawing.Point(12, 65)
        Me.lbGrupo.Name = "lbGrupo"
        Me.lbGrupo.Size = New System.Drawing.Size(44, 15)
        Me.lbGrupo.TabIndex = 9
        Me.lbGrupo.Text = "Grupo:"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Imagem = Nothing
        Me.btnSair.Location = New System.Drawing.Point(219, 125)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = False
        Me.btnSair.Size = New System.Drawing.Size(59, 31)
        Me.btnSair.TabIndex = 41
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "Sair"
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
        Me.btnImprimir.Imagem = CType(resources.GetObject("btnImprimir.Imagem"), System.Drawing.Image)
        Me.btnImprimir.Location = New System.Drawing.Point(189, 91)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = False
        Me.btnImprimir.Size = New System.Drawing.Size(89, 31)
        Me.btnImprimir.TabIndex = 40
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnImprimir.Texto = "&Imprimir"
        '
        'txtInicial
        '
        Me.txtInicial.Location = New System.Drawing.Point(55, 17)
        Me.txtInicial.Name = "txtInicial"
        Me.txtInicial.Size = New System.Drawing.Size(100, 21)
        Me.txtInicial.TabIndex = 0
        '
        'txtFinal
        '
        Me.txtFinal.Location = New System.Drawing.Point(55, 44)
        Me.txtFinal.Name = "txtFinal"
        Me.txtFinal.Size = New System.Drawing.Size(100, 21)
        Me.txtFinal.TabIndex = 1
        '
        'lblInicial
        '
        Me.lblInicial.AutoSize = True
        Me.lblInicial.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInicial.ForeColor = System.Drawing.Color.Navy
        Me.lblInicial.Location = New System.Drawing.Point(6, 20)
        Me.lblInicial.Name = "lblInicial"
        Me.lblInicial.Size = New System.Drawing.Size(43, 15)
        Me.lblInicial.TabIndex = 43
        Me.lblInicial.Text = "Inicial:"
        '
        'lblFinal
        '
        Me.lblFinal.AutoSize = True
        Me.lblFinal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinal.ForeColor = System.Drawing.Color.Navy
        Me.lblFinal.Location = New System.Drawing.Point(6, 47)
        Me.lblFinal.Name = "lblFinal"
        Me.lblFinal.Size = New System.Drawing.Size(36, 15)
        Me.lblFinal.TabIndex = 44
        Me.lblFinal.Text = "Final:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFinal)
        Me.GroupBox1.Controls.Add(Me.lblInicial)
        Me.GroupBox1.Controls.Add(Me.txtFinal)
        Me.GroupBox1.Controls.Add(Me.txtInicial)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(15, 91)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 76)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Nível"
        '
        'cbGrupo
        '
        Me.cbGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGrupo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGrupo.FormattingEnabled = True
        Me.cbGrupo.Location = New System.Drawing.Point(62, 62)
        Me.cbGrupo.Name = "cbGrupo"
        Me.cbGrupo.Size = New System.Drawing.Size(121, 23)
        Me.cbGrupo.TabIndex = 10
        '
        'frmRelatorioGrupo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(290, 192)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.cbGrupo)
        Me.Controls.Add(Me.lbGrupo)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRelatorioGrupo"
        Me.Text = "frmRelatorioGrupo"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents lbGrupo As System.Windows.Forms.Label
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents txtInicial As System.Windows.Forms.TextBox
    Friend WithEvents txtFinal As System.Windows.Forms.TextBox
    Friend WithEvents lblInicial As System.Windows.Forms.Label
    Friend WithEvents lblFinal As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbGrupo As System.Windows.Forms.ComboBox
End Class
