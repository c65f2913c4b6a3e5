<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVisualizar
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVisualizar))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.lblZoom = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlVisualizar = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPagina = New System.Windows.Forms.Label()
        Me.btnPaginaUltima = New sa_glo_Componentes.Botao()
        Me.btnPaginaPrimeira = New sa_glo_Componentes.Botao()
        Me.btnZoom100 = New sa_glo_Componentes.Botao()
        Me.btnPaginaVoltar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnPaginaAvancar = New sa_glo_Componentes.Botao()
        Me.btnZoomOut = New sa_glo_Componentes.Botao()
        Me.btnZoomIn = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnSalvarPDF = New sa_glo_Componentes.Botao()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        Me.Titulo.Size = New System.Drawing.Size(784, 32)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Visualizar"
        Me.Titulo.TituloMenor = True
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'lblZoom
        '
        Me.lblZoom.AutoSize = True
        Me.lblZoom.Location = New System.Drawing.Point(397, 50)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(40, 15)
        Me.lblZoom.TabIndex = 5
        Me.lblZoom.Text = "100 %"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(243, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Zoom: "
        '
        'pnlVisualizar
        '
        Me.pnlVisualizar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlVisualizar.AutoScroll = True
        Me.pnlVisualizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlVisualizar.Location = New System.Drawing.Point(12, 77)
        Me.pnlVisualizar.Name = "pnlVisualizar"
        Me.pnlVisualizar.Size = New System.Drawing.Size(766, 635)
        Me.pnlVisualizar.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(442, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 15)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Pagina:"
        '
        'lblPagina
        '
        Me.lblPagina.AutoSize = True
        Me.lblPagina.Location = New System.Drawing.Point(641, 50)
        Me.lblPagina.Name = "lblPagina"
        Me.lblPagina.Size = New System.Drawing.Size(14, 15)
        Me.lblPagina.TabIndex = 11
        Me.lblPagina.Text = "1"
        '
        'btnPaginaUltima
        '
        Me.btnPaginaUltima.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaUltima.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaUltima.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPaginaUltima.CorFonte = System.Drawing.Color.Navy
        Me.btnPaginaUltima.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPaginaUltima.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPaginaUltima.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPaginaUltima.CorFrente1 = System.Drawing.Color.White
        Me.btnPaginaUltima.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPaginaUltima.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPaginaUltima.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPaginaUltima.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPaginaUltima.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPaginaUltima.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPaginaUltima.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPaginaUltima.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPaginaUltima.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPaginaUltima.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPaginaUltima.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPaginaUltima.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPaginaUltima.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPaginaUltima.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPaginaUltima.CorSombraHover = System.Drawing.Color.White
        Me.btnPaginaUltima.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaUltima.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaUltima.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaUltima.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaUltima.Imagem = My.Resources.Resources.Final
        Me.btnPaginaUltima.Location = New System.Drawing.Point(605, 41)
        Me.btnPaginaUltima.Name = "btnPaginaUltima"
        Me.btnPaginaUltima.RedimensionarImagem = True
        Me.btnPaginaUltima.Size = New System.Drawing.Size(30, 30)
        Me.btnPaginaUltima.TabIndex = 10
        Me.btnPaginaUltima.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPaginaUltima.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnPaginaUltima, "Última página (Ctrl + F8)")
        '
        'btnPaginaPrimeira
        '
        Me.btnPaginaPrimeira.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaPrimeira.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaPrimeira.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPaginaPrimeira.CorFonte = System.Drawing.Color.Navy
        Me.btnPaginaPrimeira.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPaginaPrimeira.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPaginaPrimeira.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPaginaPrimeira.CorFrente1 = System.Drawing.Color.White
        Me.btnPaginaPrimeira.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPaginaPrimeira.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPaginaPrimeira.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPaginaPrimeira.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPaginaPrimeira.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPaginaPrimeira.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPaginaPrimeira.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPaginaPrimeira.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPaginaPrimeira.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPaginaPrimeira.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPaginaPrimeira.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPaginaPrimeira.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPaginaPrimeira.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPaginaPrimeira.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPaginaPrimeira.CorSombraHover = System.Drawing.Color.White
        Me.btnPaginaPrimeira.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaPrimeira.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaPrimeira.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaPrimeira.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaPrimeira.Imagem = My.Resources.Resources.Inicio
        Me.btnPaginaPrimeira.Location = New System.Drawing.Point(497, 41)
        Me.btnPaginaPrimeira.Name = "btnPaginaPrimeira"
        Me.btnPaginaPrimeira.RedimensionarImagem = True
        Me.btnPaginaPrimeira.Size = New System.Drawing.Size(30, 30)
        Me.btnPaginaPrimeira.TabIndex = 7
        Me.btnPaginaPrimeira.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPaginaPrimeira.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnPaginaPrimeira, "Primeira página (Crtl + F7)")
        '
        'btnZoom100
        '
        Me.btnZoom100.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnZoom100.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnZoom100.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnZoom100.CorFonte = System.Drawing.Color.Navy
        Me.btnZoom100.CorFonteClick = System.Drawing.Color.Navy
        Me.btnZoom100.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnZoom100.CorFonteHover = System.Drawing.Color.Navy
        Me.btnZoom100.CorFrente1 = System.Drawing.Color.White
        Me.btnZoom100.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnZoom100.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnZoom100.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnZoom100.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnZoom100.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnZoom100.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnZoom100.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnZoom100.CorFundo = System.Drawing.Color.DarkGray
        Me.btnZoom100.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnZoom100.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnZoom100.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnZoom100.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnZoom100.CorSombraClick = System.Drawing.Color.Gray
        Me.btnZoom100.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnZoom100.CorSombraHover = System.Drawing.Color.White
        Me.btnZoom100.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoom100.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoom100.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoom100.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoom100.Imagem = My.Resources.Resources.view_1_1
        Me.btnZoom100.Location = New System.Drawing.Point(361, 41)
        Me.btnZoom100.Name = "btnZoom100"
        Me.btnZoom100.RedimensionarImagem = True
        Me.btnZoom100.Size = New System.Drawing.Size(30, 30)
        Me.btnZoom100.TabIndex = 6
        Me.btnZoom100.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnZoom100.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnZoom100, "Zoom de 100% (=)")
        '
        'btnPaginaVoltar
        '
        Me.btnPaginaVoltar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaVoltar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaVoltar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPaginaVoltar.CorFonte = System.Drawing.Color.Navy
        Me.btnPaginaVoltar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPaginaVoltar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPaginaVoltar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPaginaVoltar.CorFrente1 = System.Drawing.Color.White
        Me.btnPaginaVoltar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPaginaVoltar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPaginaVoltar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPaginaVoltar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPaginaVoltar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPaginaVoltar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPaginaVoltar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPaginaVoltar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPaginaVoltar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPaginaVoltar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPaginaVoltar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPaginaVoltar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPaginaVoltar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPaginaVoltar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPaginaVoltar.CorSombraHover = System.Drawing.Color.White
        Me.btnPaginaVoltar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaVoltar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaVoltar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaVoltar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaVoltar.Imagem = My.Resources.Resources.Retornar
        Me.btnPaginaVoltar.Location = New System.Drawing.Point(533, 41)
        Me.btnPaginaVoltar.Name = "btnPaginaVoltar"
        Me.btnPaginaVoltar.RedimensionarImagem = True
        Me.btnPaginaVoltar.Size = New System.Drawing.Size(30, 30)
        Me.btnPaginaVoltar.TabIndex = 8
        Me.btnPaginaVoltar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPaginaVoltar.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnPaginaVoltar, "Página anterior (F7)")
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Location = New System.Drawing.Point(207, 41)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(30, 30)
        Me.btnSair.TabIndex = 3
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnSair, "Sair (Crtl + S)")
        '
        'btnPaginaAvancar
        '
        Me.btnPaginaAvancar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaAvancar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPaginaAvancar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPaginaAvancar.CorFonte = System.Drawing.Color.Navy
        Me.btnPaginaAvancar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPaginaAvancar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPaginaAvancar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPaginaAvancar.CorFrente1 = System.Drawing.Color.White
        Me.btnPaginaAvancar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPaginaAvancar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPaginaAvancar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPaginaAvancar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPaginaAvancar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPaginaAvancar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPaginaAvancar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPaginaAvancar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPaginaAvancar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPaginaAvancar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPaginaAvancar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPaginaAvancar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPaginaAvancar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPaginaAvancar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPaginaAvancar.CorSombraHover = System.Drawing.Color.White
        Me.btnPaginaAvancar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaAvancar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaAvancar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaAvancar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPaginaAvancar.Imagem = My.Resources.Resources.Avancar
        Me.btnPaginaAvancar.Location = New System.Drawing.Point(569, 41)
        Me.btnPaginaAvancar.Name = "btnPaginaAvancar"
        Me.btnPaginaAvancar.RedimensionarImagem = True
        Me.btnPaginaAvancar.Size = New System.Drawing.Size(30, 30)
        Me.btnPaginaAvancar.TabIndex = 9
        Me.btnPaginaAvancar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnPaginaAvancar.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnPaginaAvancar, "Próxima página (F8)")
        '
        'btnZoomOut
        '
        Me.btnZoomOut.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnZoomOut.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnZoomOut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnZoomOut.CorFonte = System.Drawing.Color.Navy
        Me.btnZoomOut.CorFonteClick = System.Drawing.Color.Navy
        Me.btnZoomOut.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnZoomOut.CorFonteHover = System.Drawing.Color.Navy
        Me.btnZoomOut.CorFrente1 = System.Drawing.Color.White
        Me.btnZoomOut.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnZoomOut.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnZoomOut.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnZoomOut.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnZoomOut.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnZoomOut.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnZoomOut.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnZoomOut.CorFundo = System.Drawing.Color.DarkGray
        Me.btnZoomOut.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnZoomOut.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnZoomOut.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnZoomOut.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnZoomOut.CorSombraClick = System.Drawing.Color.Gray
        Me.btnZoomOut.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnZoomOut.CorSombraHover = System.Drawing.Color.White
        Me.btnZoomOut.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomOut.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomOut.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomOut.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomOut.Imagem = My.Resources.Resources.Zoom_Menos
        Me.btnZoomOut.Location = New System.Drawing.Point(325, 41)
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.RedimensionarImagem = True
        Me.btnZoomOut.Size = New System.Drawing.Size(30, 30)
        Me.btnZoomOut.TabIndex = 5
        Me.btnZoomOut.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnZoomOut.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnZoomOut, "Diminuir o zoom (-)")
        '
        'btnZoomIn
        '
        Me.btnZoomIn.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnZoomIn.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnZoomIn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnZoomIn.CorFonte = System.Drawing.Color.Navy
        Me.btnZoomIn.CorFonteClick = System.Drawing.Color.Navy
        Me.btnZoomIn.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnZoomIn.CorFonteHover = System.Drawing.Color.Navy
        Me.btnZoomIn.CorFrente1 = System.Drawing.Color.White
        Me.btnZoomIn.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnZoomIn.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnZoomIn.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnZoomIn.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnZoomIn.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnZoomIn.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnZoomIn.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnZoomIn.CorFundo = System.Drawing.Color.DarkGray
        Me.btnZoomIn.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnZoomIn.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnZoomIn.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnZoomIn.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnZoomIn.CorSombraClick = System.Drawing.Color.Gray
        Me.btnZoomIn.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnZoomIn.CorSombraHover = System.Drawing.Color.White
        Me.btnZoomIn.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomIn.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomIn.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomIn.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnZoomIn.Imagem = My.Resources.Resources.Zoom_Mais
        Me.btnZoomIn.Location = New System.Drawing.Point(289, 41)
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.RedimensionarImagem = True
        Me.btnZoomIn.Size = New System.Drawing.Size(30, 30)
        Me.btnZoomIn.TabIndex = 4
        Me.btnZoomIn.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnZoomIn.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnZoomIn, "Aumentar o zoom (+)")
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnImprimir.Location = New System.Drawing.Point(171, 41)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(30, 30)
        Me.btnImprimir.TabIndex = 2
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImprimir.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnImprimir, "Imprimir (Ctrl + P)")
        '
        'btnSalvarPDF
        '
        Me.btnSalvarPDF.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSalvarPDF.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSalvarPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalvarPDF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSalvarPDF.CorFonte = System.Drawing.Color.Navy
        Me.btnSalvarPDF.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSalvarPDF.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSalvarPDF.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSalvarPDF.CorFrente1 = System.Drawing.Color.White
        Me.btnSalvarPDF.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSalvarPDF.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSalvarPDF.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSalvarPDF.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSalvarPDF.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSalvarPDF.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSalvarPDF.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSalvarPDF.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSalvarPDF.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSalvarPDF.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSalvarPDF.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSalvarPDF.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSalvarPDF.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSalvarPDF.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSalvarPDF.CorSombraHover = System.Drawing.Color.White
        Me.btnSalvarPDF.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarPDF.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarPDF.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarPDF.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSalvarPDF.Imagem = My.Resources.Resources.Salvar
        Me.btnSalvarPDF.Location = New System.Drawing.Point(135, 41)
        Me.btnSalvarPDF.Name = "btnSalvarPDF"
        Me.btnSalvarPDF.RedimensionarImagem = True
        Me.btnSalvarPDF.Size = New System.Drawing.Size(30, 30)
        Me.btnSalvarPDF.TabIndex = 1
        Me.btnSalvarPDF.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSalvarPDF.Texto = ""
        Me.ToolTip1.SetToolTip(Me.btnSalvarPDF, "Salvar PDF (Ctrl + A)")
        '
        'frmVisualizar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(790, 735)
        Me.Controls.Add(Me.btnPaginaUltima)
        Me.Controls.Add(Me.btnPaginaPrimeira)
        Me.Controls.Add(Me.btnZoom100)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlVisualizar)
        Me.Controls.Add(Me.btnPaginaVoltar)
        Me.Controls.Add(Me.lblPagina)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnPaginaAvancar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblZoom)
        Me.Controls.Add(Me.btnZoomOut)
        Me.Controls.Add(Me.btnZoomIn)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.btnSalvarPDF)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmVisualizar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmVisualizar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents btnSalvarPDF As sa_glo_Componentes.Botao
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnZoomIn As sa_glo_Componentes.Botao
    Friend WithEvents btnZoomOut As sa_glo_Componentes.Botao
    Friend WithEvents lblZoom As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents pnlVisualizar As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPagina As System.Windows.Forms.Label
    Friend WithEvents btnPaginaAvancar As sa_glo_Componentes.Botao
    Friend WithEvents btnPaginaVoltar As sa_glo_Componentes.Botao
    Friend WithEvents btnZoom100 As sa_glo_Componentes.Botao
    Friend WithEvents btnPaginaPrimeira As sa_glo_Componentes.Botao
    Friend WithEvents btnPaginaUltima As sa_glo_Componentes.Botao
    Friend WithEvents ToolTip1 As ToolTip
End Class
