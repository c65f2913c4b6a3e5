<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaNCM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaNCM))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grdNCM = New System.Windows.Forms.DataGridView()
        Me.txtPesquisa = New System.Windows.Forms.TextBox()
        Me.radCodigo = New System.Windows.Forms.RadioButton()
        Me.radDescricao = New System.Windows.Forms.RadioButton()
        Me.btnNovo = New sa_glo_Componentes.Botao()
        Me.btnCapturar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        CType(Me.grdNCM, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo.Size = New System.Drawing.Size(581, 32)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Consulta de NCM"
        Me.Titulo.TituloMenor = True
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grdNCM
        '
        Me.grdNCM.AllowUserToAddRows = False
        Me.grdNCM.AllowUserToDeleteRows = False
        Me.grdNCM.AllowUserToResizeRows = False
        Me.grdNCM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNCM.Location = New System.Drawing.Point(10, 78)
        Me.grdNCM.Name = "grdNCM"
        Me.grdNCM.ReadOnly = True
        Me.grdNCM.RowHeadersVisible = False
        Me.grdNCM.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdNCM.Size = New System.Drawing.Size(566, 245)
        Me.grdNCM.TabIndex = 3
        '
        'txtPesquisa
        '
        Me.txtPesquisa.Location = New System.Drawing.Point(156, 46)
        Me.txtPesquisa.MaxLength = 8
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(312, 21)
        Me.txtPesquisa.TabIndex = 1
        '
        'radCodigo
        '
        Me.radCodigo.AutoSize = True
        Me.radCodigo.Checked = True
        Me.radCodigo.Location = New System.Drawing.Point(10, 47)
        Me.radCodigo.Name = "radCodigo"
        Me.radCodigo.Size = New System.Drawing.Size(51, 19)
        Me.radCodigo.TabIndex = 6
        Me.radCodigo.TabStop = True
        Me.radCodigo.Text = "NCM"
        Me.radCodigo.UseVisualStyleBackColor = True
        '
        'radDescricao
        '
        Me.radDescricao.AutoSize = True
        Me.radDescricao.Location = New System.Drawing.Point(67, 47)
        Me.radDescricao.Name = "radDescricao"
        Me.radDescricao.Size = New System.Drawing.Size(83, 19)
        Me.radDescricao.TabIndex = 7
        Me.radDescricao.Text = "Descrição"
        Me.radDescricao.UseVisualStyleBackColor = True
        '
        'btnNovo
        '
        Me.btnNovo.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnNovo.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnNovo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnNovo.CorFonte = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteClick = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnNovo.CorFonteHover = System.Drawing.Color.Navy
        Me.btnNovo.CorFrente1 = System.Drawing.Color.White
        Me.btnNovo.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnNovo.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnNovo.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnNovo.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnNovo.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnNovo.CorFundo = System.Drawing.Color.DarkGray
        Me.btnNovo.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnNovo.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnNovo.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnNovo.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNovo.CorSombraClick = System.Drawing.Color.Gray
        Me.btnNovo.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnNovo.CorSombraHover = System.Drawing.Color.White
        Me.btnNovo.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNovo.Imagem = My.Resources.Resources.Novo
        Me.btnNovo.Location = New System.Drawing.Point(365, 329)
        Me.btnNovo.Name = "btnNovo"
        Me.btnNovo.RedimensionarImagem = True
        Me.btnNovo.Size = New System.Drawing.Size(102, 31)
        Me.btnNovo.TabIndex = 8
        Me.btnNovo.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnNovo.Texto = "     &Novo NCM"
        '
        'btnCapturar
        '
        Me.btnCapturar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCapturar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnCapturar.Imagem = My.Resources.Resources.Sair
        Me.btnCapturar.Location = New System.Drawing.Point(257, 329)
        Me.btnCapturar.Name = "btnCapturar"
        Me.btnCapturar.RedimensionarImagem = True
        Me.btnCapturar.Size = New System.Drawing.Size(102, 31)
        Me.btnCapturar.TabIndex = 4
        Me.btnCapturar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCapturar.Texto = "  &Capturar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnSair.Imagem = My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(473, 329)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(102, 31)
        Me.btnSair.TabIndex = 5
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "  &Sair"
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnPesquisar.Location = New System.Drawing.Point(474, 41)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(102, 31)
        Me.btnPesquisar.TabIndex = 2
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPesquisar.Texto = "    &Pesquisar"
        '
        'frmConsultaNCM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(587, 384)
        Me.Controls.Add(Me.btnNovo)
        Me.Controls.Add(Me.radDescricao)
        Me.Controls.Add(Me.radCodigo)
        Me.Controls.Add(Me.btnCapturar)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnPesquisar)
        Me.Controls.Add(Me.txtPesquisa)
        Me.Controls.Add(Me.grdNCM)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsultaNCM"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmNCM"
        CType(Me.grdNCM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents grdNCM As System.Windows.Forms.DataGridView
    Friend WithEvents txtPesquisa As System.Windows.Forms.TextBox
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnCapturar As sa_glo_Componentes.Botao
    Friend WithEvents radCodigo As System.Windows.Forms.RadioButton
    Friend WithEvents radDescricao As System.Windows.Forms.RadioButton
    Friend WithEvents btnNovo As sa_glo_Componentes.Botao
End Class
