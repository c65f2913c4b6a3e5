<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFiltros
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
        Me.Titulo1 = New sa_glo_Componentes.Titulo
        Me.btnCancelar = New sa_glo_Componentes.Botao
        Me.btnOk = New sa_glo_Componentes.Botao
        Me.chGrupo1 = New System.Windows.Forms.CheckBox
        Me.chGrupo2 = New System.Windows.Forms.CheckBox
        Me.chGrupo3 = New System.Windows.Forms.CheckBox
        Me.chGrupo4 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtGrupo4Descricao = New System.Windows.Forms.TextBox
        Me.txtGrupo3Descricao = New System.Windows.Forms.TextBox
        Me.txtGrupo2Descricao = New System.Windows.Forms.TextBox
        Me.txtGrupo1Descricao = New System.Windows.Forms.TextBox
        Me.txtGrupo4 = New System.Windows.Forms.TextBox
        Me.txtGrupo3 = New System.Windows.Forms.TextBox
        Me.txtGrupo2 = New System.Windows.Forms.TextBox
        Me.txtGrupo1 = New System.Windows.Forms.TextBox
        Me.cbSitTrib = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbNatProd = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDescricaoProduto = New System.Windows.Forms.TextBox
        Me.txtClassificacaoFiscal = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtReferenciaProduto = New System.Windows.Forms.TextBox
        Me.txtFornecedor = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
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
        Me.Titulo1.ExibeRodape = False
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(407, 32)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Pesquisar por:"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCancelar.CorFonte = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCancelar.CorFrente1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCancelar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCancelar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCancelar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancelar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCancelar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCancelar.CorSombraHover = System.Drawing.Color.White
        Me.btnCancelar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.Imagem = My.Resources.Resources.Cancelar
        Me.btnCancelar.Location = New System.Drawing.Point(299, 342)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(100, 31)
        Me.btnCancelar.TabIndex = 16
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "   &Cancelar"
        '
        'btnOk
        '
        Me.btnOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnOk.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnOk.Imagem = My.Resources.Resources.Ok
        Me.btnOk.Location = New System.Drawing.Point(193, 342)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = True
        Me.btnOk.Size = New System.Drawing.Size(100, 31)
        Me.btnOk.TabIndex = 15
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnOk.Texto = "   &Ok"
        '
        'chGrupo1
        '
        Me.chGrupo1.AutoSize = True
        Me.chGrupo1.Location = New System.Drawing.Point(7, 22)
        Me.chGrupo1.Name = "chGrupo1"
        Me.chGrupo1.Size = New System.Drawing.Size(70, 19)
        Me.chGrupo1.TabIndex = 1
        Me.chGrupo1.Tag = ""
        Me.chGrupo1.Text = "Grupo 1"
        Me.chGrupo1.UseVisualStyleBackColor = True
        '
        'chGrupo2
        '
        Me.chGrupo2.AutoSize = True
        Me.chGrupo2.Location = New System.Drawing.Point(7, 47)
        Me.chGrupo2.Name = "chGrupo2"
        Me.chGrupo2.Size = New System.Drawing.Size(70, 19)
        Me.chGrupo2.TabIndex = 2
        Me.chGrupo2.Tag = ""
        Me.chGrupo2.Text = "Grupo 2"
        Me.chGrupo2.UseVisualStyleBackColor = True
        '
        'chGrupo3
        '
        Me.chGrupo3.AutoSize = True
        Me.chGrupo3.Location = New System.Drawing.Point(7, 72)
        Me.chGrupo3.Name = "chGrupo3"
        Me.chGrupo3.Size = New System.Drawing.Size(70, 19)
        Me.chGrupo3.TabIndex = 3
        Me.chGrupo3.Tag = ""
        Me.chGrupo3.Text = "Grupo 3"
        Me.chGrupo3.UseVisualStyleBackColor = True
        '
        'chGrupo4
        '
        Me.chGrupo4.AutoSize = True
        Me.chGrupo4.Location = New System.Drawing.Point(7, 97)
        Me.chGrupo4.Name = "chGrupo4"
        Me.chGrupo4.Size = New System.Drawing.Size(70, 19)
        Me.chGrupo4.TabIndex = 4
        Me.chGrupo4.Tag = ""
        Me.chGrupo4.Text = "Grupo 4"
        Me.chGrupo4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtGrupo4Descricao)
        Me.GroupBox1.Controls.Add(Me.txtGrupo3Descricao)
        Me.GroupBox1.Controls.Add(Me.txtGrupo2Descricao)
        Me.GroupBox1.Controls.Add(Me.txtGrupo1Descricao)
        Me.GroupBox1.Controls.Add(Me.txtGrupo4)
        Me.GroupBox1.Controls.Add(Me.txtGrupo3)
        Me.GroupBox1.Controls.Add(Me.txtGrupo2)
        Me.GroupBox1.Controls.Add(Me.txtGrupo1)
        Me.GroupBox1.Controls.Add(Me.chGrupo4)
        Me.GroupBox1.Controls.Add(Me.chGrupo3)
        Me.GroupBox1.Controls.Add(Me.chGrupo2)
        Me.GroupBox1.Controls.Add(Me.chGrupo1)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 213)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 123)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Grupo"
        '
        'txtGrupo4Descricao
        '
        Me.txtGrupo4Descricao.Enabled = False
        Me.txtGrupo4Descricao.Location = New System.Drawing.Point(177, 95)
        Me.txtGrupo4Descricao.Name = "txtGrupo4Descricao"
        Me.txtGrupo4Descricao.Size = New System.Drawing.Size(201, 21)
        Me.txtGrupo4Descricao.TabIndex = 21
        '
        'txtGrupo3Descricao
        '
        Me.txtGrupo3Descricao.Enabled = False
        Me.txtGrupo3Descricao.Location = New System.Drawing.Point(177, 70)
        Me.txtGrupo3Descricao.Name = "txtGrupo3Descricao"
        Me.txtGrupo3Descricao.Size = New System.Drawing.Size(201, 21)
        Me.txtGrupo3Descricao.TabIndex = 20
        '
        'txtGrupo2Descricao
        '
        Me.txtGrupo2Descricao.Enabled = False
        Me.txtGrupo2Descricao.Location = New System.Drawing.Point(177, 45)
        Me.txtGrupo2Descricao.Name = "txtGrupo2Descricao"
        Me.txtGrupo2Descricao.Size = New System.Drawing.Size(201, 21)
        Me.txtGrupo2Descricao.TabIndex = 19
        '
        'txtGrupo1Descricao
        '
        Me.txtGrupo1Descricao.Enabled = False
        Me.txtGrupo1Descricao.Location = New System.Drawing.Point(177, 20)
        Me.txtGrupo1Descricao.Name = "txtGrupo1Descricao"
        Me.txtGrupo1Descricao.Size = New System.Drawing.Size(201, 21)
        Me.txtGrupo1Descricao.TabIndex = 18
        '
        'txtGrupo4
        '
        Me.txtGrupo4.Location = New System.Drawing.Point(83, 95)
        Me.txtGrupo4.Name = "txtGrupo4"
        Me.txtGrupo4.Size = New System.Drawing.Size(88, 21)
        Me.txtGrupo4.TabIndex = 17
        Me.txtGrupo4.Tag = ""
        '
        'txtGrupo3
        '
        Me.txtGrupo3.Location = New System.Drawing.Point(83, 70)
        Me.txtGrupo3.Name = "txtGrupo3"
        Me.txtGrupo3.Size = New System.Drawing.Size(88, 21)
        Me.txtGrupo3.TabIndex = 16
        Me.txtGrupo3.Tag = ""
        '
        'txtGrupo2
        '
        Me.txtGrupo2.Location = New System.Drawing.Point(83, 45)
        Me.txtGrupo2.Name = "txtGrupo2"
        Me.txtGrupo2.Size = New System.Drawing.Size(88, 21)
        Me.txtGrupo2.TabIndex = 15
        Me.txtGrupo2.Tag = ""
        '
        'txtGrupo1
        '
        Me.txtGrupo1.Location = New System.Drawing.Point(83, 20)
        Me.txtGrupo1.Name = "txtGrupo1"
        Me.txtGrupo1.Size = New System.Drawing.Size(88, 21)
        Me.txtGrupo1.TabIndex = 14
        Me.txtGrupo1.Tag = ""
        '
        'cbSitTrib
        '
        Me.cbSitTrib.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSitTrib.FormattingEnabled = True
        Me.cbSitTrib.Location = New System.Drawing.Point(172, 183)
        Me.cbSitTrib.Name = "cbSitTrib"
        Me.cbSitTrib.Size = New System.Drawing.Size(227, 23)
        Me.cbSitTrib.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(169, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(114, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Situação Tributária"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 165)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Natureza do Produto"
        '
        'cbNatProd
        '
        Me.cbNatProd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNatProd.FormattingEnabled = True
        Me.cbNatProd.Location = New System.Drawing.Point(15, 183)
        Me.cbNatProd.Name = "cbNatProd"
        Me.cbNatProd.Size = New System.Drawing.Size(151, 23)
        Me.cbNatProd.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Descrição do Produto"
        '
        'txtDescricaoProduto
        '
        Me.txtDescricaoProduto.Location = New System.Drawing.Point(15, 141)
        Me.txtDescricaoProduto.Name = "txtDescricaoProduto"
        Me.txtDescricaoProduto.Size = New System.Drawing.Size(384, 21)
        Me.txtDescricaoProduto.TabIndex = 8
        '
        'txtClassificacaoFiscal
        '
        Me.txtClassificacaoFiscal.Location = New System.Drawing.Point(192, 99)
        Me.txtClassificacaoFiscal.Name = "txtClassificacaoFiscal"
        Me.txtClassificacaoFiscal.Size = New System.Drawing.Size(207, 21)
        Me.txtClassificacaoFiscal.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(189, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Classificação Fiscal"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Referência do Produto"
        '
        'txtReferenciaProduto
        '
        Me.txtReferenciaProduto.Location = New System.Drawing.Point(15, 99)
        Me.txtReferenciaProduto.Name = "txtReferenciaProduto"
        Me.txtReferenciaProduto.Size = New System.Drawing.Size(171, 21)
        Me.txtReferenciaProduto.TabIndex = 5
        '
        'txtFornecedor
        '
        Me.txtFornecedor.Location = New System.Drawing.Point(15, 57)
        Me.txtFornecedor.Name = "txtFornecedor"
        Me.txtFornecedor.Size = New System.Drawing.Size(111, 21)
        Me.txtFornecedor.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Fornecedor"
        '
        'frmFiltros
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(413, 384)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cbSitTrib)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cbNatProd)
        Me.Controls.Add(Me.txtDescricaoProduto)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtClassificacaoFiscal)
        Me.Controls.Add(Me.txtReferenciaProduto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFornecedor)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmFiltros"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFiltros"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents chGrupo1 As System.Windows.Forms.CheckBox
    Friend WithEvents chGrupo2 As System.Windows.Forms.CheckBox
    Friend WithEvents chGrupo3 As System.Windows.Forms.CheckBox
    Friend WithEvents chGrupo4 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtGrupo4Descricao As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo3Descricao As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo2Descricao As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo1Descricao As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo4 As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo3 As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo2 As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo1 As System.Windows.Forms.TextBox
    Friend WithEvents cbSitTrib As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbNatProd As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDescricaoProduto As System.Windows.Forms.TextBox
    Friend WithEvents txtClassificacaoFiscal As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtReferenciaProduto As System.Windows.Forms.TextBox
    Friend WithEvents txtFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
