<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInformaCPFCNPJ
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInformaCPFCNPJ))
    Me.btnSair = New sa_glo_Componentes.Botao()
    Me.btnOk = New sa_glo_Componentes.Botao()
    Me.Titulo1 = New sa_glo_Componentes.Titulo()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.txtCpfCnpj = New System.Windows.Forms.TextBox()
    Me.rbCpf = New System.Windows.Forms.RadioButton()
    Me.rbCnpj = New System.Windows.Forms.RadioButton()
    Me.SuspendLayout()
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
    Me.btnSair.Location = New System.Drawing.Point(269, 67)
    Me.btnSair.Name = "btnSair"
    Me.btnSair.RedimensionarImagem = True
    Me.btnSair.Size = New System.Drawing.Size(100, 30)
    Me.btnSair.TabIndex = 3
    Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
    Me.btnSair.Texto = "&Sair"
    '
    'btnOk
    '
    Me.btnOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
    Me.btnOk.Imagem = My.Resources.Resources.Ok
    Me.btnOk.Location = New System.Drawing.Point(162, 67)
    Me.btnOk.Name = "btnOk"
    Me.btnOk.RedimensionarImagem = True
    Me.btnOk.Size = New System.Drawing.Size(100, 30)
    Me.btnOk.TabIndex = 2
    Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
    Me.btnOk.Texto = "&Ok"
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
    Me.Titulo1.Size = New System.Drawing.Size(373, 32)
    Me.Titulo1.TabIndex = 2
    Me.Titulo1.TabStop = False
    Me.Titulo1.TamanhoAutomatico = True
    Me.Titulo1.Texto = ""
    Me.Titulo1.Titulo = "Cliente"
    Me.Titulo1.TituloMenor = True
    Me.Titulo1.Usuario = ""
    Me.Titulo1.Versao = ""
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(12, 44)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(66, 15)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "CPF/CNPJ:"
    '
    'txtCpfCnpj
    '
    Me.txtCpfCnpj.Location = New System.Drawing.Point(84, 41)
    Me.txtCpfCnpj.Name = "txtCpfCnpj"
    Me.txtCpfCnpj.Size = New System.Drawing.Size(170, 21)
    Me.txtCpfCnpj.TabIndex = 0
    '
    'rbCpf
    '
    Me.rbCpf.AutoSize = True
    Me.rbCpf.Checked = True
    Me.rbCpf.Location = New System.Drawing.Point(260, 42)
    Me.rbCpf.Name = "rbCpf"
    Me.rbCpf.Size = New System.Drawing.Size(47, 19)
    Me.rbCpf.TabIndex = 1
    Me.rbCpf.TabStop = True
    Me.rbCpf.Text = "CPF"
    Me.rbCpf.UseVisualStyleBackColor = True
    '
    'rbCnpj
    '
    Me.rbCnpj.AutoSize = True
    Me.rbCnpj.Location = New System.Drawing.Point(313, 42)
    Me.rbCnpj.Name = "rbCnpj"
    Me.rbCnpj.Size = New System.Drawing.Size(56, 19)
    Me.rbCnpj.TabIndex = 6
    Me.rbCnpj.TabStop = True
    Me.rbCnpj.Text = "CNPJ"
    Me.rbCnpj.UseVisualStyleBackColor = True
    '
    'frmInformaCPFCNPJ
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.ClientSize = New System.Drawing.Size(379, 123)
    Me.Controls.Add(Me.rbCnpj)
    Me.Controls.Add(Me.rbCpf)
    Me.Controls.Add(Me.txtCpfCnpj)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Titulo1)
    Me.Controls.Add(Me.btnOk)
    Me.Controls.Add(Me.btnSair)
    Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ForeColor = System.Drawing.Color.Navy
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.KeyPreview = True
    Me.Name = "frmInformaCPFCNPJ"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "frmInformaCPFCNPJ"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btnSair As sa_glo_Componentes.Botao
  Friend WithEvents btnOk As sa_glo_Componentes.Botao
  Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
  Friend WithEvents Label1 As Label
  Friend WithEvents txtCpfCnpj As TextBox
  Friend WithEvents rbCpf As RadioButton
  Friend WithEvents rbCnpj As RadioButton
End Class
