<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInformacao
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.txtProblema = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnFechar = New sa_glo_Componentes.Botao()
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
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(836, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Material deixado pelo cliente"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'txtProblema
        '
        Me.txtProblema.ForeColor = System.Drawing.Color.Navy
        Me.txtProblema.Location = New System.Drawing.Point(12, 96)
        Me.txtProblema.MaxLength = 200
        Me.txtProblema.Multiline = True
        Me.txtProblema.Name = "txtProblema"
        Me.txtProblema.Size = New System.Drawing.Size(818, 196)
        Me.txtProblema.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Material Deixado:"
        '
        'btnFechar
        '
        Me.btnFechar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFechar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnFechar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFechar.CorFonte = System.Drawing.Color.Navy
        Me.btnFechar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFechar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFechar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFechar.CorFrente1 = System.Drawing.Color.White
        Me.btnFechar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFechar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFechar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFechar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFechar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFechar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFechar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFechar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFechar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFechar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFechar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFechar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFechar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFechar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFechar.CorSombraHover = System.Drawing.Color.White
        Me.btnFechar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.Imagem = My.Resources.Resources.Cancelar
        Me.btnFechar.Location = New System.Drawing.Point(695, 311)
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.RedimensionarImagem = True
        Me.btnFechar.Size = New System.Drawing.Size(135, 32)
        Me.btnFechar.TabIndex = 1
        Me.btnFechar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnFechar.Texto = "Fechar"
        '
        'frmInformacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(842, 355)
        Me.Controls.Add(Me.btnFechar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtProblema)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmInformacao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents txtProblema As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFechar As sa_glo_Componentes.Botao
End Class
