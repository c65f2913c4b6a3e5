<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPesquisaEstoqueFilial
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.txtProduto = New System.Windows.Forms.TextBox()
        Me.lblProduto = New System.Windows.Forms.Label()
        Me.txtPreco = New System.Windows.Forms.TextBox()
        Me.lblPreco = New System.Windows.Forms.Label()
        Me.lblPrecoIPI = New System.Windows.Forms.Label()
        Me.txtPrecoIPI = New System.Windows.Forms.TextBox()
        Me.lblEstoqueTotal = New System.Windows.Forms.Label()
        Me.txtEstoqueTotal = New System.Windows.Forms.TextBox()
        Me.grdEstoqueFilial = New System.Windows.Forms.DataGridView()
        CType(Me.grdEstoqueFilial, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(546, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Pesquisa Estoque Filial"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Imagem = Nothing
        Me.btnSair.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSair.Location = New System.Drawing.Point(465, 466)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = False
        Me.btnSair.Size = New System.Drawing.Size(75, 31)
        Me.btnSair.TabIndex = 1
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "Sair"
        '
        'txtProduto
        '
        Me.txtProduto.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProduto.Location = New System.Drawing.Point(92, 76)
        Me.txtProduto.Name = "txtProduto"
        Me.txtProduto.ReadOnly = True
        Me.txtProduto.Size = New System.Drawing.Size(448, 21)
        Me.txtProduto.TabIndex = 2
        '
        'lblProduto
        '
        Me.lblProduto.AutoSize = True
        Me.lblProduto.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProduto.ForeColor = System.Drawing.Color.Navy
        Me.lblProduto.Location = New System.Drawing.Point(12, 78)
        Me.lblProduto.Name = "lblProduto"
        Me.lblProduto.Size = New System.Drawing.Size(55, 15)
        Me.lblProduto.TabIndex = 3
        Me.lblProduto.Text = "Produto:"
        '
        'txtPreco
        '
        Me.txtPreco.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreco.Location = New System.Drawing.Point(92, 101)
        Me.txtPreco.Name = "txtPreco"
        Me.txtPreco.ReadOnly = True
        Me.txtPreco.Size = New System.Drawing.Size(150, 21)
        Me.txtPreco.TabIndex = 4
        '
        'lblPreco
        '
        Me.lblPreco.AutoSize = True
        Me.lblPreco.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreco.ForeColor = System.Drawing.Color.Navy
        Me.lblPreco.Location = New System.Drawing.Point(12, 104)
        Me.lblPreco.Name = "lblPreco"
        Me.lblPreco.Size = New System.Drawing.Size(44, 15)
        Me.lblPreco.TabIndex = 5
        Me.lblPreco.Text = "Preço:"
        '
        'lblPrecoIPI
        '
        Me.lblPrecoIPI.AutoSize = True
        Me.lblPrecoIPI.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrecoIPI.ForeColor = System.Drawing.Color.Navy
        Me.lblPrecoIPI.Location = New System.Drawing.Point(12, 132)
        Me.lblPrecoIPI.Name = "lblPrecoIPI"
        Me.lblPrecoIPI.Size = New System.Drawing.Size(74, 15)
        Me.lblPrecoIPI.TabIndex = 6
        Me.lblPrecoIPI.Text = "Preço c/ IPI:"
        '
        'txtPrecoIPI
        '
        Me.txtPrecoIPI.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrecoIPI.Location = New System.Drawing.Point(92, 129)
        Me.txtPrecoIPI.Name = "txtPrecoIPI"
        Me.txtPrecoIPI.ReadOnly = True
        Me.txtPrecoIPI.Size = New System.Drawing.Size(150, 21)
        Me.txtPrecoIPI.TabIndex = 7
        '
        'lblEstoqueTotal
        '
        Me.lblEstoqueTotal.AutoSize = True
        Me.lblEstoqueTotal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstoqueTotal.ForeColor = System.Drawing.Color.Navy
        Me.lblEstoqueTotal.Location = New System.Drawing.Point(248, 104)
        Me.lblEstoqueTotal.Name = "lblEstoqueTotal"
        Me.lblEstoqueTotal.Size = New System.Drawing.Size(86, 15)
        Me.lblEstoqueTotal.TabIndex = 8
        Me.lblEstoqueTotal.Text = "Estoque Total:"
        '
        'txtEstoqueTotal
        '
        Me.txtEstoqueTotal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEstoqueTotal.Location = New System.Drawing.Point(340, 101)
        Me.txtEstoqueTotal.Name = "txtEstoqueTotal"
        Me.txtEstoqueTotal.ReadOnly = True
        Me.txtEstoqueTotal.Size = New System.Drawing.Size(200, 21)
        Me.txtEstoqueTotal.TabIndex = 9
        '
        'grdEstoqueFilial
        '
        Me.grdEstoqueFilial.AllowUserToAddRows = False
        Me.grdEstoqueFilial.AllowUserToDeleteRows = False
        Me.grdEstoqueFilial.AllowUserToResizeColumns = False
        Me.grdEstoqueFilial.AllowUserToResizeRows = False
        Me.grdEstoqueFilial.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdEstoqueFilial.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdEstoqueFilial.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.grdEstoqueFilial.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEstoqueFilial.Location = New System.Drawing.Point(15, 156)
        Me.grdEstoqueFilial.Name = "grdEstoqueFilial"
        Me.grdEstoqueFilial.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdEstoqueFilial.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.grdEstoqueFilial.RowHeadersVisible = False
        Me.grdEstoqueFilial.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdEstoqueFilial.Size = New System.Drawing.Size(525, 304)
        Me.grdEstoqueFilial.TabIndex = 10
        '
        'frmPesquisaEstoqueFilial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(552, 509)
        Me.Controls.Add(Me.grdEstoqueFilial)
        Me.Controls.Add(Me.txtEstoqueTotal)
        Me.Controls.Add(Me.lblEstoqueTotal)
        Me.Controls.Add(Me.txtPrecoIPI)
        Me.Controls.Add(Me.lblPrecoIPI)
        Me.Controls.Add(Me.lblPreco)
        Me.Controls.Add(Me.txtPreco)
        Me.Controls.Add(Me.lblProduto)
        Me.Controls.Add(Me.txtProduto)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPesquisaEstoqueFilial"
        Me.Text = "frmPesquisaEstoqueFilial"
        CType(Me.grdEstoqueFilial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents txtProduto As System.Windows.Forms.TextBox
    Friend WithEvents lblProduto As System.Windows.Forms.Label
    Friend WithEvents txtPreco As System.Windows.Forms.TextBox
    Friend WithEvents lblPreco As System.Windows.Forms.Label
    Friend WithEvents lblPrecoIPI As System.Windows.Forms.Label
    Friend WithEvents txtPrecoIPI As System.Windows.Forms.TextBox
    Friend WithEvents lblEstoqueTotal As System.Windows.Forms.Label
    Friend WithEvents txtEstoqueTotal As System.Windows.Forms.TextBox
    Friend WithEvents grdEstoqueFilial As System.Windows.Forms.DataGridView
End Class
