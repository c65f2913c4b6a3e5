<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsulta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsulta))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grdBancos = New System.Windows.Forms.DataGridView()
        Me.txtCODBCO = New System.Windows.Forms.TextBox()
        Me.txtCODAGE = New System.Windows.Forms.TextBox()
        Me.txtCODCTA = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpBusca = New System.Windows.Forms.GroupBox()
        Me.btnBuscar = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnConsulta = New sa_glo_Componentes.Botao()
        Me.btnExcluir = New sa_glo_Componentes.Botao()
        CType(Me.grdBancos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBusca.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(672, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Consulta"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grdBancos
        '
        Me.grdBancos.AllowUserToAddRows = False
        Me.grdBancos.AllowUserToDeleteRows = False
        Me.grdBancos.AllowUserToResizeColumns = False
        Me.grdBancos.AllowUserToResizeRows = False
        Me.grdBancos.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdBancos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdBancos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBancos.Location = New System.Drawing.Point(12, 157)
        Me.grdBancos.Name = "grdBancos"
        Me.grdBancos.ReadOnly = True
        Me.grdBancos.RowHeadersVisible = False
        Me.grdBancos.Size = New System.Drawing.Size(654, 209)
        Me.grdBancos.TabIndex = 5
        '
        'txtCODBCO
        '
        Me.txtCODBCO.Location = New System.Drawing.Point(23, 48)
        Me.txtCODBCO.Name = "txtCODBCO"
        Me.txtCODBCO.Size = New System.Drawing.Size(131, 20)
        Me.txtCODBCO.TabIndex = 1
        '
        'txtCODAGE
        '
        Me.txtCODAGE.Location = New System.Drawing.Point(177, 48)
        Me.txtCODAGE.Name = "txtCODAGE"
        Me.txtCODAGE.Size = New System.Drawing.Size(131, 20)
        Me.txtCODAGE.TabIndex = 2
        '
        'txtCODCTA
        '
        Me.txtCODCTA.Location = New System.Drawing.Point(323, 48)
        Me.txtCODCTA.Name = "txtCODCTA"
        Me.txtCODCTA.Size = New System.Drawing.Size(131, 20)
        Me.txtCODCTA.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(321, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 14)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Conta corrente"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(174, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 14)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Código da  agência"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(20, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 14)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Código do  Banco"
        '
        'grpBusca
        '
        Me.grpBusca.BackColor = System.Drawing.Color.White
        Me.grpBusca.Controls.Add(Me.txtCODBCO)
        Me.grpBusca.Controls.Add(Me.btnBuscar)
        Me.grpBusca.Controls.Add(Me.Label3)
        Me.grpBusca.Controls.Add(Me.Label1)
        Me.grpBusca.Controls.Add(Me.Label2)
        Me.grpBusca.Controls.Add(Me.txtCODCTA)
        Me.grpBusca.Controls.Add(Me.txtCODAGE)
        Me.grpBusca.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBusca.ForeColor = System.Drawing.Color.Navy
        Me.grpBusca.Location = New System.Drawing.Point(12, 58)
        Me.grpBusca.Name = "grpBusca"
        Me.grpBusca.Size = New System.Drawing.Size(654, 85)
        Me.grpBusca.TabIndex = 26
        Me.grpBusca.TabStop = False
        '
        'btnBuscar
        '
        Me.btnBuscar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnBuscar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnBuscar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBuscar.CorFonte = System.Drawing.Color.Navy
        Me.btnBuscar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnBuscar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnBuscar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnBuscar.CorFrente1 = System.Drawing.Color.White
        Me.btnBuscar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnBuscar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnBuscar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnBuscar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnBuscar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnBuscar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnBuscar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnBuscar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnBuscar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnBuscar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnBuscar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnBuscar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnBuscar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnBuscar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnBuscar.CorSombraHover = System.Drawing.Color.White
        Me.btnBuscar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnBuscar.Imagem = My.Resources.Resources.view
        Me.btnBuscar.Location = New System.Drawing.Point(460, 40)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.RedimensionarImagem = True
        Me.btnBuscar.Size = New System.Drawing.Size(36, 33)
        Me.btnBuscar.TabIndex = 4
        Me.btnBuscar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnBuscar.Texto = ""
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnSair.Location = New System.Drawing.Point(562, 382)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(104, 33)
        Me.btnSair.TabIndex = 6
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "&Sair"
        '
        'btnConsulta
        '
        Me.btnConsulta.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnConsulta.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnConsulta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnConsulta.CorFonte = System.Drawing.Color.Navy
        Me.btnConsulta.CorFonteClick = System.Drawing.Color.Navy
        Me.btnConsulta.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnConsulta.CorFonteHover = System.Drawing.Color.Navy
        Me.btnConsulta.CorFrente1 = System.Drawing.Color.White
        Me.btnConsulta.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnConsulta.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnConsulta.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnConsulta.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnConsulta.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnConsulta.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnConsulta.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnConsulta.CorFundo = System.Drawing.Color.DarkGray
        Me.btnConsulta.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnConsulta.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnConsulta.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnConsulta.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnConsulta.CorSombraClick = System.Drawing.Color.Gray
        Me.btnConsulta.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnConsulta.CorSombraHover = System.Drawing.Color.White
        Me.btnConsulta.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsulta.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsulta.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsulta.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnConsulta.Imagem = My.Resources.Resources.user1_mobilephone
        Me.btnConsulta.Location = New System.Drawing.Point(451, 382)
        Me.btnConsulta.Name = "btnConsulta"
        Me.btnConsulta.RedimensionarImagem = True
        Me.btnConsulta.Size = New System.Drawing.Size(104, 33)
        Me.btnConsulta.TabIndex = 27
        Me.btnConsulta.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnConsulta.Texto = "&Atualização"
        '
        'btnExcluir
        '
        Me.btnExcluir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnExcluir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnExcluir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnExcluir.CorFonte = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnExcluir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnExcluir.CorFrente1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnExcluir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnExcluir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnExcluir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnExcluir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnExcluir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnExcluir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnExcluir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExcluir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnExcluir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnExcluir.CorSombraHover = System.Drawing.Color.White
        Me.btnExcluir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnExcluir.Imagem = My.Resources.Resources.delete2
        Me.btnExcluir.Location = New System.Drawing.Point(341, 382)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.RedimensionarImagem = True
        Me.btnExcluir.Size = New System.Drawing.Size(104, 33)
        Me.btnExcluir.TabIndex = 28
        Me.btnExcluir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnExcluir.Texto = "&Excluir"
        '
        'frmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(678, 438)
        Me.Controls.Add(Me.btnExcluir)
        Me.Controls.Add(Me.btnConsulta)
        Me.Controls.Add(Me.grdBancos)
        Me.Controls.Add(Me.grpBusca)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsulta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConsulta"
        CType(Me.grdBancos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBusca.ResumeLayout(False)
        Me.grpBusca.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grdBancos As System.Windows.Forms.DataGridView
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents txtCODBCO As System.Windows.Forms.TextBox
    Friend WithEvents txtCODAGE As System.Windows.Forms.TextBox
    Friend WithEvents txtCODCTA As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBuscar As sa_glo_Componentes.Botao
    Friend WithEvents grpBusca As System.Windows.Forms.GroupBox
    Friend WithEvents btnConsulta As sa_glo_Componentes.Botao
    Friend WithEvents btnExcluir As sa_glo_Componentes.Botao
End Class
