<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteraQuantidade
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlteraQuantidade))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.txtQuantidade = New System.Windows.Forms.TextBox()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.SuspendLayout()
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Navy
        Me.Titulo.BordaAutomatica = True
        Me.Titulo.ComMenu = False
        Me.Titulo.Empresa = 0
        Me.Titulo.ExibeLogotipo = True
        Me.Titulo.ExibeRodape = False
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo.Size = New System.Drawing.Size(233, 32)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Alterar Quantidade"
        Me.Titulo.TituloMenor = True
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'txtQuantidade
        '
        Me.txtQuantidade.Location = New System.Drawing.Point(104, 51)
        Me.txtQuantidade.MaxLength = 6
        Me.txtQuantidade.Name = "txtQuantidade"
        Me.txtQuantidade.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtQuantidade.Size = New System.Drawing.Size(110, 21)
        Me.txtQuantidade.TabIndex = 1
        Me.txtQuantidade.Text = "0"
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnCancelar.Imagem = CType(My.Resources.Resources.Cancelar, System.Drawing.Image)
        Me.btnCancelar.Location = New System.Drawing.Point(122, 82)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(105, 29)
        Me.btnCancelar.TabIndex = 3
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "    &Cancelar"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Quantidade:"
        '
        'btnOk
        '
        Me.btnOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnOk.Imagem = CType(resources.GetObject("btnOk.Imagem"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(11, 82)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = True
        Me.btnOk.Size = New System.Drawing.Size(105, 29)
        Me.btnOk.TabIndex = 2
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnOk.Texto = "  &Ok"
        '
        'frmAlteraQuantidade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(239, 127)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtQuantidade)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmAlteraQuantidade"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAlteraQuantidade"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents txtQuantidade As System.Windows.Forms.TextBox
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents Label1 As Label
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
End Class
