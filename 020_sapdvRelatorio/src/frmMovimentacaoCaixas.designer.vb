<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentacaoCaixas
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentacaoCaixas))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnPesquisarMovimentos = New sa_glo_Componentes.Botao()
        Me.grdMovimentacaoCaixas = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtFiltroPdv = New System.Windows.Forms.TextBox()
        Me.txtFiltroData = New System.Windows.Forms.TextBox()
        Me.txtFiltroTurno = New System.Windows.Forms.TextBox()
        Me.txtFiltroEmpresa = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Totais = New System.Windows.Forms.GroupBox()
        Me.txtTotalValorATransportar = New System.Windows.Forms.TextBox()
        Me.txtTotalValorLiquido = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.grdMovimentacaoCaixas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Totais.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(905, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Titulo"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Bottom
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
        Me.btnSair.Imagem = My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(792, 553)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 35)
        Me.btnSair.TabIndex = 5
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnSair.Texto = "Sair"
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Bottom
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
        Me.btnImprimir.Location = New System.Drawing.Point(559, 553)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(100, 35)
        Me.btnImprimir.TabIndex = 3
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnImprimir.Texto = "Imprimir"
        '
        'btnPesquisarMovimentos
        '
        Me.btnPesquisarMovimentos.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnPesquisarMovimentos.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnPesquisarMovimentos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPesquisarMovimentos.CorFonte = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPesquisarMovimentos.CorFrente1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPesquisarMovimentos.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPesquisarMovimentos.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPesquisarMovimentos.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPesquisarMovimentos.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPesquisarMovimentos.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPesquisarMovimentos.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPesquisarMovimentos.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPesquisarMovimentos.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPesquisarMovimentos.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPesquisarMovimentos.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPesquisarMovimentos.CorSombraHover = System.Drawing.Color.White
        Me.btnPesquisarMovimentos.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisarMovimentos.Imagem = My.Resources.Resources.Pesquisar
        Me.btnPesquisarMovimentos.Location = New System.Drawing.Point(675, 553)
        Me.btnPesquisarMovimentos.Name = "btnPesquisarMovimentos"
        Me.btnPesquisarMovimentos.RedimensionarImagem = True
        Me.btnPesquisarMovimentos.Size = New System.Drawing.Size(100, 35)
        Me.btnPesquisarMovimentos.TabIndex = 4
        Me.btnPesquisarMovimentos.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnPesquisarMovimentos.Texto = "Pesquisar"
        '
        'grdMovimentacaoCaixas
        '
        Me.grdMovimentacaoCaixas.AllowUserToAddRows = False
        Me.grdMovimentacaoCaixas.AllowUserToDeleteRows = False
        Me.grdMovimentacaoCaixas.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdMovimentacaoCaixas.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.grdMovimentacaoCaixas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdMovimentacaoCaixas.DefaultCellStyle = DataGridViewCellStyle1
        Me.grdMovimentacaoCaixas.GridColor = System.Drawing.Color.Navy
        Me.grdMovimentacaoCaixas.Location = New System.Drawing.Point(14, 266)
        Me.grdMovimentacaoCaixas.Name = "grdMovimentacaoCaixas"
        Me.grdMovimentacaoCaixas.ReadOnly = True
        Me.grdMovimentacaoCaixas.Size = New System.Drawing.Size(878, 265)
        Me.grdMovimentacaoCaixas.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFiltroPdv)
        Me.GroupBox1.Controls.Add(Me.txtFiltroData)
        Me.GroupBox1.Controls.Add(Me.txtFiltroTurno)
        Me.GroupBox1.Controls.Add(Me.txtFiltroEmpresa)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(14, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(878, 75)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filtros Usados"
        '
        'txtFiltroPdv
        '
        Me.txtFiltroPdv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFiltroPdv.Enabled = False
        Me.txtFiltroPdv.ForeColor = System.Drawing.Color.Navy
        Me.txtFiltroPdv.Location = New System.Drawing.Point(258, 30)
        Me.txtFiltroPdv.Name = "txtFiltroPdv"
        Me.txtFiltroPdv.Size = New System.Drawing.Size(144, 14)
        Me.txtFiltroPdv.TabIndex = 7
        Me.txtFiltroPdv.Text = "1  A  5"
        Me.txtFiltroPdv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFiltroData
        '
        Me.txtFiltroData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFiltroData.Enabled = False
        Me.txtFiltroData.ForeColor = System.Drawing.Color.Navy
        Me.txtFiltroData.Location = New System.Drawing.Point(661, 30)
        Me.txtFiltroData.Name = "txtFiltroData"
        Me.txtFiltroData.Size = New System.Drawing.Size(179, 14)
        Me.txtFiltroData.TabIndex = 6
        Me.txtFiltroData.Text = "01/01/2015  A  02/02/2016"
        Me.txtFiltroData.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFiltroTurno
        '
        Me.txtFiltroTurno.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFiltroTurno.Enabled = False
        Me.txtFiltroTurno.ForeColor = System.Drawing.Color.Navy
        Me.txtFiltroTurno.HideSelection = False
        Me.txtFiltroTurno.Location = New System.Drawing.Point(456, 30)
        Me.txtFiltroTurno.Name = "txtFiltroTurno"
        Me.txtFiltroTurno.Size = New System.Drawing.Size(108, 14)
        Me.txtFiltroTurno.TabIndex = 5
        Me.txtFiltroTurno.Text = "10 A 20"
        Me.txtFiltroTurno.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFiltroEmpresa
        '
        Me.txtFiltroEmpresa.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFiltroEmpresa.Enabled = False
        Me.txtFiltroEmpresa.ForeColor = System.Drawing.Color.Navy
        Me.txtFiltroEmpresa.Location = New System.Drawing.Point(87, 30)
        Me.txtFiltroEmpresa.Name = "txtFiltroEmpresa"
        Me.txtFiltroEmpresa.Size = New System.Drawing.Size(126, 14)
        Me.txtFiltroEmpresa.TabIndex = 4
        Me.txtFiltroEmpresa.Text = "1  A  2"
        Me.txtFiltroEmpresa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(219, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 15)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "PDV:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(408, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Turno:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(606, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Data: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Empresa: "
        '
        'Totais
        '
        Me.Totais.Controls.Add(Me.txtTotalValorATransportar)
        Me.Totais.Controls.Add(Me.txtTotalValorLiquido)
        Me.Totais.Controls.Add(Me.Label6)
        Me.Totais.Controls.Add(Me.Label5)
        Me.Totais.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Totais.ForeColor = System.Drawing.Color.Navy
        Me.Totais.Location = New System.Drawing.Point(14, 153)
        Me.Totais.Name = "Totais"
        Me.Totais.Size = New System.Drawing.Size(878, 107)
        Me.Totais.TabIndex = 8
        Me.Totais.TabStop = False
        Me.Totais.Text = "Totais"
        '
        'txtTotalValorATransportar
        '
        Me.txtTotalValorATransportar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTotalValorATransportar.Enabled = False
        Me.txtTotalValorATransportar.ForeColor = System.Drawing.Color.Navy
        Me.txtTotalValorATransportar.Location = New System.Drawing.Point(165, 69)
        Me.txtTotalValorATransportar.Name = "txtTotalValorATransportar"
        Me.txtTotalValorATransportar.Size = New System.Drawing.Size(100, 14)
        Me.txtTotalValorATransportar.TabIndex = 3
        Me.txtTotalValorATransportar.Text = "10.000,12"
        Me.txtTotalValorATransportar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalValorLiquido
        '
        Me.txtTotalValorLiquido.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTotalValorLiquido.Enabled = False
        Me.txtTotalValorLiquido.ForeColor = System.Drawing.Color.Navy
        Me.txtTotalValorLiquido.Location = New System.Drawing.Point(165, 26)
        Me.txtTotalValorLiquido.Name = "txtTotalValorLiquido"
        Me.txtTotalValorLiquido.Size = New System.Drawing.Size(100, 14)
        Me.txtTotalValorLiquido.TabIndex = 2
        Me.txtTotalValorLiquido.Text = "10.000,12"
        Me.txtTotalValorLiquido.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(125, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Valor a Transportar : "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Valor Líquido :  "
        '
        'frmMovimentacaoCaixas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(911, 617)
        Me.Controls.Add(Me.Totais)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdMovimentacaoCaixas)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.btnPesquisarMovimentos)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMovimentacaoCaixas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMovimentacaoCaixas"
        CType(Me.grdMovimentacaoCaixas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Totais.ResumeLayout(False)
        Me.Totais.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnPesquisarMovimentos As sa_glo_Componentes.Botao
    Friend WithEvents grdMovimentacaoCaixas As DataGridView
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Totais As GroupBox
    Friend WithEvents txtFiltroPdv As TextBox
    Friend WithEvents txtFiltroData As TextBox
    Friend WithEvents txtFiltroTurno As TextBox
    Friend WithEvents txtFiltroEmpresa As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtTotalValorATransportar As TextBox
    Friend WithEvents txtTotalValorLiquido As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
End Class
