<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCentrodeCusto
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
        Me.grdAnalitica = New System.Windows.Forms.DataGridView
        Me.Campo1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Campo2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Campo3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Titulo1 = New sa_glo_Componentes.Titulo
        CType(Me.grdAnalitica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdAnalitica
        '
        Me.grdAnalitica.AllowUserToAddRows = False
        Me.grdAnalitica.AllowUserToDeleteRows = False
        Me.grdAnalitica.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdAnalitica.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Campo1, Me.Campo2, Me.Campo3})
        Me.grdAnalitica.Location = New System.Drawing.Point(70, 79)
        Me.grdAnalitica.Name = "grdAnalitica"
        Me.grdAnalitica.ReadOnly = True
        Me.grdAnalitica.Size = New System.Drawing.Size(350, 214)
        Me.grdAnalitica.TabIndex = 6
        '
        'Campo1
        '
        Me.Campo1.HeaderText = "Código"
        Me.Campo1.Name = "Campo1"
        Me.Campo1.ReadOnly = True
        '
        'Campo2
        '
        Me.Campo2.HeaderText = "Descrição"
        Me.Campo2.Name = "Campo2"
        Me.Campo2.ReadOnly = True
        '
        'Campo3
        '
        Me.Campo3.HeaderText = "C. Custo Pai"
        Me.Campo3.Name = "Campo3"
        Me.Campo3.ReadOnly = True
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
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(494, 53)
        Me.Titulo1.TabIndex = 8
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Centro de Custo"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'frmCentrodeCusto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(500, 348)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.grdAnalitica)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmCentrodeCusto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCentrodeCusto"
        CType(Me.grdAnalitica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdAnalitica As System.Windows.Forms.DataGridView
    Friend WithEvents Campo1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Campo2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Campo3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
End Class
