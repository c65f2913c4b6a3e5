<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimir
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
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grdItens = New System.Windows.Forms.DataGridView()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnFechar = New sa_glo_Componentes.Botao()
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
        Me.Titulo.ExibeRodape = False
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo.Size = New System.Drawing.Size(389, 32)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Imprimir Etiquetas"
        Me.Titulo.TituloMenor = True
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grdItens
        '
        Me.grdItens.AllowUserToAddRows = False
        Me.grdItens.AllowUserToDeleteRows = False
        Me.grdItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItens.Location = New System.Drawing.Point(12, 41)
        Me.grdItens.Name = "grdItens"
        Me.grdItens.RowHeadersVisible = False
        Me.grdItens.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdItens.Size = New System.Drawing.Size(371, 344)
        Me.grdItens.TabIndex = 1
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImprimir.CorFonte = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImprimir.CorFrente1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImprimir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImprimir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImprimir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImprimir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImprimir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImprimir.CorSombraHover = System.Drawing.Color.White
        Me.btnImprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.Imagem = My.Resources.Resources.Impressora
        Me.btnImprimir.Location = New System.Drawing.Point(171, 391)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(103, 29)
        Me.btnImprimir.TabIndex = 2
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImprimir.Texto = "     &Imprimir"
        '
        'btnFechar
        '
        Me.btnFechar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnFechar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnFechar.Imagem = My.Resources.Resources.Sair
        Me.btnFechar.Location = New System.Drawing.Point(280, 391)
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.RedimensionarImagem = True
        Me.btnFechar.Size = New System.Drawing.Size(103, 29)
        Me.btnFechar.TabIndex = 3
        Me.btnFechar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFechar.Texto = "   &Sair"
        '
        'frmImprimir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(395, 429)
        Me.Controls.Add(Me.btnFechar)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.grdItens)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmImprimir"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmImprimir"
        CType(Me.grdItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Titulo As Global.sa_glo_Componentes.Titulo
    Friend WithEvents grdItens As System.Windows.Forms.DataGridView
    Friend WithEvents btnImprimir As Global.sa_glo_Componentes.Botao
    Friend WithEvents btnFechar As Global.sa_glo_Componentes.Botao
End Class
