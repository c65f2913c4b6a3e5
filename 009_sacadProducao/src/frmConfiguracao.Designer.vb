<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguracao))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblVen = New System.Windows.Forms.Label()
        Me.txtVend = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblTPSaida = New System.Windows.Forms.Label()
        Me.lblTPEntrada = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTMEntrada = New System.Windows.Forms.TextBox()
        Me.txtTMSaida = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblCFOPSaida = New System.Windows.Forms.Label()
        Me.lblCFOPEnt = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCFOPEntrada = New System.Windows.Forms.TextBox()
        Me.txtCFOPSaida = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblEstoque = New System.Windows.Forms.Label()
        Me.txtEstoque = New System.Windows.Forms.TextBox()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.grpFornecedor = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblCliente = New System.Windows.Forms.Label()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.lblFornecedor = New System.Windows.Forms.Label()
        Me.txtFornecedor = New System.Windows.Forms.TextBox()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpFornecedor.SuspendLayout()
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
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(574, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Configuração de Produção"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnCancelar.Imagem = Global.sa_cad_Producao.My.Resources.Resources.Cancelar
        Me.btnCancelar.Location = New System.Drawing.Point(457, 477)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(111, 29)
        Me.btnCancelar.TabIndex = 15
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "      &Cancelar"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.lblVen)
        Me.GroupBox4.Controls.Add(Me.txtVend)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Location = New System.Drawing.Point(12, 124)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(554, 56)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Vendedor / Comprador"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 15)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Vend./Comp.:"
        '
        'lblVen
        '
        Me.lblVen.AutoSize = True
        Me.lblVen.Location = New System.Drawing.Point(225, 27)
        Me.lblVen.Name = "lblVen"
        Me.lblVen.Size = New System.Drawing.Size(61, 15)
        Me.lblVen.TabIndex = 2
        Me.lblVen.Text = "Vendedor"
        '
        'txtVend
        '
        Me.txtVend.Location = New System.Drawing.Point(109, 24)
        Me.txtVend.Name = "txtVend"
        Me.txtVend.Size = New System.Drawing.Size(100, 21)
        Me.txtVend.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblTPSaida)
        Me.GroupBox3.Controls.Add(Me.lblTPEntrada)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtTMEntrada)
        Me.GroupBox3.Controls.Add(Me.txtTMSaida)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Location = New System.Drawing.Point(12, 380)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(554, 91)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tipo de Movimento"
        '
        'lblTPSaida
        '
        Me.lblTPSaida.AutoSize = True
        Me.lblTPSaida.Location = New System.Drawing.Point(225, 59)
        Me.lblTPSaida.Name = "lblTPSaida"
        Me.lblTPSaida.Size = New System.Drawing.Size(131, 15)
        Me.lblTPSaida.TabIndex = 8
        Me.lblTPSaida.Text = "Tipo Movimento Saida"
        '
        'lblTPEntrada
        '
        Me.lblTPEntrada.AutoSize = True
        Me.lblTPEntrada.Location = New System.Drawing.Point(225, 32)
        Me.lblTPEntrada.Name = "lblTPEntrada"
        Me.lblTPEntrada.Size = New System.Drawing.Size(143, 15)
        Me.lblTPEntrada.TabIndex = 7
        Me.lblTPEntrada.Text = "Tipo Movimento Entrada"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Saida:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Entrada:"
        '
        'txtTMEntrada
        '
        Me.txtTMEntrada.Location = New System.Drawing.Point(109, 29)
        Me.txtTMEntrada.Name = "txtTMEntrada"
        Me.txtTMEntrada.Size = New System.Drawing.Size(100, 21)
        Me.txtTMEntrada.TabIndex = 12
        '
        'txtTMSaida
        '
        Me.txtTMSaida.Location = New System.Drawing.Point(109, 56)
        Me.txtTMSaida.Name = "txtTMSaida"
        Me.txtTMSaida.Size = New System.Drawing.Size(100, 21)
        Me.txtTMSaida.TabIndex = 13
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblCFOPSaida)
        Me.GroupBox2.Controls.Add(Me.lblCFOPEnt)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtCFOPEntrada)
        Me.GroupBox2.Controls.Add(Me.txtCFOPSaida)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(12, 283)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(552, 91)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CFOP"
        '
        'lblCFOPSaida
        '
        Me.lblCFOPSaida.AutoSize = True
        Me.lblCFOPSaida.Location = New System.Drawing.Point(225, 59)
        Me.lblCFOPSaida.Name = "lblCFOPSaida"
        Me.lblCFOPSaida.Size = New System.Drawing.Size(73, 15)
        Me.lblCFOPSaida.TabIndex = 6
        Me.lblCFOPSaida.Text = "CFOP Saida"
        '
        'lblCFOPEnt
        '
        Me.lblCFOPEnt.AutoSize = True
        Me.lblCFOPEnt.Location = New System.Drawing.Point(225, 32)
        Me.lblCFOPEnt.Name = "lblCFOPEnt"
        Me.lblCFOPEnt.Size = New System.Drawing.Size(85, 15)
        Me.lblCFOPEnt.TabIndex = 3
        Me.lblCFOPEnt.Text = "CFOP Entrada"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Saida:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Entrada:"
        '
        'txtCFOPEntrada
        '
        Me.txtCFOPEntrada.Location = New System.Drawing.Point(109, 29)
        Me.txtCFOPEntrada.MaxLength = 4
        Me.txtCFOPEntrada.Name = "txtCFOPEntrada"
        Me.txtCFOPEntrada.Size = New System.Drawing.Size(100, 21)
        Me.txtCFOPEntrada.TabIndex = 9
        '
        'txtCFOPSaida
        '
        Me.txtCFOPSaida.Location = New System.Drawing.Point(109, 56)
        Me.txtCFOPSaida.MaxLength = 4
        Me.txtCFOPSaida.Name = "txtCFOPSaida"
        Me.txtCFOPSaida.Size = New System.Drawing.Size(100, 21)
        Me.txtCFOPSaida.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblEstoque)
        Me.GroupBox1.Controls.Add(Me.txtEstoque)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(554, 56)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Estoque"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Localidade:"
        '
        'lblEstoque
        '
        Me.lblEstoque.AutoSize = True
        Me.lblEstoque.Location = New System.Drawing.Point(225, 25)
        Me.lblEstoque.Name = "lblEstoque"
        Me.lblEstoque.Size = New System.Drawing.Size(53, 15)
        Me.lblEstoque.TabIndex = 1
        Me.lblEstoque.Text = "Estoque"
        '
        'txtEstoque
        '
        Me.txtEstoque.Location = New System.Drawing.Point(109, 22)
        Me.txtEstoque.Name = "txtEstoque"
        Me.txtEstoque.Size = New System.Drawing.Size(100, 21)
        Me.txtEstoque.TabIndex = 2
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
        Me.btnOk.Location = New System.Drawing.Point(340, 477)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = True
        Me.btnOk.Size = New System.Drawing.Size(111, 29)
        Me.btnOk.TabIndex = 14
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnOk.Texto = "  &Ok"
        '
        'grpFornecedor
        '
        Me.grpFornecedor.Controls.Add(Me.Label8)
        Me.grpFornecedor.Controls.Add(Me.Label7)
        Me.grpFornecedor.Controls.Add(Me.lblCliente)
        Me.grpFornecedor.Controls.Add(Me.txtCliente)
        Me.grpFornecedor.Controls.Add(Me.lblFornecedor)
        Me.grpFornecedor.Controls.Add(Me.txtFornecedor)
        Me.grpFornecedor.ForeColor = System.Drawing.Color.Navy
        Me.grpFornecedor.Location = New System.Drawing.Point(12, 186)
        Me.grpFornecedor.Name = "grpFornecedor"
        Me.grpFornecedor.Size = New System.Drawing.Size(554, 91)
        Me.grpFornecedor.TabIndex = 5
        Me.grpFornecedor.TabStop = False
        Me.grpFornecedor.Text = "Fornecedor/Cliente Padrão"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(17, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 15)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Cliente:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 15)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Fornecedor:"
        '
        'lblCliente
        '
        Me.lblCliente.AutoSize = True
        Me.lblCliente.Location = New System.Drawing.Point(225, 53)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(46, 15)
        Me.lblCliente.TabIndex = 7
        Me.lblCliente.Text = "Cliente"
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(109, 50)
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(100, 21)
        Me.txtCliente.TabIndex = 7
        '
        'lblFornecedor
        '
        Me.lblFornecedor.AutoSize = True
        Me.lblFornecedor.Location = New System.Drawing.Point(225, 26)
        Me.lblFornecedor.Name = "lblFornecedor"
        Me.lblFornecedor.Size = New System.Drawing.Size(72, 15)
        Me.lblFornecedor.TabIndex = 2
        Me.lblFornecedor.Text = "Fornecedor"
        '
        'txtFornecedor
        '
        Me.txtFornecedor.Location = New System.Drawing.Point(109, 23)
        Me.txtFornecedor.Name = "txtFornecedor"
        Me.txtFornecedor.Size = New System.Drawing.Size(100, 21)
        Me.txtFornecedor.TabIndex = 6
        '
        'frmConfiguracao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(580, 529)
        Me.Controls.Add(Me.grpFornecedor)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConfiguracao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConfiguracao"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpFornecedor.ResumeLayout(False)
        Me.grpFornecedor.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVen As System.Windows.Forms.Label
    Friend WithEvents txtVend As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTPSaida As System.Windows.Forms.Label
    Friend WithEvents lblTPEntrada As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTMEntrada As System.Windows.Forms.TextBox
    Friend WithEvents txtTMSaida As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCFOPSaida As System.Windows.Forms.Label
    Friend WithEvents lblCFOPEnt As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCFOPEntrada As System.Windows.Forms.TextBox
    Friend WithEvents txtCFOPSaida As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblEstoque As System.Windows.Forms.Label
    Friend WithEvents txtEstoque As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents grpFornecedor As System.Windows.Forms.GroupBox
    Friend WithEvents lblFornecedor As System.Windows.Forms.Label
    Friend WithEvents txtFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblCliente As System.Windows.Forms.Label
    Friend WithEvents txtCliente As System.Windows.Forms.TextBox
End Class
