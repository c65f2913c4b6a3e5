<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPapelMoeda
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPapelMoeda))
        Me.Titulo1 = New sa_glo_Componentes.Titulo
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCodPapelMoeda = New System.Windows.Forms.TextBox
        Me.btnSalvar = New sa_glo_Componentes.Botao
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
        Me.Titulo1.Size = New System.Drawing.Size(485, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Informações do Papel Moeda"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Número do Papel Moeda"
        '
        'txtCodPapelMoeda
        '
        Me.txtCodPapelMoeda.Location = New System.Drawing.Point(163, 75)
        Me.txtCodPapelMoeda.Name = "txtCodPapelMoeda"
        Me.txtCodPapelMoeda.Size = New System.Drawing.Size(124, 21)
        Me.txtCodPapelMoeda.TabIndex = 2
        '
        'btnSalvar
        '
        Me.btnSalvar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSalvar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSalvar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSalvar.CorFonte = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSalvar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSalvar.CorFrente1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSalvar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSalvar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSalvar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSalvar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSalvar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSalvar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSalvar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSalvar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSalvar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSalvar.CorSombraHover = System.Drawing.Color.White
        Me.btnSalvar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvar.Imagem = Global.Danfe.My.Resources.Resources.Salvar1
        Me.btnSalvar.Location = New System.Drawing.Point(363, 111)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.RedimensionarImagem = True
        Me.btnSalvar.Size = New System.Drawing.Size(116, 35)
        Me.btnSalvar.TabIndex = 3
        Me.btnSalvar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSalvar.Texto = "Salvar"
        '
        'frmPapelMoeda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(491, 169)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.txtCodPapelMoeda)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPapelMoeda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPapelMoeda"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodPapelMoeda As System.Windows.Forms.TextBox
    Friend WithEvents btnSalvar As sa_glo_Componentes.Botao
End Class
