<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistorico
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
        Me.grdHistorico = New System.Windows.Forms.DataGridView()
        Me.btnFechar = New sa_glo_Componentes.Botao()
        CType(Me.grdHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Size = New System.Drawing.Size(910, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Historico da O.S."
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grdHistorico
        '
        Me.grdHistorico.AllowUserToAddRows = False
        Me.grdHistorico.AllowUserToDeleteRows = False
        Me.grdHistorico.AllowUserToResizeColumns = False
        Me.grdHistorico.AllowUserToResizeRows = False
        Me.grdHistorico.BackgroundColor = System.Drawing.Color.White
        Me.grdHistorico.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHistorico.Location = New System.Drawing.Point(14, 72)
        Me.grdHistorico.Name = "grdHistorico"
        Me.grdHistorico.ReadOnly = True
        Me.grdHistorico.RowHeadersVisible = False
        Me.grdHistorico.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdHistorico.Size = New System.Drawing.Size(888, 404)
        Me.grdHistorico.TabIndex = 1
        '
        'btnFechar
        '
        Me.btnFechar.AlinharImagem = CType(5, sa_glo_Componentes.Botao.eAlinhar)
        Me.btnFechar.AlinharTexto = CType(4, sa_glo_Componentes.Botao.eAlinhar)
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
        Me.btnFechar.Location = New System.Drawing.Point(744, 482)
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.RedimensionarImagem = True
        Me.btnFechar.Size = New System.Drawing.Size(157, 36)
        Me.btnFechar.TabIndex = 2
        Me.btnFechar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnFechar.Texto = "Fechar"
        '
        'frmHistorico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(916, 534)
        Me.Controls.Add(Me.btnFechar)
        Me.Controls.Add(Me.grdHistorico)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmHistorico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmHistorico"
        CType(Me.grdHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grdHistorico As DataGridView
    Friend WithEvents btnFechar As sa_glo_Componentes.Botao
End Class
