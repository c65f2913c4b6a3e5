<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaGrupo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaGrupo))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.trvGrupos = New System.Windows.Forms.TreeView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtGrupo1 = New System.Windows.Forms.TextBox()
        Me.txtGrupo2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtGrupo3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtGrupo4 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpOrdenacao = New System.Windows.Forms.GroupBox()
        Me.radOrdDescricao = New System.Windows.Forms.RadioButton()
        Me.radOrdCodigo = New System.Windows.Forms.RadioButton()
        Me.grdGrupos = New System.Windows.Forms.DataGridView()
        Me.txtPesquisa = New System.Windows.Forms.TextBox()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnCapturar = New sa_glo_Componentes.Botao()
        Me.grpOrdenacao.SuspendLayout()
        CType(Me.grdGrupos, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(703, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Consulta de Grupo"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'trvGrupos
        '
        Me.trvGrupos.Location = New System.Drawing.Point(14, 62)
        Me.trvGrupos.Name = "trvGrupos"
        Me.trvGrupos.Size = New System.Drawing.Size(336, 384)
        Me.trvGrupos.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 450)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Grupo 1"
        '
        'txtGrupo1
        '
        Me.txtGrupo1.Location = New System.Drawing.Point(17, 471)
        Me.txtGrupo1.Name = "txtGrupo1"
        Me.txtGrupo1.ReadOnly = True
        Me.txtGrupo1.Size = New System.Drawing.Size(77, 21)
        Me.txtGrupo1.TabIndex = 7
        '
        'txtGrupo2
        '
        Me.txtGrupo2.Location = New System.Drawing.Point(103, 471)
        Me.txtGrupo2.Name = "txtGrupo2"
        Me.txtGrupo2.ReadOnly = True
        Me.txtGrupo2.Size = New System.Drawing.Size(77, 21)
        Me.txtGrupo2.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(99, 450)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Grupo 2"
        '
        'txtGrupo3
        '
        Me.txtGrupo3.Location = New System.Drawing.Point(188, 471)
        Me.txtGrupo3.Name = "txtGrupo3"
        Me.txtGrupo3.ReadOnly = True
        Me.txtGrupo3.Size = New System.Drawing.Size(77, 21)
        Me.txtGrupo3.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(184, 450)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 15)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Grupo 3"
        '
        'txtGrupo4
        '
        Me.txtGrupo4.Location = New System.Drawing.Point(273, 471)
        Me.txtGrupo4.Name = "txtGrupo4"
        Me.txtGrupo4.ReadOnly = True
        Me.txtGrupo4.Size = New System.Drawing.Size(77, 21)
        Me.txtGrupo4.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(269, 450)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 15)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Grupo 4"
        '
        'grpOrdenacao
        '
        Me.grpOrdenacao.Controls.Add(Me.radOrdDescricao)
        Me.grpOrdenacao.Controls.Add(Me.radOrdCodigo)
        Me.grpOrdenacao.ForeColor = System.Drawing.Color.Navy
        Me.grpOrdenacao.Location = New System.Drawing.Point(356, 450)
        Me.grpOrdenacao.Name = "grpOrdenacao"
        Me.grpOrdenacao.Size = New System.Drawing.Size(337, 42)
        Me.grpOrdenacao.TabIndex = 14
        Me.grpOrdenacao.TabStop = False
        Me.grpOrdenacao.Text = "Ordenação"
        '
        'radOrdDescricao
        '
        Me.radOrdDescricao.AutoSize = True
        Me.radOrdDescricao.Location = New System.Drawing.Point(206, 17)
        Me.radOrdDescricao.Name = "radOrdDescricao"
        Me.radOrdDescricao.Size = New System.Drawing.Size(83, 19)
        Me.radOrdDescricao.TabIndex = 1
        Me.radOrdDescricao.TabStop = True
        Me.radOrdDescricao.Text = "Descrição"
        Me.radOrdDescricao.UseVisualStyleBackColor = True
        '
        'radOrdCodigo
        '
        Me.radOrdCodigo.AutoSize = True
        Me.radOrdCodigo.Location = New System.Drawing.Point(33, 17)
        Me.radOrdCodigo.Name = "radOrdCodigo"
        Me.radOrdCodigo.Size = New System.Drawing.Size(64, 19)
        Me.radOrdCodigo.TabIndex = 0
        Me.radOrdCodigo.TabStop = True
        Me.radOrdCodigo.Text = "Código"
        Me.radOrdCodigo.UseVisualStyleBackColor = True
        '
        'grdGrupos
        '
        Me.grdGrupos.AllowUserToAddRows = False
        Me.grdGrupos.AllowUserToDeleteRows = False
        Me.grdGrupos.AllowUserToOrderColumns = True
        Me.grdGrupos.AllowUserToResizeColumns = False
        Me.grdGrupos.AllowUserToResizeRows = False
        Me.grdGrupos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrupos.Location = New System.Drawing.Point(356, 99)
        Me.grdGrupos.Name = "grdGrupos"
        Me.grdGrupos.RowHeadersVisible = False
        Me.grdGrupos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdGrupos.Size = New System.Drawing.Size(337, 347)
        Me.grdGrupos.TabIndex = 15
        '
        'txtPesquisa
        '
        Me.txtPesquisa.Location = New System.Drawing.Point(356, 67)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(241, 21)
        Me.txtPesquisa.TabIndex = 16
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPesquisar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.btnPesquisar.Location = New System.Drawing.Point(603, 62)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(90, 31)
        Me.btnPesquisar.TabIndex = 17
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisar.Texto = "   &Pesquisar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Location = New System.Drawing.Point(603, 498)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSair.Size = New System.Drawing.Size(90, 31)
        Me.btnSair.TabIndex = 4
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "&Sair"
        '
        'btnCapturar
        '
        Me.btnCapturar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnCapturar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnCapturar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCapturar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCapturar.CorFonte = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCapturar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCapturar.CorFrente1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCapturar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCapturar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCapturar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCapturar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCapturar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCapturar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCapturar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCapturar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCapturar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCapturar.CorSombraHover = System.Drawing.Color.White
        Me.btnCapturar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCapturar.Imagem = My.Resources.Resources.Captura
        Me.btnCapturar.Location = New System.Drawing.Point(507, 498)
        Me.btnCapturar.Name = "btnCapturar"
        Me.btnCapturar.RedimensionarImagem = True
        Me.btnCapturar.Size = New System.Drawing.Size(90, 31)
        Me.btnCapturar.TabIndex = 3
        Me.btnCapturar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCapturar.Texto = "   &Capturar"
        '
        'frmConsultaGrupo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(709, 554)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnPesquisar)
        Me.Controls.Add(Me.txtPesquisa)
        Me.Controls.Add(Me.grdGrupos)
        Me.Controls.Add(Me.grpOrdenacao)
        Me.Controls.Add(Me.txtGrupo4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtGrupo3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtGrupo2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtGrupo1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.trvGrupos)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnCapturar)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsultaGrupo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpOrdenacao.ResumeLayout(False)
        Me.grpOrdenacao.PerformLayout()
        CType(Me.grdGrupos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnCapturar As sa_glo_Componentes.Botao
    Friend WithEvents trvGrupos As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGrupo1 As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGrupo3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtGrupo4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpOrdenacao As System.Windows.Forms.GroupBox
    Friend WithEvents radOrdDescricao As System.Windows.Forms.RadioButton
    Friend WithEvents radOrdCodigo As System.Windows.Forms.RadioButton
    Friend WithEvents grdGrupos As System.Windows.Forms.DataGridView
    Friend WithEvents txtPesquisa As System.Windows.Forms.TextBox
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao

End Class
