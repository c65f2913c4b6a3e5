<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecionarData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecionarData))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.dtEntSaid = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtEmissao = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.GroupBox1.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(283, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Danfe"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'dtEntSaid
        '
        Me.dtEntSaid.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEntSaid.Location = New System.Drawing.Point(124, 35)
        Me.dtEntSaid.Name = "dtEntSaid"
        Me.dtEntSaid.Size = New System.Drawing.Size(85, 21)
        Me.dtEntSaid.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtEmissao)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtEntSaid)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 77)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data"
        '
        'dtEmissao
        '
        Me.dtEmissao.Enabled = False
        Me.dtEmissao.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEmissao.Location = New System.Drawing.Point(9, 35)
        Me.dtEmissao.Name = "dtEmissao"
        Me.dtEmissao.Size = New System.Drawing.Size(85, 21)
        Me.dtEmissao.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(121, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Entrada / Saída"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Emissão"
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
        Me.btnOk.Location = New System.Drawing.Point(176, 145)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = False
        Me.btnOk.Size = New System.Drawing.Size(100, 31)
        Me.btnOk.TabIndex = 3
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnOk.Texto = "&Ok"
        '
        'frmSelecionarData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(289, 203)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmSelecionarData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSelecionarData"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents dtEntSaid As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtEmissao As System.Windows.Forms.DateTimePicker
End Class
