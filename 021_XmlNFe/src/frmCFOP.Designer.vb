<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCFOP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCFOP))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.txtNUMCFOP = New System.Windows.Forms.TextBox()
        Me.btnConfirmar = New sa_glo_Componentes.Botao()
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
        Me.Titulo1.Size = New System.Drawing.Size(349, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "CFOP Geral"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'txtNUMCFOP
        '
        Me.txtNUMCFOP.Location = New System.Drawing.Point(75, 81)
        Me.txtNUMCFOP.MaxLength = 4
        Me.txtNUMCFOP.Name = "txtNUMCFOP"
        Me.txtNUMCFOP.Size = New System.Drawing.Size(185, 20)
        Me.txtNUMCFOP.TabIndex = 1
        '
        'btnConfirmar
        '
        Me.btnConfirmar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnConfirmar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConfirmar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConfirmar.CorFonte = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConfirmar.CorFrente1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConfirmar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConfirmar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConfirmar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConfirmar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConfirmar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConfirmar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConfirmar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConfirmar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConfirmar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConfirmar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConfirmar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConfirmar.CorSombraHover = System.Drawing.Color.White
        Me.btnConfirmar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConfirmar.Imagem = My.Resources.Resources.Ok
        Me.btnConfirmar.Location = New System.Drawing.Point(75, 116)
        Me.btnConfirmar.Name = "btnConfirmar"
        Me.btnConfirmar.RedimensionarImagem = True
        Me.btnConfirmar.Size = New System.Drawing.Size(185, 31)
        Me.btnConfirmar.TabIndex = 2
        Me.btnConfirmar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnConfirmar.Texto = "Confirmar"
        '
        'frmCFOP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 204)
        Me.Controls.Add(Me.btnConfirmar)
        Me.Controls.Add(Me.txtNUMCFOP)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmCFOP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCFOP"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents txtNUMCFOP As TextBox
    Friend WithEvents btnConfirmar As sa_glo_Componentes.Botao
End Class
