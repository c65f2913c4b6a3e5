<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObservacoes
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
        Me.txtObservacoes = New System.Windows.Forms.TextBox()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = CType(0, Short)
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = False
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(440, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Observações"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'txtObservacoes
        '
        Me.txtObservacoes.Location = New System.Drawing.Point(12, 62)
        Me.txtObservacoes.MaxLength = 150
        Me.txtObservacoes.Multiline = True
        Me.txtObservacoes.Name = "txtObservacoes"
        Me.txtObservacoes.Size = New System.Drawing.Size(422, 120)
        Me.txtObservacoes.TabIndex = 4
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
        Me.btnOk.Imagem = My.Resources.Resources.Ok
        Me.btnOk.Location = New System.Drawing.Point(228, 188)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = True
        Me.btnOk.Size = New System.Drawing.Size(100, 30)
        Me.btnOk.TabIndex = 3
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnOk.Texto = "   &Ok"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Location = New System.Drawing.Point(334, 188)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 30)
        Me.btnSair.TabIndex = 2
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'frmObservacoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(446, 230)
        Me.Controls.Add(Me.txtObservacoes)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmObservacoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmObservacoes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents txtObservacoes As System.Windows.Forms.TextBox
End Class
