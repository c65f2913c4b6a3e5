<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCobranca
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCobranca))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnVisualizarEndereco = New sa_glo_Componentes.Botao()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbPais = New System.Windows.Forms.ComboBox()
        Me.txtCaixaPostal = New System.Windows.Forms.TextBox()
        Me.txtCEP = New System.Windows.Forms.MaskedTextBox()
        Me.cmbCidade = New System.Windows.Forms.ComboBox()
        Me.cmbUF = New System.Windows.Forms.ComboBox()
        Me.txtBairro = New System.Windows.Forms.TextBox()
        Me.txtLogradouro = New System.Windows.Forms.TextBox()
        Me.grpBanco = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCodAgencia = New System.Windows.Forms.TextBox()
        Me.txtCodBanco = New System.Windows.Forms.TextBox()
        Me.grpTelefones = New System.Windows.Forms.GroupBox()
        Me.dtpDataVencimento = New System.Windows.Forms.DateTimePicker()
        Me.txtPercDesconto = New System.Windows.Forms.TextBox()
        Me.txtLimiteCredito = New System.Windows.Forms.TextBox()
        Me.cmbPlanoPagamento = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cmbFormaPagamento = New System.Windows.Forms.ComboBox()
        Me.GroupBox2.SuspendLayout()
        Me.grpBanco.SuspendLayout()
        Me.grpTelefones.SuspendLayout()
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
        Me.Titulo.Menu = Nothing
        Me.Titulo.Name = "Titulo"
        Me.Titulo.RodapeXml = resources.GetString("Titulo.RodapeXml")
        Me.Titulo.Size = New System.Drawing.Size(486, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Cliente - Endereço de Cobrança"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnVisualizarEndereco)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.cmbPais)
        Me.GroupBox2.Controls.Add(Me.txtCaixaPostal)
        Me.GroupBox2.Controls.Add(Me.txtCEP)
        Me.GroupBox2.Controls.Add(Me.cmbCidade)
        Me.GroupBox2.Controls.Add(Me.cmbUF)
        Me.GroupBox2.Controls.Add(Me.txtBairro)
        Me.GroupBox2.Controls.Add(Me.txtLogradouro)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(467, 183)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Endereço"
        '
        'btnVisualizarEndereco
        '
        Me.btnVisualizarEndereco.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnVisualizarEndereco.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnVisualizarEndereco.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnVisualizarEndereco.CorFonte = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFonteClick = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFonteHover = System.Drawing.Color.Navy
        Me.btnVisualizarEndereco.CorFrente1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnVisualizarEndereco.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnVisualizarEndereco.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnVisualizarEndereco.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnVisualizarEndereco.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnVisualizarEndereco.CorFundo = System.Drawing.Color.DarkGray
        Me.btnVisualizarEndereco.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnVisualizarEndereco.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnVisualizarEndereco.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnVisualizarEndereco.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnVisualizarEndereco.CorSombraClick = System.Drawing.Color.Gray
        Me.btnVisualizarEndereco.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnVisualizarEndereco.CorSombraHover = System.Drawing.Color.White
        Me.btnVisualizarEndereco.FonteClick = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVisualizarEndereco.FonteFocus = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizarEndereco.FonteHover = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizarEndereco.FonteNormal = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisualizarEndereco.Imagem = My.Resources.Resources.Maps
        Me.btnVisualizarEndereco.Location = New System.Drawing.Point(293, 150)
        Me.btnVisualizarEndereco.Name = "btnVisualizarEndereco"
        Me.btnVisualizarEndereco.RedimensionarImagem = True
        Me.btnVisualizarEndereco.Size = New System.Drawing.Size(165, 25)
        Me.btnVisualizarEndereco.TabIndex = 16
        Me.btnVisualizarEndereco.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnVisualizarEndereco.Texto = "   Visualizar Endereço"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(81, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 14)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Logradouro *"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 107)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(37, 14)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "País *"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 27)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(35, 14)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "CEP *"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(121, 107)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(27, 14)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "UF *"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(328, 67)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(73, 14)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Caixa Postal"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(183, 107)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 14)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Cidade *"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 67)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(47, 14)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "Bairro *"
        '
        'cmbPais
        '
        Me.cmbPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPais.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.cmbPais.ForeColor = System.Drawing.Color.Navy
        Me.cmbPais.FormattingEnabled = True
        Me.cmbPais.ItemHeight = 14
        Me.cmbPais.Location = New System.Drawing.Point(9, 124)
        Me.cmbPais.Name = "cmbPais"
        Me.cmbPais.Size = New System.Drawing.Size(107, 22)
        Me.cmbPais.TabIndex = 4
        '
        'txtCaixaPostal
        '
        Me.txtCaixaPostal.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.txtCaixaPostal.ForeColor = System.Drawing.Color.Navy
        Me.txtCaixaPostal.Location = New System.Drawing.Point(331, 84)
        Me.txtCaixaPostal.MaxLength = 5
        Me.txtCaixaPostal.Name = "txtCaixaPostal"
        Me.txtCaixaPostal.Size = New System.Drawing.Size(127, 20)
        Me.txtCaixaPostal.TabIndex = 3
        '
        'txtCEP
        '
        Me.txtCEP.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.txtCEP.ForeColor = System.Drawing.Color.Navy
        Me.txtCEP.Location = New System.Drawing.Point(9, 44)
        Me.txtCEP.Mask = "#####-###"
        Me.txtCEP.Name = "txtCEP"
        Me.txtCEP.Size = New System.Drawing.Size(69, 20)
        Me.txtCEP.TabIndex = 0
        '
        'cmbCidade
        '
        Me.cmbCidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCidade.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.cmbCidade.ForeColor = System.Drawing.Color.Navy
        Me.cmbCidade.FormattingEnabled = True
        Me.cmbCidade.ItemHeight = 14
        Me.cmbCidade.Location = New System.Drawing.Point(186, 124)
        Me.cmbCidade.Name = "cmbCidade"
        Me.cmbCidade.Size = New System.Drawing.Size(272, 22)
        Me.cmbCidade.TabIndex = 6
        '
        'cmbUF
        '
        Me.cmbUF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUF.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUF.ForeColor = System.Drawing.Color.Navy
        Me.cmbUF.FormattingEnabled = True
        Me.cmbUF.ItemHeight = 14
        Me.cmbUF.Location = New System.Drawing.Point(122, 124)
        Me.cmbUF.Name = "cmbUF"
        Me.cmbUF.Size = New System.Drawing.Size(58, 22)
        Me.cmbUF.TabIndex = 5
        '
        'txtBairro
        '
        Me.txtBairro.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.txtBairro.ForeColor = System.Drawing.Color.Navy
        Me.txtBairro.Location = New System.Drawing.Point(9, 84)
        Me.txtBairro.MaxLength = 50
        Me.txtBairro.Name = "txtBairro"
        Me.txtBairro.Size = New System.Drawing.Size(316, 20)
        Me.txtBairro.TabIndex = 2
        '
        'txtLogradouro
        '
        Me.txtLogradouro.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.txtLogradouro.ForeColor = System.Drawing.Color.Navy
        Me.txtLogradouro.Location = New System.Drawing.Point(84, 44)
        Me.txtLogradouro.MaxLength = 64
        Me.txtLogradouro.Name = "txtLogradouro"
        Me.txtLogradouro.Size = New System.Drawing.Size(374, 20)
        Me.txtLogradouro.TabIndex = 1
        '
        'grpBanco
        '
        Me.grpBanco.Controls.Add(Me.Label27)
        Me.grpBanco.Controls.Add(Me.Label7)
        Me.grpBanco.Controls.Add(Me.txtCodAgencia)
        Me.grpBanco.Controls.Add(Me.txtCodBanco)
        Me.grpBanco.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBanco.ForeColor = System.Drawing.Color.Navy
        Me.grpBanco.Location = New System.Drawing.Point(12, 251)
        Me.grpBanco.Name = "grpBanco"
        Me.grpBanco.Size = New System.Drawing.Size(467, 61)
        Me.grpBanco.TabIndex = 2
        Me.grpBanco.TabStop = False
        Me.grpBanco.Text = "Banco"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(247, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(76, 14)
        Me.Label27.TabIndex = 58
        Me.Label27.Text = "Cod.Agência"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 14)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "Cod.Banco"
        '
        'txtCodAgencia
        '
        Me.txtCodAgencia.ForeColor = System.Drawing.Color.Navy
        Me.txtCodAgencia.Location = New System.Drawing.Point(345, 29)
        Me.txtCodAgencia.MaxLength = 4
        Me.txtCodAgencia.Name = "txtCodAgencia"
        Me.txtCodAgencia.Size = New System.Drawing.Size(113, 20)
        Me.txtCodAgencia.TabIndex = 2
        '
        'txtCodBanco
        '
        Me.txtCodBanco.ForeColor = System.Drawing.Color.Navy
        Me.txtCodBanco.Location = New System.Drawing.Point(84, 29)
        Me.txtCodBanco.MaxLength = 3
        Me.txtCodBanco.Name = "txtCodBanco"
        Me.txtCodBanco.Size = New System.Drawing.Size(49, 20)
        Me.txtCodBanco.TabIndex = 1
        '
        'grpTelefones
        '
        Me.grpTelefones.Controls.Add(Me.dtpDataVencimento)
        Me.grpTelefones.Controls.Add(Me.txtPercDesconto)
        Me.grpTelefones.Controls.Add(Me.txtLimiteCredito)
        Me.grpTelefones.Controls.Add(Me.cmbPlanoPagamento)
        Me.grpTelefones.Controls.Add(Me.Label5)
        Me.grpTelefones.Controls.Add(Me.Label23)
        Me.grpTelefones.Controls.Add(Me.Label24)
        Me.grpTelefones.Controls.Add(Me.Label32)
        Me.grpTelefones.Controls.Add(Me.Label34)
        Me.grpTelefones.Controls.Add(Me.cmbFormaPagamento)
        Me.grpTelefones.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTelefones.ForeColor = System.Drawing.Color.Navy
        Me.grpTelefones.Location = New System.Drawing.Point(12, 318)
        Me.grpTelefones.Name = "grpTelefones"
        Me.grpTelefones.Size = New System.Drawing.Size(468, 125)
        Me.grpTelefones.TabIndex = 3
        Me.grpTelefones.TabStop = False
        Me.grpTelefones.Text = "Crédito"
        '
        'dtpDataVencimento
        '
        Me.dtpDataVencimento.CustomFormat = ""
        Me.dtpDataVencimento.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataVencimento.Location = New System.Drawing.Point(144, 37)
        Me.dtpDataVencimento.Name = "dtpDataVencimento"
        Me.dtpDataVencimento.Size = New System.Drawing.Size(112, 20)
        Me.dtpDataVencimento.TabIndex = 2
        '
        'txtPercDesconto
        '
        Me.txtPercDesconto.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.txtPercDesconto.ForeColor = System.Drawing.Color.Navy
        Me.txtPercDesconto.Location = New System.Drawing.Point(9, 88)
        Me.txtPercDesconto.MaxLength = 5
        Me.txtPercDesconto.Name = "txtPercDesconto"
        Me.txtPercDesconto.Size = New System.Drawing.Size(124, 20)
        Me.txtPercDesconto.TabIndex = 4
        Me.txtPercDesconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLimiteCredito
        '
        Me.txtLimiteCredito.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.txtLimiteCredito.ForeColor = System.Drawing.Color.Navy
        Me.txtLimiteCredito.Location = New System.Drawing.Point(10, 36)
        Me.txtLimiteCredito.MaxLength = 18
        Me.txtLimiteCredito.Name = "txtLimiteCredito"
        Me.txtLimiteCredito.Size = New System.Drawing.Size(123, 20)
        Me.txtLimiteCredito.TabIndex = 1
        Me.txtLimiteCredito.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbPlanoPagamento
        '
        Me.cmbPlanoPagamento.DropDownHeight = 200
        Me.cmbPlanoPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlanoPagamento.ForeColor = System.Drawing.Color.Navy
        Me.cmbPlanoPagamento.FormattingEnabled = True
        Me.cmbPlanoPagamento.IntegralHeight = False
        Me.cmbPlanoPagamento.Location = New System.Drawing.Point(141, 87)
        Me.cmbPlanoPagamento.Name = "cmbPlanoPagamento"
        Me.cmbPlanoPagamento.Size = New System.Drawing.Size(153, 22)
        Me.cmbPlanoPagamento.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(290, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 14)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Forma de Pagamento"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(138, 69)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(119, 14)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "Plano de Pagamento"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(141, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(99, 14)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Data Vencimento"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 69)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(104, 14)
        Me.Label32.TabIndex = 26
        Me.Label32.Text = "Perc de Desconto"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 17)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(103, 14)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Limite de Crédito"
        '
        'cmbFormaPagamento
        '
        Me.cmbFormaPagamento.DropDownHeight = 200
        Me.cmbFormaPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormaPagamento.ForeColor = System.Drawing.Color.Navy
        Me.cmbFormaPagamento.FormattingEnabled = True
        Me.cmbFormaPagamento.IntegralHeight = False
        Me.cmbFormaPagamento.Location = New System.Drawing.Point(293, 35)
        Me.cmbFormaPagamento.Name = "cmbFormaPagamento"
        Me.cmbFormaPagamento.Size = New System.Drawing.Size(165, 22)
        Me.cmbFormaPagamento.TabIndex = 3
        '
        'frmCobranca
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(492, 469)
        Me.Controls.Add(Me.grpTelefones)
        Me.Controls.Add(Me.grpBanco)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmCobranca"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCobranca"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpBanco.ResumeLayout(False)
        Me.grpBanco.PerformLayout()
        Me.grpTelefones.ResumeLayout(False)
        Me.grpTelefones.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmbPais As System.Windows.Forms.ComboBox
    Friend WithEvents txtCaixaPostal As System.Windows.Forms.TextBox
    Friend WithEvents txtCEP As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmbCidade As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUF As System.Windows.Forms.ComboBox
    Friend WithEvents txtBairro As System.Windows.Forms.TextBox
    Friend WithEvents txtLogradouro As System.Windows.Forms.TextBox
    Friend WithEvents grpBanco As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCodAgencia As System.Windows.Forms.TextBox
    Friend WithEvents txtCodBanco As System.Windows.Forms.TextBox
    Friend WithEvents grpTelefones As System.Windows.Forms.GroupBox
    Friend WithEvents txtPercDesconto As System.Windows.Forms.TextBox
    Friend WithEvents txtLimiteCredito As System.Windows.Forms.TextBox
    Friend WithEvents cmbPlanoPagamento As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cmbFormaPagamento As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDataVencimento As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnVisualizarEndereco As sa_glo_Componentes.Botao
End Class
