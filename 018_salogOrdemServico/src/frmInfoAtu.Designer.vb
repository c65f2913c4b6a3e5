<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoAtu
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
        Me.txtInfAtu = New System.Windows.Forms.TextBox()
        Me.btnCancela = New sa_glo_Componentes.Botao()
        Me.btnOk = New sa_glo_Componentes.Botao()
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
        Me.Titulo1.ForeColor = System.Drawing.Color.Navy
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(606, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Informação de Atualização"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'txtInfAtu
        '
        Me.txtInfAtu.ForeColor = System.Drawing.Color.Navy
        Me.txtInfAtu.Location = New System.Drawing.Point(12, 62)
        Me.txtInfAtu.MaxLength = 5000
        Me.txtInfAtu.Multiline = True
        Me.txtInfAtu.Name = "txtInfAtu"
        Me.txtInfAtu.Size = New System.Drawing.Size(588, 228)
        Me.txtInfAtu.TabIndex = 0
        '
        'btnCancela
        '
        Me.btnCancela.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnCancela.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnCancela.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCancela.CorFonte = System.Drawing.Color.Navy
        Me.btnCancela.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCancela.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCancela.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCancela.CorFrente1 = System.Drawing.Color.White
        Me.btnCancela.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCancela.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCancela.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCancela.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCancela.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCancela.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCancela.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCancela.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCancela.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCancela.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCancela.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCancela.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancela.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCancela.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCancela.CorSombraHover = System.Drawing.Color.White
        Me.btnCancela.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancela.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancela.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancela.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancela.Imagem = My.Resources.Resources.Cancelar
        Me.btnCancela.Location = New System.Drawing.Point(465, 296)
        Me.btnCancela.Name = "btnCancela"
        Me.btnCancela.RedimensionarImagem = False
        Me.btnCancela.Size = New System.Drawing.Size(135, 32)
        Me.btnCancela.TabIndex = 2
        Me.btnCancela.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnCancela.Texto = "Cancelar"
        '
        'btnOk
        '
        Me.btnOk.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnOk.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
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
        Me.btnOk.Location = New System.Drawing.Point(324, 296)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = False
        Me.btnOk.Size = New System.Drawing.Size(135, 32)
        Me.btnOk.TabIndex = 1
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnOk.Texto = "Ok"
        '
        'frmInfoAtu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(612, 340)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancela)
        Me.Controls.Add(Me.txtInfAtu)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmInfoAtu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmInfoAtu"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents txtInfAtu As TextBox
    Friend WithEvents btnCancela As sa_glo_Componentes.Botao
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
End Class
