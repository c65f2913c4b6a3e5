Imports sa_glo_Componentes

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSenha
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
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.txtSenha = New System.Windows.Forms.TextBox()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.Size = New System.Drawing.Size(271, 32)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "CPF e Senha ISS.net"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(12, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "CPF:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(12, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Senha:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.ForeColor = System.Drawing.Color.Navy
        Me.txtUsuario.Location = New System.Drawing.Point(78, 55)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(187, 20)
        Me.txtUsuario.TabIndex = 1
        '
        'txtSenha
        '
        Me.txtSenha.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenha.ForeColor = System.Drawing.Color.Navy
        Me.txtSenha.Location = New System.Drawing.Point(78, 91)
        Me.txtSenha.Name = "txtSenha"
        Me.txtSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenha.Size = New System.Drawing.Size(187, 20)
        Me.txtSenha.TabIndex = 2
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnCancelar.Imagem = My.Resources.Resources.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(141, 127)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(98, 31)
        Me.btnCancelar.TabIndex = 4
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnCancelar.Texto = "       &Cancelar"
        '
        'btnOk
        '
        Me.btnOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnOk.Location = New System.Drawing.Point(37, 127)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = True
        Me.btnOk.Size = New System.Drawing.Size(98, 31)
        Me.btnOk.TabIndex = 3
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnOk.Texto = "    &Ok"
        '
        'frmSenha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(277, 173)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtSenha)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Titulo1)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmSenha"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSenha"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents txtSenha As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As Botao
    Friend WithEvents btnCancelar As Botao
End Class
