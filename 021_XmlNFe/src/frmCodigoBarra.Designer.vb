<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodigoBarra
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
        Me.txChaveNfe = New System.Windows.Forms.MaskedTextBox()
        Me.btSair = New sa_glo_Componentes.Botao()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.SuspendLayout()
        '
        'txChaveNfe
        '
        Me.txChaveNfe.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txChaveNfe.ForeColor = System.Drawing.Color.Navy
        Me.txChaveNfe.Location = New System.Drawing.Point(12, 50)
        Me.txChaveNfe.Mask = "00000000000000000000000000000000000000000000"
        Me.txChaveNfe.Name = "txChaveNfe"
        Me.txChaveNfe.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txChaveNfe.Size = New System.Drawing.Size(420, 20)
        Me.txChaveNfe.TabIndex = 0
        '
        'btSair
        '
        Me.btSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btSair.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btSair.CorFonte = System.Drawing.Color.Navy
        Me.btSair.CorFonteClick = System.Drawing.Color.Navy
        Me.btSair.CorFonteFocus = System.Drawing.Color.Navy
        Me.btSair.CorFonteHover = System.Drawing.Color.Navy
        Me.btSair.CorFrente1 = System.Drawing.Color.White
        Me.btSair.CorFrente2 = System.Drawing.Color.LightGray
        Me.btSair.CorFrenteClick1 = System.Drawing.Color.White
        Me.btSair.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btSair.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btSair.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btSair.CorFrenteHover1 = System.Drawing.Color.White
        Me.btSair.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btSair.CorFundo = System.Drawing.Color.DarkGray
        Me.btSair.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btSair.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btSair.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btSair.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btSair.CorSombraClick = System.Drawing.Color.Gray
        Me.btSair.CorSombraFocus = System.Drawing.Color.Blue
        Me.btSair.CorSombraHover = System.Drawing.Color.White
        Me.btSair.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.Imagem = My.Resources.Resources.Sair
        Me.btSair.Location = New System.Drawing.Point(438, 45)
        Me.btSair.Name = "btSair"
        Me.btSair.RedimensionarImagem = True
        Me.btSair.Size = New System.Drawing.Size(99, 31)
        Me.btSair.TabIndex = 1
        Me.btSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btSair.Texto = "  &Sair"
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
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(544, 32)
        Me.Titulo1.TabIndex = 2
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Chave NF-e"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'frmCodigoBarra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(550, 87)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.btSair)
        Me.Controls.Add(Me.txChaveNfe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmCodigoBarra"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCodigoBarra"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txChaveNfe As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btSair As sa_glo_Componentes.Botao
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
End Class
