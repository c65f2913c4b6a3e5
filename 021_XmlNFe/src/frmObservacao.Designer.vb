<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObservacao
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
        Me.txtObsNota = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.btSair = New sa_glo_Componentes.Botao()
        Me.txtObsPedido = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtObsNota
        '
        Me.txtObsNota.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtObsNota.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObsNota.ForeColor = System.Drawing.Color.Navy
        Me.txtObsNota.Location = New System.Drawing.Point(13, 94)
        Me.txtObsNota.Multiline = True
        Me.txtObsNota.Name = "txtObsNota"
        Me.txtObsNota.ReadOnly = True
        Me.txtObsNota.Size = New System.Drawing.Size(511, 84)
        Me.txtObsNota.TabIndex = 125
        Me.txtObsNota.TabStop = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.Color.Navy
        Me.Label58.Location = New System.Drawing.Point(10, 77)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(141, 14)
        Me.Label58.TabIndex = 126
        Me.Label58.Text = "Observação da Nota Fiscal:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(10, 186)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(175, 14)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = "Observação do Pedido de Compra:"
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.Size = New System.Drawing.Size(530, 53)
        Me.Titulo1.TabIndex = 129
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Observações"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'btSair
        '
        Me.btSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btSair.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btSair.CorFonte = System.Drawing.Color.Navy
        Me.btSair.CorFonteClick = System.Drawing.Color.Navy
        Me.btSair.CorFonteFocus = System.Drawing.Color.Navy
        Me.btSair.CorFonteHover = System.Drawing.Color.Navy
        Me.btSair.CorFrente1 = System.Drawing.Color.White
        Me.btSair.CorFrente2 = System.Drawing.Color.LightGray
        Me.btSair.CorFrenteClick1 = System.Drawing.Color.White
        Me.btSair.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btSair.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btSair.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btSair.CorFrenteHover1 = System.Drawing.Color.White
        Me.btSair.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btSair.CorFundo = System.Drawing.Color.DarkGray
        Me.btSair.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btSair.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btSair.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btSair.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btSair.CorSombraClick = System.Drawing.Color.Gray
        Me.btSair.CorSombraFocus = System.Drawing.Color.Blue
        Me.btSair.CorSombraHover = System.Drawing.Color.White
        Me.btSair.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btSair.Imagem = My.Resources.Resources.Sair
        Me.btSair.Location = New System.Drawing.Point(400, 294)
        Me.btSair.Name = "btSair"
        Me.btSair.RedimensionarImagem = True
        Me.btSair.Size = New System.Drawing.Size(124, 33)
        Me.btSair.TabIndex = 1
        Me.btSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btSair.Texto = "  &Sair"
        '
        'txtObsPedido
        '
        Me.txtObsPedido.ForeColor = System.Drawing.Color.Navy
        Me.txtObsPedido.Location = New System.Drawing.Point(13, 203)
        Me.txtObsPedido.MaxLength = 50
        Me.txtObsPedido.Multiline = True
        Me.txtObsPedido.Name = "txtObsPedido"
        Me.txtObsPedido.Size = New System.Drawing.Size(511, 84)
        Me.txtObsPedido.TabIndex = 0
        '
        'frmObservacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(536, 334)
        Me.Controls.Add(Me.txtObsPedido)
        Me.Controls.Add(Me.btSair)
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label58)
        Me.Controls.Add(Me.txtObsNota)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmObservacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtObsNota As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btSair As sa_glo_Componentes.Botao
    Friend WithEvents txtObsPedido As System.Windows.Forms.TextBox
End Class
