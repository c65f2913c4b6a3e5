<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioCompactado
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioCompactado))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbOrdNomeFant = New System.Windows.Forms.RadioButton()
        Me.rbOrdCodigo = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCodVendIni = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbAtividade = New System.Windows.Forms.ComboBox()
        Me.cbFormaPag = New System.Windows.Forms.ComboBox()
        Me.cbPlanoPag = New System.Windows.Forms.ComboBox()
        Me.txtCodVendFin = New System.Windows.Forms.TextBox()
        Me.txtNomeFantFin = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNomeFantIni = New System.Windows.Forms.TextBox()
        Me.txtCodFin = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCodIni = New System.Windows.Forms.TextBox()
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
        Me.Titulo1.Size = New System.Drawing.Size(379, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Relatório Compactado de Cliente"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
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
        Me.btnSair.Location = New System.Drawing.Point(261, 267)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(110, 31)
        Me.btnSair.TabIndex = 13
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(21, 21)
        Me.btnSair.Texto = "   &Sair"
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnImprimir.Location = New System.Drawing.Point(261, 230)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(110, 31)
        Me.btnImprimir.TabIndex = 12
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(21, 21)
        Me.btnImprimir.Texto = "    &Imprimir"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbOrdNomeFant)
        Me.GroupBox1.Controls.Add(Me.rbOrdCodigo)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 230)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(243, 68)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ordenação"
        '
        'rbOrdNomeFant
        '
        Me.rbOrdNomeFant.AutoSize = True
        Me.rbOrdNomeFant.Location = New System.Drawing.Point(114, 27)
        Me.rbOrdNomeFant.Name = "rbOrdNomeFant"
        Me.rbOrdNomeFant.Size = New System.Drawing.Size(109, 19)
        Me.rbOrdNomeFant.TabIndex = 11
        Me.rbOrdNomeFant.Text = "Nome Fantasia"
        Me.rbOrdNomeFant.UseVisualStyleBackColor = True
        '
        'rbOrdCodigo
        '
        Me.rbOrdCodigo.AutoSize = True
        Me.rbOrdCodigo.Location = New System.Drawing.Point(7, 27)
        Me.rbOrdCodigo.Name = "rbOrdCodigo"
        Me.rbOrdCodigo.Size = New System.Drawing.Size(64, 19)
        Me.rbOrdCodigo.TabIndex = 10
        Me.rbOrdCodigo.Text = "Código"
        Me.rbOrdCodigo.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Código"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Nome Fantasia"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Cod. Vendedor"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Atividade"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Forma de Pagamento"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 204)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 15)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Plano de Pagamento"
        '
        'txtCodVendIni
        '
        Me.txtCodVendIni.Location = New System.Drawing.Point(143, 116)
        Me.txtCodVendIni.Name = "txtCodVendIni"
        Me.txtCodVendIni.Size = New System.Drawing.Size(101, 21)
        Me.txtCodVendIni.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(250, 119)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 15)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "a"
        '
        'cbAtividade
        '
        Me.cbAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAtividade.FormattingEnabled = True
        Me.cbAtividade.Location = New System.Drawing.Point(143, 143)
        Me.cbAtividade.Name = "cbAtividade"
        Me.cbAtividade.Size = New System.Drawing.Size(228, 23)
        Me.cbAtividade.TabIndex = 7
        '
        'cbFormaPag
        '
        Me.cbFormaPag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFormaPag.FormattingEnabled = True
        Me.cbFormaPag.Location = New System.Drawing.Point(143, 172)
        Me.cbFormaPag.Name = "cbFormaPag"
        Me.cbFormaPag.Size = New System.Drawing.Size(228, 23)
        Me.cbFormaPag.TabIndex = 8
        '
        'cbPlanoPag
        '
        Me.cbPlanoPag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPlanoPag.FormattingEnabled = True
        Me.cbPlanoPag.Location = New System.Drawing.Point(143, 201)
        Me.cbPlanoPag.Name = "cbPlanoPag"
        Me.cbPlanoPag.Size = New System.Drawing.Size(228, 23)
        Me.cbPlanoPag.TabIndex = 9
        '
        'txtCodVendFin
        '
        Me.txtCodVendFin.Location = New System.Drawing.Point(270, 116)
        Me.txtCodVendFin.Name = "txtCodVendFin"
        Me.txtCodVendFin.Size = New System.Drawing.Size(101, 21)
        Me.txtCodVendFin.TabIndex = 6
        '
        'txtNomeFantFin
        '
        Me.txtNomeFantFin.Location = New System.Drawing.Point(270, 89)
        Me.txtNomeFantFin.Name = "txtNomeFantFin"
        Me.txtNomeFantFin.Size = New System.Drawing.Size(101, 21)
        Me.txtNomeFantFin.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(250, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 15)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "a"
        '
        'txtNomeFantIni
        '
        Me.txtNomeFantIni.Location = New System.Drawing.Point(143, 89)
        Me.txtNomeFantIni.Name = "txtNomeFantIni"
        Me.txtNomeFantIni.Size = New System.Drawing.Size(101, 21)
        Me.txtNomeFantIni.TabIndex = 3
        '
        'txtCodFin
        '
        Me.txtCodFin.Location = New System.Drawing.Point(270, 62)
        Me.txtCodFin.Name = "txtCodFin"
        Me.txtCodFin.Size = New System.Drawing.Size(101, 21)
        Me.txtCodFin.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(250, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 15)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "a"
        '
        'txtCodIni
        '
        Me.txtCodIni.Location = New System.Drawing.Point(143, 62)
        Me.txtCodIni.Name = "txtCodIni"
        Me.txtCodIni.Size = New System.Drawing.Size(101, 21)
        Me.txtCodIni.TabIndex = 1
        '
        'frmRelatorioCompactado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(385, 324)
        Me.Controls.Add(Me.txtCodFin)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtCodIni)
        Me.Controls.Add(Me.txtNomeFantFin)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtNomeFantIni)
        Me.Controls.Add(Me.txtCodVendFin)
        Me.Controls.Add(Me.cbPlanoPag)
        Me.Controls.Add(Me.cbFormaPag)
        Me.Controls.Add(Me.cbAtividade)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtCodVendIni)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRelatorioCompactado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRelatorioCompactado"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOrdCodigo As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrdNomeFant As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCodVendIni As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbAtividade As System.Windows.Forms.ComboBox
    Friend WithEvents cbFormaPag As System.Windows.Forms.ComboBox
    Friend WithEvents cbPlanoPag As System.Windows.Forms.ComboBox
    Friend WithEvents txtCodVendFin As System.Windows.Forms.TextBox
    Friend WithEvents txtNomeFantFin As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNomeFantIni As System.Windows.Forms.TextBox
    Friend WithEvents txtCodFin As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtCodIni As System.Windows.Forms.TextBox
End Class
