<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaMotivoCancelamento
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
        Me.Titulo1 = New sa_glo_Componentes.Titulo
        Me.btnSair = New sa_glo_Componentes.Botao
        Me.grdMotivos = New System.Windows.Forms.DataGridView
        Me.btnCaptura = New sa_glo_Componentes.Botao
        CType(Me.grdMotivos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = CType(0, Short)
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.Size = New System.Drawing.Size(324, 32)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Motivo de Cancelamento"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnSair.Imagem = Global.NFE.My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(231, 236)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(90, 27)
        Me.btnSair.TabIndex = 2
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "   &Sair"
        '
        'grdMotivos
        '
        Me.grdMotivos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdMotivos.Location = New System.Drawing.Point(12, 41)
        Me.grdMotivos.Name = "grdMotivos"
        Me.grdMotivos.Size = New System.Drawing.Size(309, 189)
        Me.grdMotivos.TabIndex = 3
        '
        'btnCaptura
        '
        Me.btnCaptura.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnCaptura.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCaptura.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCaptura.CorFonte = System.Drawing.Color.Navy
        Me.btnCaptura.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCaptura.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCaptura.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCaptura.CorFrente1 = System.Drawing.Color.White
        Me.btnCaptura.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCaptura.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCaptura.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCaptura.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCaptura.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCaptura.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCaptura.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCaptura.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCaptura.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCaptura.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCaptura.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCaptura.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCaptura.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCaptura.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCaptura.CorSombraHover = System.Drawing.Color.White
        Me.btnCaptura.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCaptura.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCaptura.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCaptura.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCaptura.Imagem = Global.NFE.My.Resources.Resources.Desfazer
        Me.btnCaptura.Location = New System.Drawing.Point(135, 236)
        Me.btnCaptura.Name = "btnCaptura"
        Me.btnCaptura.RedimensionarImagem = True
        Me.btnCaptura.Size = New System.Drawing.Size(90, 27)
        Me.btnCaptura.TabIndex = 1
        Me.btnCaptura.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCaptura.Texto = "     &Capturar"
        '
        'frmConsultaMotivoCancelamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(330, 273)
        Me.Controls.Add(Me.grdMotivos)
        Me.Controls.Add(Me.btnCaptura)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmConsultaMotivoCancelamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.grdMotivos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents btnCaptura As sa_glo_Componentes.Botao
    Friend WithEvents grdMotivos As System.Windows.Forms.DataGridView
End Class
