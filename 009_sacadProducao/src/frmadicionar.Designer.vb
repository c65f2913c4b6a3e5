<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdicionar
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
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.chkQuantidadeAutomatica = New System.Windows.Forms.CheckBox()
        Me.btnDistribuicaoAutomatica = New sa_glo_Componentes.Botao()
        Me.btnDistribuicaoManual = New sa_glo_Componentes.Botao()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.txtQuantidadeTotal = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtQuantidadeUnitaria = New System.Windows.Forms.TextBox()
        Me.ldlDescricao = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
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
        Me.Titulo.Size = New System.Drawing.Size(472, 32)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Adicionar"
        Me.Titulo.TituloMenor = True
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'chkQuantidadeAutomatica
        '
        Me.chkQuantidadeAutomatica.AutoSize = True
        Me.chkQuantidadeAutomatica.Checked = True
        Me.chkQuantidadeAutomatica.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQuantidadeAutomatica.Location = New System.Drawing.Point(12, 63)
        Me.chkQuantidadeAutomatica.Name = "chkQuantidadeAutomatica"
        Me.chkQuantidadeAutomatica.Size = New System.Drawing.Size(265, 19)
        Me.chkQuantidadeAutomatica.TabIndex = 0
        Me.chkQuantidadeAutomatica.Text = "Distribuir para TODOS os itens igualmente"
        Me.chkQuantidadeAutomatica.UseVisualStyleBackColor = True
        '
        'btnDistribuicaoAutomatica
        '
        Me.btnDistribuicaoAutomatica.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnDistribuicaoAutomatica.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnDistribuicaoAutomatica.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDistribuicaoAutomatica.CorFonte = System.Drawing.Color.Navy
        Me.btnDistribuicaoAutomatica.CorFonteClick = System.Drawing.Color.Navy
        Me.btnDistribuicaoAutomatica.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnDistribuicaoAutomatica.CorFonteHover = System.Drawing.Color.Navy
        Me.btnDistribuicaoAutomatica.CorFrente1 = System.Drawing.Color.White
        Me.btnDistribuicaoAutomatica.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnDistribuicaoAutomatica.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnDistribuicaoAutomatica.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnDistribuicaoAutomatica.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnDistribuicaoAutomatica.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnDistribuicaoAutomatica.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnDistribuicaoAutomatica.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnDistribuicaoAutomatica.CorFundo = System.Drawing.Color.DarkGray
        Me.btnDistribuicaoAutomatica.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnDistribuicaoAutomatica.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnDistribuicaoAutomatica.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnDistribuicaoAutomatica.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDistribuicaoAutomatica.CorSombraClick = System.Drawing.Color.Gray
        Me.btnDistribuicaoAutomatica.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnDistribuicaoAutomatica.CorSombraHover = System.Drawing.Color.White
        Me.btnDistribuicaoAutomatica.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoAutomatica.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoAutomatica.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoAutomatica.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoAutomatica.Imagem = Global.sa_cad_Producao.My.Resources.Resources.box_out
        Me.btnDistribuicaoAutomatica.Location = New System.Drawing.Point(12, 148)
        Me.btnDistribuicaoAutomatica.Name = "btnDistribuicaoAutomatica"
        Me.btnDistribuicaoAutomatica.RedimensionarImagem = True
        Me.btnDistribuicaoAutomatica.Size = New System.Drawing.Size(189, 29)
        Me.btnDistribuicaoAutomatica.TabIndex = 3
        Me.btnDistribuicaoAutomatica.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnDistribuicaoAutomatica.Texto = "      Distribuição &Automática"
        '
        'btnDistribuicaoManual
        '
        Me.btnDistribuicaoManual.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnDistribuicaoManual.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnDistribuicaoManual.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDistribuicaoManual.CorFonte = System.Drawing.Color.Navy
        Me.btnDistribuicaoManual.CorFonteClick = System.Drawing.Color.Navy
        Me.btnDistribuicaoManual.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnDistribuicaoManual.CorFonteHover = System.Drawing.Color.Navy
        Me.btnDistribuicaoManual.CorFrente1 = System.Drawing.Color.White
        Me.btnDistribuicaoManual.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnDistribuicaoManual.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnDistribuicaoManual.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnDistribuicaoManual.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnDistribuicaoManual.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnDistribuicaoManual.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnDistribuicaoManual.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnDistribuicaoManual.CorFundo = System.Drawing.Color.DarkGray
        Me.btnDistribuicaoManual.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnDistribuicaoManual.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnDistribuicaoManual.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnDistribuicaoManual.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDistribuicaoManual.CorSombraClick = System.Drawing.Color.Gray
        Me.btnDistribuicaoManual.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnDistribuicaoManual.CorSombraHover = System.Drawing.Color.White
        Me.btnDistribuicaoManual.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoManual.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoManual.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoManual.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnDistribuicaoManual.Imagem = Global.sa_cad_Producao.My.Resources.Resources.box_next
        Me.btnDistribuicaoManual.Location = New System.Drawing.Point(207, 148)
        Me.btnDistribuicaoManual.Name = "btnDistribuicaoManual"
        Me.btnDistribuicaoManual.RedimensionarImagem = True
        Me.btnDistribuicaoManual.Size = New System.Drawing.Size(158, 29)
        Me.btnDistribuicaoManual.TabIndex = 4
        Me.btnDistribuicaoManual.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnDistribuicaoManual.Texto = "      Distribuição &Manual"
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnCancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnCancelar.CorFonte = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnCancelar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnCancelar.CorFrente1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnCancelar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnCancelar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnCancelar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnCancelar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnCancelar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnCancelar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancelar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnCancelar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnCancelar.CorSombraHover = System.Drawing.Color.White
        Me.btnCancelar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancelar.Imagem = Global.sa_cad_Producao.My.Resources.Resources.Cancelar
        Me.btnCancelar.Location = New System.Drawing.Point(371, 148)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(95, 29)
        Me.btnCancelar.TabIndex = 5
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "      &Cancelar"
        '
        'txtQuantidadeTotal
        '
        Me.txtQuantidadeTotal.AccessibleRole = System.Windows.Forms.AccessibleRole.Equation
        Me.txtQuantidadeTotal.Enabled = False
        Me.txtQuantidadeTotal.Location = New System.Drawing.Point(199, 117)
        Me.txtQuantidadeTotal.Name = "txtQuantidadeTotal"
        Me.txtQuantidadeTotal.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtQuantidadeTotal.Size = New System.Drawing.Size(118, 21)
        Me.txtQuantidadeTotal.TabIndex = 2
        Me.txtQuantidadeTotal.Text = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Total a distribuir:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 15)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Quantidade do item:"
        '
        'txtQuantidadeUnitaria
        '
        Me.txtQuantidadeUnitaria.Location = New System.Drawing.Point(199, 90)
        Me.txtQuantidadeUnitaria.Name = "txtQuantidadeUnitaria"
        Me.txtQuantidadeUnitaria.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtQuantidadeUnitaria.Size = New System.Drawing.Size(118, 21)
        Me.txtQuantidadeUnitaria.TabIndex = 1
        Me.txtQuantidadeUnitaria.Text = "1"
        '
        'ldlDescricao
        '
        Me.ldlDescricao.AutoSize = True
        Me.ldlDescricao.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ldlDescricao.Location = New System.Drawing.Point(125, 38)
        Me.ldlDescricao.Name = "ldlDescricao"
        Me.ldlDescricao.Size = New System.Drawing.Size(63, 15)
        Me.ldlDescricao.TabIndex = 13
        Me.ldlDescricao.Text = "Descrição"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 15)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Nome do produto:"
        '
        'frmAdicionar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(478, 189)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ldlDescricao)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtQuantidadeUnitaria)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtQuantidadeTotal)
        Me.Controls.Add(Me.btnDistribuicaoAutomatica)
        Me.Controls.Add(Me.btnDistribuicaoManual)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.chkQuantidadeAutomatica)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmAdicionar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAdicionar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents chkQuantidadeAutomatica As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents btnDistribuicaoManual As sa_glo_Componentes.Botao
    Friend WithEvents btnDistribuicaoAutomatica As sa_glo_Componentes.Botao
    Friend WithEvents txtQuantidadeTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtQuantidadeUnitaria As TextBox
    Friend WithEvents ldlDescricao As Label
    Friend WithEvents Label3 As Label
End Class
