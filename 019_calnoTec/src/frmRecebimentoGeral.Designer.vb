<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecebimentoGeral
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
        Me.txtNumeroDocumento = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grdRecebimentos = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbRecebimentosDisponiveis = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnEmitir = New sa_glo_Componentes.Botao()
        Me.btnAdicionar = New sa_glo_Componentes.Botao()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.txtValor = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTotal = New System.Windows.Forms.Label()
        CType(Me.grdRecebimentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtNumeroDocumento
        '
        Me.txtNumeroDocumento.Location = New System.Drawing.Point(179, 141)
        Me.txtNumeroDocumento.MaxLength = 44
        Me.txtNumeroDocumento.Name = "txtNumeroDocumento"
        Me.txtNumeroDocumento.Size = New System.Drawing.Size(154, 20)
        Me.txtNumeroDocumento.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(15, 143)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Número do Documento:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(365, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Valor:"
        '
        'grdRecebimentos
        '
        Me.grdRecebimentos.AllowUserToAddRows = False
        Me.grdRecebimentos.AllowUserToDeleteRows = False
        Me.grdRecebimentos.BackgroundColor = System.Drawing.Color.White
        Me.grdRecebimentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdRecebimentos.Location = New System.Drawing.Point(12, 201)
        Me.grdRecebimentos.Name = "grdRecebimentos"
        Me.grdRecebimentos.ReadOnly = True
        Me.grdRecebimentos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRecebimentos.Size = New System.Drawing.Size(559, 176)
        Me.grdRecebimentos.TabIndex = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(15, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(208, 15)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Tipos de Recebimentos Disponíveis"
        '
        'cmbRecebimentosDisponiveis
        '
        Me.cmbRecebimentosDisponiveis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRecebimentosDisponiveis.FormattingEnabled = True
        Me.cmbRecebimentosDisponiveis.Location = New System.Drawing.Point(240, 89)
        Me.cmbRecebimentosDisponiveis.Name = "cmbRecebimentosDisponiveis"
        Me.cmbRecebimentosDisponiveis.Size = New System.Drawing.Size(271, 21)
        Me.cmbRecebimentosDisponiveis.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(6, 183)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(247, 15)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Recebimentos Processados/Cancelados : "
        '
        'btnEmitir
        '
        Me.btnEmitir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnEmitir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnEmitir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEmitir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnEmitir.CorFonte = System.Drawing.Color.Navy
        Me.btnEmitir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnEmitir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnEmitir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnEmitir.CorFrente1 = System.Drawing.Color.White
        Me.btnEmitir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnEmitir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnEmitir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnEmitir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnEmitir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnEmitir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnEmitir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnEmitir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnEmitir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnEmitir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnEmitir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnEmitir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnEmitir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnEmitir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnEmitir.CorSombraHover = System.Drawing.Color.White
        Me.btnEmitir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEmitir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEmitir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEmitir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnEmitir.Imagem = My.Resources.Resources.Impressora
        Me.btnEmitir.Location = New System.Drawing.Point(455, 443)
        Me.btnEmitir.Name = "btnEmitir"
        Me.btnEmitir.RedimensionarImagem = True
        Me.btnEmitir.Size = New System.Drawing.Size(91, 31)
        Me.btnEmitir.TabIndex = 6
        Me.btnEmitir.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnEmitir.Texto = "&Emitir"
        '
        'btnAdicionar
        '
        Me.btnAdicionar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnAdicionar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnAdicionar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdicionar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAdicionar.CorFonte = System.Drawing.Color.Navy
        Me.btnAdicionar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnAdicionar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnAdicionar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnAdicionar.CorFrente1 = System.Drawing.Color.White
        Me.btnAdicionar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnAdicionar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnAdicionar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnAdicionar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnAdicionar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnAdicionar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnAdicionar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnAdicionar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnAdicionar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnAdicionar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnAdicionar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnAdicionar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAdicionar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnAdicionar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnAdicionar.CorSombraHover = System.Drawing.Color.White
        Me.btnAdicionar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdicionar.Imagem = My.Resources.Resources.Adicionar
        Me.btnAdicionar.Location = New System.Drawing.Point(240, 443)
        Me.btnAdicionar.Name = "btnAdicionar"
        Me.btnAdicionar.RedimensionarImagem = True
        Me.btnAdicionar.Size = New System.Drawing.Size(93, 31)
        Me.btnAdicionar.TabIndex = 5
        Me.btnAdicionar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnAdicionar.Texto = "     &Adicionar"
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.btnCancelar.Imagem = My.Resources.Resources.document_delete
        Me.btnCancelar.Location = New System.Drawing.Point(19, 443)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(101, 31)
        Me.btnCancelar.TabIndex = 4
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "   Canc&elar"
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
        Me.Titulo1.Size = New System.Drawing.Size(577, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Recebimentos Diversos"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'txtValor
        '
        Me.txtValor.Location = New System.Drawing.Point(411, 146)
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(100, 20)
        Me.txtValor.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(15, 400)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 15)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Total:"
        '
        'txtTotal
        '
        Me.txtTotal.AutoSize = True
        Me.txtTotal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtTotal.Location = New System.Drawing.Point(58, 400)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(0, 15)
        Me.txtTotal.TabIndex = 52
        '
        'frmRecebimentoGeral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(583, 486)
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtValor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbRecebimentosDisponiveis)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnEmitir)
        Me.Controls.Add(Me.btnAdicionar)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.grdRecebimentos)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtNumeroDocumento)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Titulo1)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRecebimentoGeral"
        Me.Text = "frmRecebimentoGeral"
        CType(Me.grdRecebimentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents txtNumeroDocumento As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grdRecebimentos As System.Windows.Forms.DataGridView
    Friend WithEvents btnEmitir As sa_glo_Componentes.Botao
    Friend WithEvents btnAdicionar As sa_glo_Componentes.Botao
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbRecebimentosDisponiveis As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtValor As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTotal As System.Windows.Forms.Label
End Class
