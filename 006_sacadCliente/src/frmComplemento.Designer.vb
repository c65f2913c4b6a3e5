<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComplemento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComplemento))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCartaoFidelidade = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCartaoDesconto = New System.Windows.Forms.TextBox()
        Me.txtCodAutorizaImune = New System.Windows.Forms.TextBox()
        Me.grpComprador = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.txtEmail3 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtEmail2 = New System.Windows.Forms.TextBox()
        Me.txtEmail1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.grpComprador.SuspendLayout()
        Me.SuspendLayout()
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Navy
        Me.Titulo.BordaAutomatica = True
        Me.Titulo.ComMenu = False
        Me.Titulo.Empresa = 0
        Me.Titulo.ExibeLogotipo = True
        Me.Titulo.ExibeRodape = True
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Menu = Nothing
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(381, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Complemento"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtCartaoFidelidade)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtCartaoDesconto)
        Me.GroupBox1.Controls.Add(Me.txtCodAutorizaImune)
        Me.GroupBox1.Controls.Add(Me.grpComprador)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(363, 241)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Campos"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 15)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "Cartão Fidelidade"
        '
        'txtCartaoFidelidade
        '
        Me.txtCartaoFidelidade.ForeColor = System.Drawing.Color.Navy
        Me.txtCartaoFidelidade.Location = New System.Drawing.Point(153, 74)
        Me.txtCartaoFidelidade.MaxLength = 26
        Me.txtCartaoFidelidade.Name = "txtCartaoFidelidade"
        Me.txtCartaoFidelidade.Size = New System.Drawing.Size(190, 21)
        Me.txtCartaoFidelidade.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 15)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "Cartão Desconto"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 15)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "Cod. Autorização Imune"
        '
        'txtCartaoDesconto
        '
        Me.txtCartaoDesconto.ForeColor = System.Drawing.Color.Navy
        Me.txtCartaoDesconto.Location = New System.Drawing.Point(153, 47)
        Me.txtCartaoDesconto.MaxLength = 26
        Me.txtCartaoDesconto.Name = "txtCartaoDesconto"
        Me.txtCartaoDesconto.Size = New System.Drawing.Size(190, 21)
        Me.txtCartaoDesconto.TabIndex = 3
        '
        'txtCodAutorizaImune
        '
        Me.txtCodAutorizaImune.ForeColor = System.Drawing.Color.Navy
        Me.txtCodAutorizaImune.Location = New System.Drawing.Point(153, 20)
        Me.txtCodAutorizaImune.MaxLength = 20
        Me.txtCodAutorizaImune.Name = "txtCodAutorizaImune"
        Me.txtCodAutorizaImune.Size = New System.Drawing.Size(190, 21)
        Me.txtCodAutorizaImune.TabIndex = 2
        '
        'grpComprador
        '
        Me.grpComprador.Controls.Add(Me.Label1)
        Me.grpComprador.Controls.Add(Me.Label2)
        Me.grpComprador.Controls.Add(Me.txtURL)
        Me.grpComprador.Controls.Add(Me.txtEmail3)
        Me.grpComprador.Controls.Add(Me.Label27)
        Me.grpComprador.Controls.Add(Me.Label7)
        Me.grpComprador.Controls.Add(Me.txtEmail2)
        Me.grpComprador.Controls.Add(Me.txtEmail1)
        Me.grpComprador.ForeColor = System.Drawing.Color.Navy
        Me.grpComprador.Location = New System.Drawing.Point(6, 101)
        Me.grpComprador.Name = "grpComprador"
        Me.grpComprador.Size = New System.Drawing.Size(350, 131)
        Me.grpComprador.TabIndex = 5
        Me.grpComprador.TabStop = False
        Me.grpComprador.Text = "E-mail e URL"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 15)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "URL"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 15)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "E-mail 3"
        '
        'txtURL
        '
        Me.txtURL.ForeColor = System.Drawing.Color.Navy
        Me.txtURL.Location = New System.Drawing.Point(93, 101)
        Me.txtURL.MaxLength = 255
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(251, 21)
        Me.txtURL.TabIndex = 4
        '
        'txtEmail3
        '
        Me.txtEmail3.ForeColor = System.Drawing.Color.Navy
        Me.txtEmail3.Location = New System.Drawing.Point(93, 74)
        Me.txtEmail3.MaxLength = 100
        Me.txtEmail3.Name = "txtEmail3"
        Me.txtEmail3.Size = New System.Drawing.Size(251, 21)
        Me.txtEmail3.TabIndex = 3
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 50)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(52, 15)
        Me.Label27.TabIndex = 58
        Me.Label27.Text = "E-mail 2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 15)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "E-mail 1"
        '
        'txtEmail2
        '
        Me.txtEmail2.ForeColor = System.Drawing.Color.Navy
        Me.txtEmail2.Location = New System.Drawing.Point(93, 47)
        Me.txtEmail2.MaxLength = 100
        Me.txtEmail2.Name = "txtEmail2"
        Me.txtEmail2.Size = New System.Drawing.Size(251, 21)
        Me.txtEmail2.TabIndex = 2
        '
        'txtEmail1
        '
        Me.txtEmail1.ForeColor = System.Drawing.Color.Navy
        Me.txtEmail1.Location = New System.Drawing.Point(93, 20)
        Me.txtEmail1.MaxLength = 100
        Me.txtEmail1.Name = "txtEmail1"
        Me.txtEmail1.Size = New System.Drawing.Size(251, 21)
        Me.txtEmail1.TabIndex = 1
        '
        'frmComplemento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(387, 337)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmComplemento"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmComplemento"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpComprador.ResumeLayout(False)
        Me.grpComprador.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo As Global.sa_glo_Componentes.Titulo
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCartaoFidelidade As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCartaoDesconto As System.Windows.Forms.TextBox
    Friend WithEvents txtCodAutorizaImune As System.Windows.Forms.TextBox
    Friend WithEvents grpComprador As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail3 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEmail2 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail1 As System.Windows.Forms.TextBox
End Class
