<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditarItem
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditarItem))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblIdItem = New System.Windows.Forms.Label()
        Me.grdPerifericos = New System.Windows.Forms.DataGridView()
        Me.lblRemoverProduto = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblEtiqLabel = New System.Windows.Forms.Label()
        Me.lblEtiqueta = New System.Windows.Forms.Label()
        Me.lblSubstituir = New System.Windows.Forms.Label()
        Me.pctSusbstituir = New System.Windows.Forms.PictureBox()
        Me.pctRemoverProduto = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.colCodMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescricaoMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantidadeMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSerializado = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colSubstituir = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colExcluirMat = New System.Windows.Forms.DataGridViewImageColumn()
        CType(Me.grdPerifericos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctSusbstituir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctRemoverProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo.Size = New System.Drawing.Size(720, 32)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Editar Item"
        Me.Titulo.TituloMenor = True
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Item sequencial:"
        '
        'lblIdItem
        '
        Me.lblIdItem.AutoSize = True
        Me.lblIdItem.Location = New System.Drawing.Point(116, 38)
        Me.lblIdItem.Name = "lblIdItem"
        Me.lblIdItem.Size = New System.Drawing.Size(14, 15)
        Me.lblIdItem.TabIndex = 2
        Me.lblIdItem.Text = "0"
        '
        'grdPerifericos
        '
        Me.grdPerifericos.AllowUserToAddRows = False
        Me.grdPerifericos.AllowUserToDeleteRows = False
        Me.grdPerifericos.AllowUserToResizeRows = False
        Me.grdPerifericos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPerifericos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCodMat, Me.colDescricaoMat, Me.colQuantidadeMat, Me.colSerializado, Me.colSubstituir, Me.colExcluirMat})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPerifericos.DefaultCellStyle = DataGridViewCellStyle1
        Me.grdPerifericos.Location = New System.Drawing.Point(12, 56)
        Me.grdPerifericos.Name = "grdPerifericos"
        Me.grdPerifericos.ReadOnly = True
        Me.grdPerifericos.RowHeadersVisible = False
        Me.grdPerifericos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdPerifericos.Size = New System.Drawing.Size(702, 324)
        Me.grdPerifericos.TabIndex = 13
        Me.grdPerifericos.TabStop = False
        '
        'lblRemoverProduto
        '
        Me.lblRemoverProduto.AutoSize = True
        Me.lblRemoverProduto.Location = New System.Drawing.Point(196, 387)
        Me.lblRemoverProduto.Name = "lblRemoverProduto"
        Me.lblRemoverProduto.Size = New System.Drawing.Size(117, 15)
        Me.lblRemoverProduto.TabIndex = 33
        Me.lblRemoverProduto.Text = "Remover Periférico"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 404)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 15)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Serialização Pendente"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 387)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 15)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Serialização Ok"
        '
        'lblEtiqLabel
        '
        Me.lblEtiqLabel.AutoSize = True
        Me.lblEtiqLabel.Location = New System.Drawing.Point(213, 38)
        Me.lblEtiqLabel.Name = "lblEtiqLabel"
        Me.lblEtiqLabel.Size = New System.Drawing.Size(56, 15)
        Me.lblEtiqLabel.TabIndex = 35
        Me.lblEtiqLabel.Text = "Etiqueta:"
        '
        'lblEtiqueta
        '
        Me.lblEtiqueta.AutoSize = True
        Me.lblEtiqueta.Location = New System.Drawing.Point(275, 38)
        Me.lblEtiqueta.Name = "lblEtiqueta"
        Me.lblEtiqueta.Size = New System.Drawing.Size(14, 15)
        Me.lblEtiqueta.TabIndex = 36
        Me.lblEtiqueta.Text = "0"
        '
        'lblSubstituir
        '
        Me.lblSubstituir.AutoSize = True
        Me.lblSubstituir.Location = New System.Drawing.Point(196, 404)
        Me.lblSubstituir.Name = "lblSubstituir"
        Me.lblSubstituir.Size = New System.Drawing.Size(121, 15)
        Me.lblSubstituir.TabIndex = 37
        Me.lblSubstituir.Text = "Substituir Periférico"
        '
        'pctSusbstituir
        '
        Me.pctSusbstituir.Image = My.Resources.Resources.Atualizar
        Me.pctSusbstituir.Location = New System.Drawing.Point(174, 403)
        Me.pctSusbstituir.Name = "pctSusbstituir"
        Me.pctSusbstituir.Size = New System.Drawing.Size(16, 16)
        Me.pctSusbstituir.TabIndex = 38
        Me.pctSusbstituir.TabStop = False
        '
        'pctRemoverProduto
        '
        Me.pctRemoverProduto.Image = My.Resources.Resources.Cancelar_p
        Me.pctRemoverProduto.Location = New System.Drawing.Point(174, 386)
        Me.pctRemoverProduto.Name = "pctRemoverProduto"
        Me.pctRemoverProduto.Size = New System.Drawing.Size(16, 16)
        Me.pctRemoverProduto.TabIndex = 34
        Me.pctRemoverProduto.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.PodutoAtencao_p
        Me.PictureBox2.Location = New System.Drawing.Point(12, 403)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 32
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ProdutoOK
        Me.PictureBox1.Location = New System.Drawing.Point(12, 386)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 30
        Me.PictureBox1.TabStop = False
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Imagem = CType(resources.GetObject("btnSair.Imagem"), System.Drawing.Image)
        Me.btnSair.Location = New System.Drawing.Point(593, 386)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(121, 29)
        Me.btnSair.TabIndex = 19
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "  &Sair"
        '
        'colCodMat
        '
        Me.colCodMat.Frozen = True
        Me.colCodMat.HeaderText = "Código"
        Me.colCodMat.Name = "colCodMat"
        Me.colCodMat.ReadOnly = True
        Me.colCodMat.Width = 120
        '
        'colDescricaoMat
        '
        Me.colDescricaoMat.HeaderText = "Descrição"
        Me.colDescricaoMat.Name = "colDescricaoMat"
        Me.colDescricaoMat.ReadOnly = True
        Me.colDescricaoMat.Width = 330
        '
        'colQuantidadeMat
        '
        Me.colQuantidadeMat.HeaderText = "Quantidade"
        Me.colQuantidadeMat.Name = "colQuantidadeMat"
        Me.colQuantidadeMat.ReadOnly = True
        Me.colQuantidadeMat.Width = 80
        '
        'colSerializado
        '
        Me.colSerializado.HeaderText = "Ser."
        Me.colSerializado.Name = "colSerializado"
        Me.colSerializado.ReadOnly = True
        Me.colSerializado.ToolTipText = "Serialização"
        Me.colSerializado.Width = 50
        '
        'colSubstituir
        '
        Me.colSubstituir.HeaderText = "Sub."
        Me.colSubstituir.Name = "colSubstituir"
        Me.colSubstituir.ReadOnly = True
        Me.colSubstituir.Width = 50
        '
        'colExcluirMat
        '
        Me.colExcluirMat.HeaderText = "Rem."
        Me.colExcluirMat.Name = "colExcluirMat"
        Me.colExcluirMat.ReadOnly = True
        Me.colExcluirMat.ToolTipText = "Remover Periférico"
        Me.colExcluirMat.Width = 50
        '
        'frmEditarItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(726, 425)
        Me.Controls.Add(Me.pctSusbstituir)
        Me.Controls.Add(Me.lblSubstituir)
        Me.Controls.Add(Me.lblEtiqueta)
        Me.Controls.Add(Me.lblEtiqLabel)
        Me.Controls.Add(Me.pctRemoverProduto)
        Me.Controls.Add(Me.lblRemoverProduto)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grdPerifericos)
        Me.Controls.Add(Me.lblIdItem)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmEditarItem"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmEditarItem"
        CType(Me.grdPerifericos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctSusbstituir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctRemoverProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblIdItem As System.Windows.Forms.Label
    Friend WithEvents grdPerifericos As System.Windows.Forms.DataGridView
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents pctRemoverProduto As System.Windows.Forms.PictureBox
    Friend WithEvents lblRemoverProduto As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblEtiqLabel As System.Windows.Forms.Label
    Friend WithEvents lblEtiqueta As System.Windows.Forms.Label
    Friend WithEvents pctSusbstituir As System.Windows.Forms.PictureBox
    Friend WithEvents lblSubstituir As System.Windows.Forms.Label
    Friend WithEvents colCodMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescricaoMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantidadeMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSerializado As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colSubstituir As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colExcluirMat As System.Windows.Forms.DataGridViewImageColumn
End Class
