<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBloqueiaEstoqueNegativo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBloqueiaEstoqueNegativo))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCodigo = New System.Windows.Forms.TextBox()
        Me.btnMarcar = New sa_glo_Componentes.Botao()
        Me.btnDesmarcar = New sa_glo_Componentes.Botao()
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
        Me.Titulo1.Size = New System.Drawing.Size(295, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Bloqueia Estoque Negativo"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(12, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 15)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Grupo:"
        '
        'txtCodigo
        '
        Me.txtCodigo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigo.Location = New System.Drawing.Point(62, 68)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(227, 21)
        Me.txtCodigo.TabIndex = 18
        '
        'btnMarcar
        '
        Me.btnMarcar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnMarcar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnMarcar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnMarcar.CorFonte = System.Drawing.Color.Navy
        Me.btnMarcar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnMarcar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnMarcar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnMarcar.CorFrente1 = System.Drawing.Color.White
        Me.btnMarcar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnMarcar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnMarcar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnMarcar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnMarcar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnMarcar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnMarcar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnMarcar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnMarcar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnMarcar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnMarcar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnMarcar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMarcar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnMarcar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnMarcar.CorSombraHover = System.Drawing.Color.White
        Me.btnMarcar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMarcar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMarcar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMarcar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMarcar.Imagem = Nothing
        Me.btnMarcar.Location = New System.Drawing.Point(115, 94)
        Me.btnMarcar.Name = "btnMarcar"
        Me.btnMarcar.RedimensionarImagem = False
        Me.btnMarcar.Size = New System.Drawing.Size(84, 31)
        Me.btnMarcar.TabIndex = 32
        Me.btnMarcar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnMarcar.Texto = "Marcar"
        '
        'btnDesmarcar
        '
        Me.btnDesmarcar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnDesmarcar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnDesmarcar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDesmarcar.CorFonte = System.Drawing.Color.Navy
        Me.btnDesmarcar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnDesmarcar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnDesmarcar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnDesmarcar.CorFrente1 = System.Drawing.Color.White
        Me.btnDesmarcar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnDesmarcar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnDesmarcar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnDesmarcar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnDesmarcar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnDesmarcar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnDesmarcar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnDesmarcar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnDesmarcar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnDesmarcar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnDesmarcar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnDesmarcar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDesmarcar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnDesmarcar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnDesmarcar.CorSombraHover = System.Drawing.Color.White
        Me.btnDesmarcar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDesmarcar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDesmarcar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDesmarcar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDesmarcar.Imagem = Nothing
        Me.btnDesmarcar.Location = New System.Drawing.Point(205, 94)
        Me.btnDesmarcar.Name = "btnDesmarcar"
        Me.btnDesmarcar.RedimensionarImagem = False
        Me.btnDesmarcar.Size = New System.Drawing.Size(84, 31)
        Me.btnDesmarcar.TabIndex = 33
        Me.btnDesmarcar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnDesmarcar.Texto = "Desmarcar"
        '
        'frmBloqueiaEstoqueNegativo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(301, 157)
        Me.Controls.Add(Me.btnDesmarcar)
        Me.Controls.Add(Me.btnMarcar)
        Me.Controls.Add(Me.txtCodigo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmBloqueiaEstoqueNegativo"
        Me.Text = "frmBloqueiaEstoqueNegativo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodigo As System.Windows.Forms.TextBox
    Friend WithEvents btnMarcar As sa_glo_Componentes.Botao
    Friend WithEvents btnDesmarcar As sa_glo_Componentes.Botao
End Class
