<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIpem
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
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtLacre02Retirado = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtLacre01Fixado = New System.Windows.Forms.TextBox()
        Me.txtLacre02Fixado = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtEtiquetaFixada = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtLacre01Retirado = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtEtiquetaRetirada = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtNumeroPortaria = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtFabricante = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtModelo = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtIventario = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmbLocalRealizacaoServico = New System.Windows.Forms.ComboBox()
        Me.btnFechar = New sa_glo_Componentes.Botao()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = False
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = "<Mensagens></Mensagens>"
        Me.Titulo1.Size = New System.Drawing.Size(652, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Ipem"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(342, 254)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(106, 15)
        Me.Label36.TabIndex = 108
        Me.Label36.Text = "Selagem Afixada:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(23, 254)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 15)
        Me.Label34.TabIndex = 107
        Me.Label34.Text = "Etiqueta retirada:"
        '
        'txtLacre02Retirado
        '
        Me.txtLacre02Retirado.ForeColor = System.Drawing.Color.Navy
        Me.txtLacre02Retirado.Location = New System.Drawing.Point(89, 347)
        Me.txtLacre02Retirado.MaxLength = 14
        Me.txtLacre02Retirado.Name = "txtLacre02Retirado"
        Me.txtLacre02Retirado.Size = New System.Drawing.Size(220, 21)
        Me.txtLacre02Retirado.TabIndex = 8
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(23, 348)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(60, 15)
        Me.Label38.TabIndex = 106
        Me.Label38.Text = "Lacre 02:"
        '
        'txtLacre01Fixado
        '
        Me.txtLacre01Fixado.ForeColor = System.Drawing.Color.Navy
        Me.txtLacre01Fixado.Location = New System.Drawing.Point(412, 315)
        Me.txtLacre01Fixado.MaxLength = 14
        Me.txtLacre01Fixado.Name = "txtLacre01Fixado"
        Me.txtLacre01Fixado.Size = New System.Drawing.Size(220, 21)
        Me.txtLacre01Fixado.TabIndex = 10
        '
        'txtLacre02Fixado
        '
        Me.txtLacre02Fixado.ForeColor = System.Drawing.Color.Navy
        Me.txtLacre02Fixado.Location = New System.Drawing.Point(412, 344)
        Me.txtLacre02Fixado.MaxLength = 14
        Me.txtLacre02Fixado.Name = "txtLacre02Fixado"
        Me.txtLacre02Fixado.Size = New System.Drawing.Size(220, 21)
        Me.txtLacre02Fixado.TabIndex = 11
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(342, 318)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(60, 15)
        Me.Label40.TabIndex = 105
        Me.Label40.Text = "Lacre 01:"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(342, 347)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(60, 15)
        Me.Label41.TabIndex = 104
        Me.Label41.Text = "Lacre 02:"
        '
        'txtEtiquetaFixada
        '
        Me.txtEtiquetaFixada.ForeColor = System.Drawing.Color.Navy
        Me.txtEtiquetaFixada.Location = New System.Drawing.Point(412, 285)
        Me.txtEtiquetaFixada.MaxLength = 14
        Me.txtEtiquetaFixada.Name = "txtEtiquetaFixada"
        Me.txtEtiquetaFixada.Size = New System.Drawing.Size(220, 21)
        Me.txtEtiquetaFixada.TabIndex = 9
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(342, 286)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(59, 15)
        Me.Label39.TabIndex = 100
        Me.Label39.Text = "Etiqueta :"
        '
        'txtLacre01Retirado
        '
        Me.txtLacre01Retirado.ForeColor = System.Drawing.Color.Navy
        Me.txtLacre01Retirado.Location = New System.Drawing.Point(89, 318)
        Me.txtLacre01Retirado.MaxLength = 14
        Me.txtLacre01Retirado.Name = "txtLacre01Retirado"
        Me.txtLacre01Retirado.Size = New System.Drawing.Size(220, 21)
        Me.txtLacre01Retirado.TabIndex = 7
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(23, 321)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(60, 15)
        Me.Label35.TabIndex = 98
        Me.Label35.Text = "Lacre 01:"
        '
        'txtEtiquetaRetirada
        '
        Me.txtEtiquetaRetirada.ForeColor = System.Drawing.Color.Navy
        Me.txtEtiquetaRetirada.Location = New System.Drawing.Point(89, 285)
        Me.txtEtiquetaRetirada.MaxLength = 14
        Me.txtEtiquetaRetirada.Name = "txtEtiquetaRetirada"
        Me.txtEtiquetaRetirada.Size = New System.Drawing.Size(220, 21)
        Me.txtEtiquetaRetirada.TabIndex = 6
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(23, 288)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(56, 15)
        Me.Label37.TabIndex = 96
        Me.Label37.Text = "Etiqueta:"
        '
        'txtNumeroPortaria
        '
        Me.txtNumeroPortaria.ForeColor = System.Drawing.Color.Navy
        Me.txtNumeroPortaria.Location = New System.Drawing.Point(412, 203)
        Me.txtNumeroPortaria.MaxLength = 14
        Me.txtNumeroPortaria.Name = "txtNumeroPortaria"
        Me.txtNumeroPortaria.Size = New System.Drawing.Size(99, 21)
        Me.txtNumeroPortaria.TabIndex = 5
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(23, 206)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(265, 15)
        Me.Label33.TabIndex = 94
        Me.Label33.Text = "Número da portaria de aprovacao da balanca:"
        '
        'txtFabricante
        '
        Me.txtFabricante.ForeColor = System.Drawing.Color.Navy
        Me.txtFabricante.Location = New System.Drawing.Point(99, 164)
        Me.txtFabricante.MaxLength = 38
        Me.txtFabricante.Name = "txtFabricante"
        Me.txtFabricante.Size = New System.Drawing.Size(379, 21)
        Me.txtFabricante.TabIndex = 4
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(23, 164)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(70, 15)
        Me.Label32.TabIndex = 92
        Me.Label32.Text = "Fabricante:"
        '
        'txtModelo
        '
        Me.txtModelo.ForeColor = System.Drawing.Color.Navy
        Me.txtModelo.Location = New System.Drawing.Point(412, 119)
        Me.txtModelo.MaxLength = 14
        Me.txtModelo.Name = "txtModelo"
        Me.txtModelo.Size = New System.Drawing.Size(219, 21)
        Me.txtModelo.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(342, 122)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(51, 15)
        Me.Label23.TabIndex = 90
        Me.Label23.Text = "Modelo:"
        '
        'txtIventario
        '
        Me.txtIventario.ForeColor = System.Drawing.Color.Navy
        Me.txtIventario.Location = New System.Drawing.Point(99, 122)
        Me.txtIventario.MaxLength = 14
        Me.txtIventario.Name = "txtIventario"
        Me.txtIventario.Size = New System.Drawing.Size(220, 21)
        Me.txtIventario.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(23, 122)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(59, 15)
        Me.Label22.TabIndex = 88
        Me.Label22.Text = "Iventario:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(23, 75)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(182, 15)
        Me.Label21.TabIndex = 86
        Me.Label21.Text = "Local de realizacao do servico:"
        '
        'cmbLocalRealizacaoServico
        '
        Me.cmbLocalRealizacaoServico.DropDownHeight = 200
        Me.cmbLocalRealizacaoServico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLocalRealizacaoServico.ForeColor = System.Drawing.Color.Navy
        Me.cmbLocalRealizacaoServico.FormattingEnabled = True
        Me.cmbLocalRealizacaoServico.IntegralHeight = False
        Me.cmbLocalRealizacaoServico.Location = New System.Drawing.Point(412, 72)
        Me.cmbLocalRealizacaoServico.Name = "cmbLocalRealizacaoServico"
        Me.cmbLocalRealizacaoServico.Size = New System.Drawing.Size(219, 23)
        Me.cmbLocalRealizacaoServico.TabIndex = 1
        '
        'btnFechar
        '
        Me.btnFechar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnFechar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnFechar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFechar.CorFonte = System.Drawing.Color.Navy
        Me.btnFechar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnFechar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnFechar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnFechar.CorFrente1 = System.Drawing.Color.White
        Me.btnFechar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnFechar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnFechar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnFechar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnFechar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnFechar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnFechar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnFechar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnFechar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnFechar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnFechar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnFechar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFechar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnFechar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnFechar.CorSombraHover = System.Drawing.Color.White
        Me.btnFechar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnFechar.Imagem = My.Resources.Resources.Cancelar
        Me.btnFechar.Location = New System.Drawing.Point(497, 374)
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.RedimensionarImagem = True
        Me.btnFechar.Size = New System.Drawing.Size(135, 32)
        Me.btnFechar.TabIndex = 109
        Me.btnFechar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnFechar.Texto = "Fechar"
        '
        'frmIpem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(658, 418)
        Me.Controls.Add(Me.btnFechar)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.txtLacre02Retirado)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.txtLacre01Fixado)
        Me.Controls.Add(Me.txtLacre02Fixado)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.txtEtiquetaFixada)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.txtLacre01Retirado)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.txtEtiquetaRetirada)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.txtNumeroPortaria)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.txtFabricante)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.txtModelo)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.txtIventario)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.cmbLocalRealizacaoServico)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmIpem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmIpem"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtLacre02Retirado As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtLacre01Fixado As System.Windows.Forms.TextBox
    Friend WithEvents txtLacre02Fixado As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtEtiquetaFixada As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtLacre01Retirado As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtEtiquetaRetirada As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtNumeroPortaria As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtFabricante As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtModelo As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtIventario As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cmbLocalRealizacaoServico As System.Windows.Forms.ComboBox
    Friend WithEvents btnFechar As sa_glo_Componentes.Botao
End Class
