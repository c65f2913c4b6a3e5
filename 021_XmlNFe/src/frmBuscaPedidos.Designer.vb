<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuscaPedidos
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
        Me.dpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dpDataFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grdPedidos = New System.Windows.Forms.DataGridView()
        Me.colMarcar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colNumPed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDataPedido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantidadeItens = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValorTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFornec = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txNumPedInicial = New System.Windows.Forms.MaskedTextBox()
        Me.txNumPedFinal = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnSelecionarTodos = New sa_glo_Componentes.Botao()
        Me.btOk = New sa_glo_Componentes.Botao()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        CType(Me.grdPedidos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dpDataInicial
        '
        Me.dpDataInicial.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dpDataInicial.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpDataInicial.Location = New System.Drawing.Point(117, 45)
        Me.dpDataInicial.Name = "dpDataInicial"
        Me.dpDataInicial.Size = New System.Drawing.Size(105, 20)
        Me.dpDataInicial.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(12, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 14)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Data inicial:"
        '
        'dpDataFinal
        '
        Me.dpDataFinal.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dpDataFinal.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dpDataFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpDataFinal.Location = New System.Drawing.Point(327, 45)
        Me.dpDataFinal.Name = "dpDataFinal"
        Me.dpDataFinal.Size = New System.Drawing.Size(105, 20)
        Me.dpDataFinal.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(228, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 14)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Data final:"
        '
        'grdPedidos
        '
        Me.grdPedidos.AllowUserToAddRows = False
        Me.grdPedidos.AllowUserToDeleteRows = False
        Me.grdPedidos.AllowUserToOrderColumns = True
        Me.grdPedidos.BackgroundColor = System.Drawing.Color.White
        Me.grdPedidos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPedidos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMarcar, Me.colNumPed, Me.colDataPedido, Me.colQuantidadeItens, Me.colValorTotal, Me.colFornec})
        Me.grdPedidos.Location = New System.Drawing.Point(15, 97)
        Me.grdPedidos.Name = "grdPedidos"
        Me.grdPedidos.Size = New System.Drawing.Size(530, 277)
        Me.grdPedidos.TabIndex = 26
        Me.grdPedidos.TabStop = False
        '
        'colMarcar
        '
        Me.colMarcar.Frozen = True
        Me.colMarcar.HeaderText = "X"
        Me.colMarcar.Name = "colMarcar"
        Me.colMarcar.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colMarcar.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colMarcar.Width = 20
        '
        'colNumPed
        '
        Me.colNumPed.Frozen = True
        Me.colNumPed.HeaderText = "Num. Pedido."
        Me.colNumPed.Name = "colNumPed"
        '
        'colDataPedido
        '
        Me.colDataPedido.HeaderText = "Data Ped."
        Me.colDataPedido.Name = "colDataPedido"
        Me.colDataPedido.Width = 80
        '
        'colQuantidadeItens
        '
        Me.colQuantidadeItens.HeaderText = "Qtd. Itens"
        Me.colQuantidadeItens.Name = "colQuantidadeItens"
        Me.colQuantidadeItens.Width = 80
        '
        'colValorTotal
        '
        Me.colValorTotal.HeaderText = "Val. Total"
        Me.colValorTotal.Name = "colValorTotal"
        Me.colValorTotal.Width = 80
        '
        'colFornec
        '
        Me.colFornec.HeaderText = "Fornecedor"
        Me.colFornec.Name = "colFornec"
        Me.colFornec.Width = 200
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(12, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 14)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Num. Ped. Inicial:"
        '
        'txNumPedInicial
        '
        Me.txNumPedInicial.ForeColor = System.Drawing.Color.Navy
        Me.txNumPedInicial.Location = New System.Drawing.Point(117, 71)
        Me.txNumPedInicial.Mask = "00000"
        Me.txNumPedInicial.Name = "txNumPedInicial"
        Me.txNumPedInicial.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txNumPedInicial.Size = New System.Drawing.Size(105, 20)
        Me.txNumPedInicial.TabIndex = 2
        Me.txNumPedInicial.ValidatingType = GetType(Integer)
        '
        'txNumPedFinal
        '
        Me.txNumPedFinal.ForeColor = System.Drawing.Color.Navy
        Me.txNumPedFinal.Location = New System.Drawing.Point(327, 71)
        Me.txNumPedFinal.Mask = "00000"
        Me.txNumPedFinal.Name = "txNumPedFinal"
        Me.txNumPedFinal.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txNumPedFinal.Size = New System.Drawing.Size(105, 20)
        Me.txNumPedFinal.TabIndex = 3
        Me.txNumPedFinal.ValidatingType = GetType(Integer)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(228, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 14)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Num. Ped. Final:"
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.Size = New System.Drawing.Size(552, 32)
        Me.Titulo1.TabIndex = 32
        Me.Titulo1.TabStop = False
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Busca de Pedidos."
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnSelecionarTodos
        '
        Me.btnSelecionarTodos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSelecionarTodos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSelecionarTodos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSelecionarTodos.CorFonte = System.Drawing.Color.Navy
        Me.btnSelecionarTodos.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSelecionarTodos.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSelecionarTodos.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSelecionarTodos.CorFrente1 = System.Drawing.Color.White
        Me.btnSelecionarTodos.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSelecionarTodos.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSelecionarTodos.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSelecionarTodos.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSelecionarTodos.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSelecionarTodos.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSelecionarTodos.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSelecionarTodos.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSelecionarTodos.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSelecionarTodos.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSelecionarTodos.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSelecionarTodos.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSelecionarTodos.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSelecionarTodos.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSelecionarTodos.CorSombraHover = System.Drawing.Color.White
        Me.btnSelecionarTodos.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodos.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodos.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodos.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionarTodos.Imagem = My.Resources.Resources.SelecionarTodos
        Me.btnSelecionarTodos.Location = New System.Drawing.Point(278, 380)
        Me.btnSelecionarTodos.Name = "btnSelecionarTodos"
        Me.btnSelecionarTodos.RedimensionarImagem = True
        Me.btnSelecionarTodos.Size = New System.Drawing.Size(146, 33)
        Me.btnSelecionarTodos.TabIndex = 5
        Me.btnSelecionarTodos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSelecionarTodos.Texto = "    &Selecionar todos"
        '
        'btOk
        '
        Me.btOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btOk.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btOk.CorFonte = System.Drawing.Color.Navy
        Me.btOk.CorFonteClick = System.Drawing.Color.Navy
        Me.btOk.CorFonteFocus = System.Drawing.Color.Navy
        Me.btOk.CorFonteHover = System.Drawing.Color.Navy
        Me.btOk.CorFrente1 = System.Drawing.Color.White
        Me.btOk.CorFrente2 = System.Drawing.Color.LightGray
        Me.btOk.CorFrenteClick1 = System.Drawing.Color.White
        Me.btOk.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btOk.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btOk.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btOk.CorFrenteHover1 = System.Drawing.Color.White
        Me.btOk.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btOk.CorFundo = System.Drawing.Color.DarkGray
        Me.btOk.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btOk.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btOk.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btOk.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btOk.CorSombraClick = System.Drawing.Color.Gray
        Me.btOk.CorSombraFocus = System.Drawing.Color.Blue
        Me.btOk.CorSombraHover = System.Drawing.Color.White
        Me.btOk.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btOk.Imagem = My.Resources.Resources.Ok
        Me.btOk.Location = New System.Drawing.Point(430, 380)
        Me.btOk.Name = "btOk"
        Me.btOk.RedimensionarImagem = True
        Me.btOk.Size = New System.Drawing.Size(115, 33)
        Me.btOk.TabIndex = 6
        Me.btOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btOk.Texto = "  &Ok"
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnPesquisar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPesquisar.CorFonte = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFrente1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPesquisar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPesquisar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPesquisar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPesquisar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPesquisar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPesquisar.CorSombraHover = System.Drawing.Color.White
        Me.btnPesquisar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.Imagem = My.Resources.Resources.Pesquisar
        Me.btnPesquisar.Location = New System.Drawing.Point(438, 50)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(107, 33)
        Me.btnPesquisar.TabIndex = 4
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisar.Texto = "  &Pesquisar"
        '
        'frmBuscaPedidos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(558, 426)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSelecionarTodos)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.txNumPedFinal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txNumPedInicial)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.grdPedidos)
        Me.Controls.Add(Me.btnPesquisar)
        Me.Controls.Add(Me.dpDataFinal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dpDataInicial)
        Me.Controls.Add(Me.Label6)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmBuscaPedidos"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmBuscaPedidos"
        CType(Me.grdPedidos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dpDataInicial As DateTimePicker
    Friend WithEvents Label6 As Label
    Friend WithEvents dpDataFinal As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents grdPedidos As DataGridView
    Friend WithEvents btOk As sa_glo_Componentes.Botao
    Friend WithEvents Label2 As Label
    Friend WithEvents txNumPedInicial As MaskedTextBox
    Friend WithEvents txNumPedFinal As MaskedTextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents colMarcar As DataGridViewCheckBoxColumn
    Friend WithEvents colNumPed As DataGridViewTextBoxColumn
    Friend WithEvents colDataPedido As DataGridViewTextBoxColumn
    Friend WithEvents colQuantidadeItens As DataGridViewTextBoxColumn
    Friend WithEvents colValorTotal As DataGridViewTextBoxColumn
    Friend WithEvents colFornec As DataGridViewTextBoxColumn
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSelecionarTodos As sa_glo_Componentes.Botao
End Class
