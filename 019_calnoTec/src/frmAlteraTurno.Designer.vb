<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteraTurno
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

    'OBSERVAÇÃO: o procedimento a seguir é necessário para o Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlteraTurno))
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnAtualizar = New sa_glo_Componentes.Botao()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.SuspendLayout()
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
        Me.btnSair.Imagem = Global.calnoTec.My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(173, 54)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 30)
        Me.btnSair.TabIndex = 3
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "&Sair"
        '
        'btnAtualizar
        '
        Me.btnAtualizar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAtualizar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnAtualizar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAtualizar.CorFonte = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAtualizar.CorFrente1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAtualizar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAtualizar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAtualizar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAtualizar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAtualizar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAtualizar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAtualizar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAtualizar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAtualizar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAtualizar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAtualizar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAtualizar.CorSombraHover = System.Drawing.Color.White
        Me.btnAtualizar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAtualizar.Imagem = Global.calnoTec.My.Resources.Resources.Ok
        Me.btnAtualizar.Location = New System.Drawing.Point(45, 54)
        Me.btnAtualizar.Name = "btnAtualizar"
        Me.btnAtualizar.RedimensionarImagem = True
        Me.btnAtualizar.Size = New System.Drawing.Size(100, 30)
        Me.btnAtualizar.TabIndex = 2
        Me.btnAtualizar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAtualizar.Texto = "&"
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
        Me.Titulo1.Size = New System.Drawing.Size(307, 32)
        Me.Titulo1.TabIndex = 2
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = ""
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'frmAlteraTurno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(313, 123)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.btnAtualizar)
        Me.Controls.Add(Me.btnSair)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmAlteraTurno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAlteraTurno"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnAtualizar As sa_glo_Componentes.Botao
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
End Class
