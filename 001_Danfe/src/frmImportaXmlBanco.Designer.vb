<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportaXmlBanco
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportaXmlBanco))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btnAbrirXml = New sa_glo_Componentes.Botao()
        Me.btnImportarXml = New sa_glo_Componentes.Botao()
        Me.Label1 = New System.Windows.Forms.Label()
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
        Me.Titulo1.Size = New System.Drawing.Size(355, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Importar XML para Banco"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnAbrirXml
        '
        Me.btnAbrirXml.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnAbrirXml.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAbrirXml.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAbrirXml.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAbrirXml.CorFonte = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAbrirXml.CorFrente1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAbrirXml.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAbrirXml.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAbrirXml.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAbrirXml.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAbrirXml.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAbrirXml.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAbrirXml.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAbrirXml.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAbrirXml.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAbrirXml.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAbrirXml.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAbrirXml.CorSombraHover = System.Drawing.Color.White
        Me.btnAbrirXml.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAbrirXml.Imagem = My.Resources.Resources.Abrir
        Me.btnAbrirXml.Location = New System.Drawing.Point(12, 62)
        Me.btnAbrirXml.Name = "btnAbrirXml"
        Me.btnAbrirXml.RedimensionarImagem = True
        Me.btnAbrirXml.Size = New System.Drawing.Size(178, 36)
        Me.btnAbrirXml.TabIndex = 12
        Me.btnAbrirXml.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAbrirXml.Texto = "  &Selecionar Arquivo"
        '
        'btnImportarXml
        '
        Me.btnImportarXml.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImportarXml.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImportarXml.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImportarXml.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImportarXml.CorFonte = System.Drawing.Color.Navy
        Me.btnImportarXml.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImportarXml.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImportarXml.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImportarXml.CorFrente1 = System.Drawing.Color.White
        Me.btnImportarXml.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImportarXml.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImportarXml.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImportarXml.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImportarXml.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImportarXml.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImportarXml.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImportarXml.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImportarXml.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImportarXml.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImportarXml.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImportarXml.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImportarXml.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImportarXml.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImportarXml.CorSombraHover = System.Drawing.Color.White
        Me.btnImportarXml.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportarXml.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportarXml.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportarXml.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportarXml.Imagem = My.Resources.Resources.Salvar
        Me.btnImportarXml.Location = New System.Drawing.Point(196, 62)
        Me.btnImportarXml.Name = "btnImportarXml"
        Me.btnImportarXml.RedimensionarImagem = True
        Me.btnImportarXml.Size = New System.Drawing.Size(154, 32)
        Me.btnImportarXml.TabIndex = 64
        Me.btnImportarXml.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnImportarXml.Texto = "    &Importar XML"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 65
        '
        'frmImportaXmlBanco
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(361, 159)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnImportarXml)
        Me.Controls.Add(Me.btnAbrirXml)
        Me.Controls.Add(Me.Titulo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmImportaXmlBanco"
        Me.ShowIcon = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnAbrirXml As sa_glo_Componentes.Botao
    Friend WithEvents btnImportarXml As sa_glo_Componentes.Botao
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
