<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComplemento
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
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grpBancarias = New System.Windows.Forms.GroupBox()
        Me.radCobranca = New System.Windows.Forms.RadioButton()
        Me.txtContaCorrente = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radDeposito = New System.Windows.Forms.RadioButton()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtCodigoAgencia = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtCodigoBanco = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grpEmail = New System.Windows.Forms.GroupBox()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtEmail3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEmail2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtEmail1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.grpBancarias.SuspendLayout()
        Me.grpEmail.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(542, 32)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Dados Complementares"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grpBancarias
        '
        Me.grpBancarias.Controls.Add(Me.radCobranca)
        Me.grpBancarias.Controls.Add(Me.txtContaCorrente)
        Me.grpBancarias.Controls.Add(Me.Label1)
        Me.grpBancarias.Controls.Add(Me.radDeposito)
        Me.grpBancarias.Controls.Add(Me.Label25)
        Me.grpBancarias.Controls.Add(Me.txtCodigoAgencia)
        Me.grpBancarias.Controls.Add(Me.Label24)
        Me.grpBancarias.Controls.Add(Me.txtCodigoBanco)
        Me.grpBancarias.Controls.Add(Me.Label23)
        Me.grpBancarias.ForeColor = System.Drawing.Color.Navy
        Me.grpBancarias.Location = New System.Drawing.Point(12, 41)
        Me.grpBancarias.Name = "grpBancarias"
        Me.grpBancarias.Size = New System.Drawing.Size(228, 151)
        Me.grpBancarias.TabIndex = 1
        Me.grpBancarias.TabStop = False
        Me.grpBancarias.Text = "Informações Bancarias"
        '
        'radCobranca
        '
        Me.radCobranca.AutoSize = True
        Me.radCobranca.Location = New System.Drawing.Point(117, 122)
        Me.radCobranca.Name = "radCobranca"
        Me.radCobranca.Size = New System.Drawing.Size(80, 19)
        Me.radCobranca.TabIndex = 38
        Me.radCobranca.Text = "Cobrança"
        Me.radCobranca.UseVisualStyleBackColor = True
        '
        'txtContaCorrente
        '
        Me.txtContaCorrente.ForeColor = System.Drawing.Color.Navy
        Me.txtContaCorrente.Location = New System.Drawing.Point(126, 74)
        Me.txtContaCorrente.MaxLength = 12
        Me.txtContaCorrente.Name = "txtContaCorrente"
        Me.txtContaCorrente.Size = New System.Drawing.Size(88, 21)
        Me.txtContaCorrente.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(6, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 15)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Forma de Pagamento:"
        '
        'radDeposito
        '
        Me.radDeposito.AutoSize = True
        Me.radDeposito.Checked = True
        Me.radDeposito.Location = New System.Drawing.Point(36, 122)
        Me.radDeposito.Name = "radDeposito"
        Me.radDeposito.Size = New System.Drawing.Size(75, 19)
        Me.radDeposito.TabIndex = 5
        Me.radDeposito.TabStop = True
        Me.radDeposito.Text = "Depósito"
        Me.radDeposito.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(6, 77)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(96, 15)
        Me.Label25.TabIndex = 35
        Me.Label25.Text = "Conta Corrente:"
        '
        'txtCodigoAgencia
        '
        Me.txtCodigoAgencia.ForeColor = System.Drawing.Color.Navy
        Me.txtCodigoAgencia.Location = New System.Drawing.Point(126, 47)
        Me.txtCodigoAgencia.MaxLength = 12
        Me.txtCodigoAgencia.Name = "txtCodigoAgencia"
        Me.txtCodigoAgencia.Size = New System.Drawing.Size(88, 21)
        Me.txtCodigoAgencia.TabIndex = 3
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(6, 50)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(115, 15)
        Me.Label24.TabIndex = 33
        Me.Label24.Text = "Código da Agência:"
        '
        'txtCodigoBanco
        '
        Me.txtCodigoBanco.ForeColor = System.Drawing.Color.Navy
        Me.txtCodigoBanco.Location = New System.Drawing.Point(126, 20)
        Me.txtCodigoBanco.MaxLength = 12
        Me.txtCodigoBanco.Name = "txtCodigoBanco"
        Me.txtCodigoBanco.Size = New System.Drawing.Size(88, 21)
        Me.txtCodigoBanco.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(6, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(105, 15)
        Me.Label23.TabIndex = 31
        Me.Label23.Text = "Código do Banco:"
        '
        'grpEmail
        '
        Me.grpEmail.Controls.Add(Me.txtURL)
        Me.grpEmail.Controls.Add(Me.Label5)
        Me.grpEmail.Controls.Add(Me.txtEmail3)
        Me.grpEmail.Controls.Add(Me.Label4)
        Me.grpEmail.Controls.Add(Me.txtEmail2)
        Me.grpEmail.Controls.Add(Me.Label3)
        Me.grpEmail.Controls.Add(Me.txtEmail1)
        Me.grpEmail.Controls.Add(Me.Label2)
        Me.grpEmail.ForeColor = System.Drawing.Color.Navy
        Me.grpEmail.Location = New System.Drawing.Point(246, 41)
        Me.grpEmail.Name = "grpEmail"
        Me.grpEmail.Size = New System.Drawing.Size(290, 151)
        Me.grpEmail.TabIndex = 6
        Me.grpEmail.TabStop = False
        Me.grpEmail.Text = "Emails e URL"
        '
        'txtURL
        '
        Me.txtURL.ForeColor = System.Drawing.Color.Navy
        Me.txtURL.Location = New System.Drawing.Point(63, 112)
        Me.txtURL.MaxLength = 255
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(218, 21)
        Me.txtURL.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(6, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 15)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "URL:"
        '
        'txtEmail3
        '
        Me.txtEmail3.ForeColor = System.Drawing.Color.Navy
        Me.txtEmail3.Location = New System.Drawing.Point(63, 74)
        Me.txtEmail3.MaxLength = 100
        Me.txtEmail3.Name = "txtEmail3"
        Me.txtEmail3.Size = New System.Drawing.Size(218, 21)
        Me.txtEmail3.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(6, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 15)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Email 3:"
        '
        'txtEmail2
        '
        Me.txtEmail2.ForeColor = System.Drawing.Color.Navy
        Me.txtEmail2.Location = New System.Drawing.Point(63, 47)
        Me.txtEmail2.MaxLength = 100
        Me.txtEmail2.Name = "txtEmail2"
        Me.txtEmail2.Size = New System.Drawing.Size(218, 21)
        Me.txtEmail2.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(6, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 15)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Email 2:"
        '
        'txtEmail1
        '
        Me.txtEmail1.ForeColor = System.Drawing.Color.Navy
        Me.txtEmail1.Location = New System.Drawing.Point(63, 20)
        Me.txtEmail1.MaxLength = 100
        Me.txtEmail1.Name = "txtEmail1"
        Me.txtEmail1.Size = New System.Drawing.Size(218, 21)
        Me.txtEmail1.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(6, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 15)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Email 1:"
        '
        'btnOk
        '
        Me.btnOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnOk.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnOk.Imagem = Global.sa_cad_fornecedor.My.Resources.Resources.Ok
        Me.btnOk.Location = New System.Drawing.Point(440, 198)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = True
        Me.btnOk.Size = New System.Drawing.Size(96, 30)
        Me.btnOk.TabIndex = 11
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnOk.Texto = "   &Ok"
        '
        'frmComplemento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(548, 238)
        Me.Controls.Add(Me.grpEmail)
        Me.Controls.Add(Me.grpBancarias)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmComplemento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmComplemento"
        Me.grpBancarias.ResumeLayout(False)
        Me.grpBancarias.PerformLayout()
        Me.grpEmail.ResumeLayout(False)
        Me.grpEmail.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents grpBancarias As System.Windows.Forms.GroupBox
    Friend WithEvents radCobranca As System.Windows.Forms.RadioButton
    Friend WithEvents txtContaCorrente As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radDeposito As System.Windows.Forms.RadioButton
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoAgencia As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoBanco As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents grpEmail As System.Windows.Forms.GroupBox
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEmail3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtEmail2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtEmail1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
