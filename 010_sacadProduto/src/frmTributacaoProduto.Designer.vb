<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTributacaoProduto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTributacaoProduto))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.grdSituacoes = New System.Windows.Forms.DataGridView()
        Me.txtNCM = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.bntSituacoes = New sa_glo_Componentes.Botao()
        Me.bntTributacoes = New sa_glo_Componentes.Botao()
        Me.grpTributacao = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grdSituacoesRelacionadas = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grdTributacao = New System.Windows.Forms.DataGridView()
        Me.txtTipoTributacao = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDescricaoTributacao = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIdTributacao = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtProduto = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.colCategoria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCampo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdSituacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTributacao.SuspendLayout()
        CType(Me.grdSituacoesRelacionadas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTributacao, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Size = New System.Drawing.Size(789, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Situações/Tributações para o Produto"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.btnSair.Imagem = My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(682, 499)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 31)
        Me.btnSair.TabIndex = 6
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'grdSituacoes
        '
        Me.grdSituacoes.AllowUserToAddRows = False
        Me.grdSituacoes.AllowUserToDeleteRows = False
        Me.grdSituacoes.AllowUserToResizeColumns = False
        Me.grdSituacoes.AllowUserToResizeRows = False
        Me.grdSituacoes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSituacoes.Location = New System.Drawing.Point(12, 89)
        Me.grdSituacoes.Name = "grdSituacoes"
        Me.grdSituacoes.ReadOnly = True
        Me.grdSituacoes.RowHeadersVisible = False
        Me.grdSituacoes.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdSituacoes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdSituacoes.Size = New System.Drawing.Size(771, 195)
        Me.grdSituacoes.TabIndex = 3
        '
        'txtNCM
        '
        Me.txtNCM.Location = New System.Drawing.Point(283, 62)
        Me.txtNCM.Name = "txtNCM"
        Me.txtNCM.Size = New System.Drawing.Size(129, 21)
        Me.txtNCM.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(208, 65)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(69, 15)
        Me.Label19.TabIndex = 37
        Me.Label19.Text = "NCM / NBS:"
        '
        'bntSituacoes
        '
        Me.bntSituacoes.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.bntSituacoes.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.bntSituacoes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bntSituacoes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bntSituacoes.CorFonte = System.Drawing.Color.Navy
        Me.bntSituacoes.CorFonteClick = System.Drawing.Color.Navy
        Me.bntSituacoes.CorFonteFocus = System.Drawing.Color.Navy
        Me.bntSituacoes.CorFonteHover = System.Drawing.Color.Navy
        Me.bntSituacoes.CorFrente1 = System.Drawing.Color.White
        Me.bntSituacoes.CorFrente2 = System.Drawing.Color.LightGray
        Me.bntSituacoes.CorFrenteClick1 = System.Drawing.Color.White
        Me.bntSituacoes.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.bntSituacoes.CorFrenteFocus1 = System.Drawing.Color.White
        Me.bntSituacoes.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.bntSituacoes.CorFrenteHover1 = System.Drawing.Color.White
        Me.bntSituacoes.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.bntSituacoes.CorFundo = System.Drawing.Color.DarkGray
        Me.bntSituacoes.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.bntSituacoes.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.bntSituacoes.CorFundoHover = System.Drawing.Color.DarkGray
        Me.bntSituacoes.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bntSituacoes.CorSombraClick = System.Drawing.Color.Gray
        Me.bntSituacoes.CorSombraFocus = System.Drawing.Color.Blue
        Me.bntSituacoes.CorSombraHover = System.Drawing.Color.White
        Me.bntSituacoes.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSituacoes.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSituacoes.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSituacoes.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntSituacoes.Imagem = My.Resources.Resources.branch
        Me.bntSituacoes.Location = New System.Drawing.Point(576, 499)
        Me.bntSituacoes.Name = "bntSituacoes"
        Me.bntSituacoes.RedimensionarImagem = True
        Me.bntSituacoes.Size = New System.Drawing.Size(100, 31)
        Me.bntSituacoes.TabIndex = 5
        Me.bntSituacoes.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.bntSituacoes.Texto = "     Situ&ações"
        '
        'bntTributacoes
        '
        Me.bntTributacoes.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.bntTributacoes.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.bntTributacoes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bntTributacoes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bntTributacoes.CorFonte = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFonteClick = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFonteFocus = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFonteHover = System.Drawing.Color.Navy
        Me.bntTributacoes.CorFrente1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrente2 = System.Drawing.Color.LightGray
        Me.bntTributacoes.CorFrenteClick1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.bntTributacoes.CorFrenteFocus1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.bntTributacoes.CorFrenteHover1 = System.Drawing.Color.White
        Me.bntTributacoes.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.bntTributacoes.CorFundo = System.Drawing.Color.DarkGray
        Me.bntTributacoes.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.bntTributacoes.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.bntTributacoes.CorFundoHover = System.Drawing.Color.DarkGray
        Me.bntTributacoes.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bntTributacoes.CorSombraClick = System.Drawing.Color.Gray
        Me.bntTributacoes.CorSombraFocus = System.Drawing.Color.Blue
        Me.bntTributacoes.CorSombraHover = System.Drawing.Color.White
        Me.bntTributacoes.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.bntTributacoes.Imagem = My.Resources.Resources.document_pinned
        Me.bntTributacoes.Location = New System.Drawing.Point(456, 499)
        Me.bntTributacoes.Name = "bntTributacoes"
        Me.bntTributacoes.RedimensionarImagem = True
        Me.bntTributacoes.Size = New System.Drawing.Size(114, 31)
        Me.bntTributacoes.TabIndex = 4
        Me.bntTributacoes.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.bntTributacoes.Texto = "     &Tributações"
        '
        'grpTributacao
        '
        Me.grpTributacao.Controls.Add(Me.Label6)
        Me.grpTributacao.Controls.Add(Me.grdSituacoesRelacionadas)
        Me.grpTributacao.Controls.Add(Me.Label5)
        Me.grpTributacao.Controls.Add(Me.grdTributacao)
        Me.grpTributacao.Controls.Add(Me.txtTipoTributacao)
        Me.grpTributacao.Controls.Add(Me.Label4)
        Me.grpTributacao.Controls.Add(Me.txtDescricaoTributacao)
        Me.grpTributacao.Controls.Add(Me.Label3)
        Me.grpTributacao.Controls.Add(Me.txtIdTributacao)
        Me.grpTributacao.Controls.Add(Me.Label2)
        Me.grpTributacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.grpTributacao.Location = New System.Drawing.Point(14, 290)
        Me.grpTributacao.Name = "grpTributacao"
        Me.grpTributacao.Size = New System.Drawing.Size(769, 203)
        Me.grpTributacao.TabIndex = 40
        Me.grpTributacao.TabStop = False
        Me.grpTributacao.Text = "Tributação"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(384, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 15)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Situações associadas"
        '
        'grdSituacoesRelacionadas
        '
        Me.grdSituacoesRelacionadas.AllowUserToAddRows = False
        Me.grdSituacoesRelacionadas.AllowUserToDeleteRows = False
        Me.grdSituacoesRelacionadas.AllowUserToResizeColumns = False
        Me.grdSituacoesRelacionadas.AllowUserToResizeRows = False
        Me.grdSituacoesRelacionadas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSituacoesRelacionadas.Location = New System.Drawing.Point(387, 65)
        Me.grdSituacoesRelacionadas.Name = "grdSituacoesRelacionadas"
        Me.grdSituacoesRelacionadas.ReadOnly = True
        Me.grdSituacoesRelacionadas.RowHeadersVisible = False
        Me.grdSituacoesRelacionadas.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdSituacoesRelacionadas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdSituacoesRelacionadas.Size = New System.Drawing.Size(376, 132)
        Me.grdSituacoesRelacionadas.TabIndex = 38
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 15)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Valores"
        '
        'grdTributacao
        '
        Me.grdTributacao.AllowUserToAddRows = False
        Me.grdTributacao.AllowUserToDeleteRows = False
        Me.grdTributacao.AllowUserToResizeColumns = False
        Me.grdTributacao.AllowUserToResizeRows = False
        Me.grdTributacao.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTributacao.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCategoria, Me.colCampo, Me.colValor})
        Me.grdTributacao.Location = New System.Drawing.Point(9, 65)
        Me.grdTributacao.Name = "grdTributacao"
        Me.grdTributacao.ReadOnly = True
        Me.grdTributacao.RowHeadersVisible = False
        Me.grdTributacao.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdTributacao.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdTributacao.Size = New System.Drawing.Size(372, 132)
        Me.grdTributacao.TabIndex = 36
        '
        'txtTipoTributacao
        '
        Me.txtTipoTributacao.Location = New System.Drawing.Point(697, 20)
        Me.txtTipoTributacao.Name = "txtTipoTributacao"
        Me.txtTipoTributacao.ReadOnly = True
        Me.txtTipoTributacao.Size = New System.Drawing.Size(66, 21)
        Me.txtTipoTributacao.TabIndex = 7
        Me.txtTipoTributacao.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(657, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Tipo:"
        '
        'txtDescricaoTributacao
        '
        Me.txtDescricaoTributacao.Location = New System.Drawing.Point(216, 20)
        Me.txtDescricaoTributacao.Name = "txtDescricaoTributacao"
        Me.txtDescricaoTributacao.ReadOnly = True
        Me.txtDescricaoTributacao.Size = New System.Drawing.Size(435, 21)
        Me.txtDescricaoTributacao.TabIndex = 4
        Me.txtDescricaoTributacao.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(142, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Descrição:"
        '
        'txtIdTributacao
        '
        Me.txtIdTributacao.Location = New System.Drawing.Point(35, 20)
        Me.txtIdTributacao.Name = "txtIdTributacao"
        Me.txtIdTributacao.ReadOnly = True
        Me.txtIdTributacao.Size = New System.Drawing.Size(101, 21)
        Me.txtIdTributacao.TabIndex = 3
        Me.txtIdTributacao.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Id.:"
        '
        'txtProduto
        '
        Me.txtProduto.Location = New System.Drawing.Point(73, 62)
        Me.txtProduto.Name = "txtProduto"
        Me.txtProduto.ReadOnly = True
        Me.txtProduto.Size = New System.Drawing.Size(129, 21)
        Me.txtProduto.TabIndex = 1
        Me.txtProduto.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 15)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Produto:"
        '
        'colCategoria
        '
        Me.colCategoria.HeaderText = "Categoria"
        Me.colCategoria.Name = "colCategoria"
        Me.colCategoria.ReadOnly = True
        '
        'colCampo
        '
        Me.colCampo.HeaderText = "Campo"
        Me.colCampo.Name = "colCampo"
        Me.colCampo.ReadOnly = True
        '
        'colValor
        '
        Me.colValor.HeaderText = "Valor"
        Me.colValor.Name = "colValor"
        Me.colValor.ReadOnly = True
        Me.colValor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'frmTributacaoProduto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(795, 552)
        Me.Controls.Add(Me.txtProduto)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpTributacao)
        Me.Controls.Add(Me.bntTributacoes)
        Me.Controls.Add(Me.bntSituacoes)
        Me.Controls.Add(Me.txtNCM)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.grdSituacoes)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmTributacaoProduto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.grdSituacoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTributacao.ResumeLayout(False)
        Me.grpTributacao.PerformLayout()
        CType(Me.grdSituacoesRelacionadas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTributacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents grdSituacoes As System.Windows.Forms.DataGridView
    Friend WithEvents txtNCM As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents bntSituacoes As sa_glo_Componentes.Botao
    Friend WithEvents bntTributacoes As sa_glo_Componentes.Botao
    Friend WithEvents grpTributacao As System.Windows.Forms.GroupBox
    Friend WithEvents txtProduto As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtIdTributacao As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTipoTributacao As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDescricaoTributacao As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grdTributacao As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents grdSituacoesRelacionadas As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents colCategoria As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCampo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValor As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
