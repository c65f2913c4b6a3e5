<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeSolicitacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeSolicitacao))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnImpremir = New sa_glo_Componentes.Botao()
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(661, 32)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Solicitação de Periféricos"
        Me.Titulo.TituloMenor = True
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.AllowUserToResizeColumns = False
        Me.grdItens.AllowUserToResizeRows = False
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Location = New System.Drawing.Point(12, 41)
        Me.grdItens.Name = "grdItens"
        Me.grdItens.RowHeadersVisible = False
        Me.grdItens.Size = New System.Drawing.Size(643, 286)
        Me.grdItens.TabIndex = 1
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSair.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSair.CorFonte = System.Drawing.Color.Navy
        Me.btnSair.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSair.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSair.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSair.CorFrente1 = System.Drawing.Color.White
        Me.btnSair.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSair.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSair.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSair.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSair.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSair.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSair.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSair.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSair.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSair.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSair.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSair.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSair.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSair.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSair.CorSombraHover = System.Drawing.Color.White
        Me.btnSair.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSair.Imagem = Global.sa_cad_Producao.My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(552, 333)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(103, 29)
        Me.btnSair.TabIndex = 3
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'btnImpremir
        '
        Me.btnImpremir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImpremir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImpremir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImpremir.CorFonte = System.Drawing.Color.Navy
        Me.btnImpremir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImpremir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImpremir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImpremir.CorFrente1 = System.Drawing.Color.White
        Me.btnImpremir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImpremir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImpremir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImpremir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImpremir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImpremir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImpremir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImpremir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImpremir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImpremir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImpremir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImpremir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImpremir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImpremir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImpremir.CorSombraHover = System.Drawing.Color.White
        Me.btnImpremir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpremir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpremir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpremir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImpremir.Imagem = Global.sa_cad_Producao.My.Resources.Resources.Impressora
        Me.btnImpremir.Location = New System.Drawing.Point(443, 333)
        Me.btnImpremir.Name = "btnImpremir"
        Me.btnImpremir.RedimensionarImagem = True
        Me.btnImpremir.Size = New System.Drawing.Size(103, 29)
        Me.btnImpremir.TabIndex = 2
        Me.btnImpremir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImpremir.Texto = "&Imprimir"
        '
        'frmImprimeSolicitacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(667, 390)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnImpremir)
        Me.Controls.Add(Me.grdItens)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmImprimeSolicitacao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmImprimeSolicitacao"
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents grdItens As System.Windows.Forms.DataGridView
    Friend WithEvents btnImpremir As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
End Class
