<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaMultiplaGrupo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaMultiplaGrupo))
        Me.Titulo1 = New sa_glo_Componentes.Titulo
        Me.grdGrupos = New System.Windows.Forms.DataGridView
        Me.grdGruposSelecionados = New System.Windows.Forms.DataGridView
        Me.cbGrupos = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSelecionarTodos = New sa_glo_Componentes.Botao
        Me.btnRemoverTodos = New sa_glo_Componentes.Botao
        Me.btnRemover = New sa_glo_Componentes.Botao
        Me.btnSelecionar = New sa_glo_Componentes.Botao
        Me.btnFinalizar = New sa_glo_Componentes.Botao
        Me.btnSair = New sa_glo_Componentes.Botao
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        CType(Me.grdGrupos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdGruposSelecionados, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Titulo1.Size = New System.Drawing.Size(706, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Captura Múltipla de Grupos "
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grdGrupos
        '
        Me.grdGrupos.AllowUserToAddRows = False
        Me.grdGrupos.AllowUserToDeleteRows = False
        Me.grdGrupos.AllowUserToOrderColumns = True
        Me.grdGrupos.AllowUserToResizeColumns = False
        Me.grdGrupos.AllowUserToResizeRows = False
        Me.grdGrupos.BackgroundColor = System.Drawing.Color.White
        Me.grdGrupos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrupos.Location = New System.Drawing.Point(12, 89)
        Me.grdGrupos.Name = "grdGrupos"
        Me.grdGrupos.RowHeadersVisible = False
        Me.grdGrupos.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdGrupos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdGrupos.Size = New System.Drawing.Size(320, 313)
        Me.grdGrupos.TabIndex = 1
        Me.grdGrupos.TabStop = False
        '
        'grdGruposSelecionados
        '
        Me.grdGruposSelecionados.AllowUserToAddRows = False
        Me.grdGruposSelecionados.AllowUserToDeleteRows = False
        Me.grdGruposSelecionados.AllowUserToOrderColumns = True
        Me.grdGruposSelecionados.AllowUserToResizeColumns = False
        Me.grdGruposSelecionados.AllowUserToResizeRows = False
        Me.grdGruposSelecionados.BackgroundColor = System.Drawing.Color.White
        Me.grdGruposSelecionados.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGruposSelecionados.Location = New System.Drawing.Point(381, 89)
        Me.grdGruposSelecionados.Name = "grdGruposSelecionados"
        Me.grdGruposSelecionados.RowHeadersVisible = False
        Me.grdGruposSelecionados.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdGruposSelecionados.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdGruposSelecionados.Size = New System.Drawing.Size(320, 313)
        Me.grdGruposSelecionados.TabIndex = 2
        Me.grdGruposSelecionados.TabStop = False
        '
        'cbGrupos
        '
        Me.cbGrupos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGrupos.FormattingEnabled = True
        Me.cbGrupos.Location = New System.Drawing.Point(62, 60)
        Me.cbGrupos.Name = "cbGrupos"
        Me.cbGrupos.Size = New System.Drawing.Size(85, 23)
        Me.cbGrupos.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Grupo:"
        '
        'btnSelecionarTodos
        '
        Me.btnSelecionarTodos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSelecionarTodos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSelecionarTodos.Imagem = My.Resources.Resources.Final
        Me.btnSelecionarTodos.Location = New System.Drawing.Point(338, 195)
        Me.btnSelecionarTodos.Name = "btnSelecionarTodos"
        Me.btnSelecionarTodos.RedimensionarImagem = True
        Me.btnSelecionarTodos.Size = New System.Drawing.Size(37, 37)
        Me.btnSelecionarTodos.TabIndex = 3
        Me.btnSelecionarTodos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSelecionarTodos.Texto = ""
        '
        'btnRemoverTodos
        '
        Me.btnRemoverTodos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnRemoverTodos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnRemoverTodos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnRemoverTodos.CorFonte = System.Drawing.Color.Navy
        Me.btnRemoverTodos.CorFonteClick = System.Drawing.Color.Navy
        Me.btnRemoverTodos.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnRemoverTodos.CorFonteHover = System.Drawing.Color.Navy
        Me.btnRemoverTodos.CorFrente1 = System.Drawing.Color.White
        Me.btnRemoverTodos.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnRemoverTodos.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnRemoverTodos.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnRemoverTodos.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnRemoverTodos.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnRemoverTodos.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnRemoverTodos.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnRemoverTodos.CorFundo = System.Drawing.Color.DarkGray
        Me.btnRemoverTodos.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnRemoverTodos.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnRemoverTodos.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnRemoverTodos.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRemoverTodos.CorSombraClick = System.Drawing.Color.Gray
        Me.btnRemoverTodos.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnRemoverTodos.CorSombraHover = System.Drawing.Color.White
        Me.btnRemoverTodos.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemoverTodos.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemoverTodos.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemoverTodos.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemoverTodos.Imagem = My.Resources.Resources.Inicio
        Me.btnRemoverTodos.Location = New System.Drawing.Point(338, 281)
        Me.btnRemoverTodos.Name = "btnRemoverTodos"
        Me.btnRemoverTodos.RedimensionarImagem = True
        Me.btnRemoverTodos.Size = New System.Drawing.Size(37, 37)
        Me.btnRemoverTodos.TabIndex = 5
        Me.btnRemoverTodos.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnRemoverTodos.Texto = ""
        '
        'btnRemover
        '
        Me.btnRemover.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnRemover.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnRemover.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnRemover.CorFonte = System.Drawing.Color.Navy
        Me.btnRemover.CorFonteClick = System.Drawing.Color.Navy
        Me.btnRemover.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnRemover.CorFonteHover = System.Drawing.Color.Navy
        Me.btnRemover.CorFrente1 = System.Drawing.Color.White
        Me.btnRemover.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnRemover.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnRemover.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnRemover.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnRemover.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnRemover.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnRemover.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnRemover.CorFundo = System.Drawing.Color.DarkGray
        Me.btnRemover.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnRemover.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnRemover.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnRemover.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRemover.CorSombraClick = System.Drawing.Color.Gray
        Me.btnRemover.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnRemover.CorSombraHover = System.Drawing.Color.White
        Me.btnRemover.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemover.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemover.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemover.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnRemover.Imagem = My.Resources.Resources.Retornar
        Me.btnRemover.Location = New System.Drawing.Point(338, 238)
        Me.btnRemover.Name = "btnRemover"
        Me.btnRemover.RedimensionarImagem = True
        Me.btnRemover.Size = New System.Drawing.Size(37, 37)
        Me.btnRemover.TabIndex = 4
        Me.btnRemover.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnRemover.Texto = ""
        '
        'btnSelecionar
        '
        Me.btnSelecionar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSelecionar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSelecionar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSelecionar.CorFonte = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSelecionar.CorFrente1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSelecionar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSelecionar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSelecionar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSelecionar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSelecionar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSelecionar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSelecionar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSelecionar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSelecionar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSelecionar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSelecionar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSelecionar.CorSombraHover = System.Drawing.Color.White
        Me.btnSelecionar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSelecionar.Imagem = My.Resources.Resources.Avancar
        Me.btnSelecionar.Location = New System.Drawing.Point(338, 152)
        Me.btnSelecionar.Name = "btnSelecionar"
        Me.btnSelecionar.RedimensionarImagem = True
        Me.btnSelecionar.Size = New System.Drawing.Size(37, 37)
        Me.btnSelecionar.TabIndex = 2
        Me.btnSelecionar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSelecionar.Texto = ""
        '
        'btnFinalizar
        '
        Me.btnFinalizar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFinalizar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnFinalizar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFinalizar.CorFonte = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFinalizar.CorFrente1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFinalizar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFinalizar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFinalizar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFinalizar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFinalizar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFinalizar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFinalizar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFinalizar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFinalizar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFinalizar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFinalizar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFinalizar.CorSombraHover = System.Drawing.Color.White
        Me.btnFinalizar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFinalizar.Imagem = My.Resources.Resources.Captura
        Me.btnFinalizar.Location = New System.Drawing.Point(495, 408)
        Me.btnFinalizar.Name = "btnFinalizar"
        Me.btnFinalizar.RedimensionarImagem = True
        Me.btnFinalizar.Size = New System.Drawing.Size(100, 31)
        Me.btnFinalizar.TabIndex = 6
        Me.btnFinalizar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnFinalizar.Texto = "   &Capturar"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Location = New System.Drawing.Point(601, 408)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 31)
        Me.btnSair.TabIndex = 7
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 408)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "CTRL + L - Lista de Grupos"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(174, 408)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(237, 15)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "CTRL + R - Lista de Grupos Selecionados"
        '
        'frmConsultaMultiplaGrupo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(712, 463)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSelecionarTodos)
        Me.Controls.Add(Me.btnRemoverTodos)
        Me.Controls.Add(Me.btnRemover)
        Me.Controls.Add(Me.btnSelecionar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbGrupos)
        Me.Controls.Add(Me.btnFinalizar)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.grdGruposSelecionados)
        Me.Controls.Add(Me.grdGrupos)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsultaMultiplaGrupo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConsultaMultiplaGrupo_ELTARIO"
        CType(Me.grdGrupos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdGruposSelecionados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grdGrupos As System.Windows.Forms.DataGridView
    Friend WithEvents grdGruposSelecionados As System.Windows.Forms.DataGridView
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnFinalizar As sa_glo_Componentes.Botao
    Friend WithEvents cbGrupos As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSelecionar As sa_glo_Componentes.Botao
    Friend WithEvents btnRemover As sa_glo_Componentes.Botao
    Friend WithEvents btnRemoverTodos As sa_glo_Componentes.Botao
    Friend WithEvents btnSelecionarTodos As sa_glo_Componentes.Botao
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
