<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecaoEmpresa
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
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.lblMensagem = New System.Windows.Forms.Label()
        Me.radTodas = New System.Windows.Forms.RadioButton()
        Me.radSelecionar = New System.Windows.Forms.RadioButton()
        Me.txtEmpresas = New System.Windows.Forms.TextBox()
        Me.chkReplicarPreco = New System.Windows.Forms.CheckBox()
        Me.chkReplicarDisponibilidade = New System.Windows.Forms.CheckBox()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.lblEmpresas = New System.Windows.Forms.Label()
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
        Me.Titulo1.Size = New System.Drawing.Size(367, 32)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Seleção de Empresas"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'lblMensagem
        '
        Me.lblMensagem.AutoSize = True
        Me.lblMensagem.Location = New System.Drawing.Point(12, 38)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(225, 15)
        Me.lblMensagem.TabIndex = 1
        Me.lblMensagem.Text = "Empresas para replicar as alterações:"
        '
        'radTodas
        '
        Me.radTodas.AutoSize = True
        Me.radTodas.Checked = True
        Me.radTodas.Location = New System.Drawing.Point(12, 63)
        Me.radTodas.Name = "radTodas"
        Me.radTodas.Size = New System.Drawing.Size(62, 19)
        Me.radTodas.TabIndex = 2
        Me.radTodas.TabStop = True
        Me.radTodas.Text = "Todas:"
        Me.radTodas.UseVisualStyleBackColor = True
        '
        'radSelecionar
        '
        Me.radSelecionar.AutoSize = True
        Me.radSelecionar.Location = New System.Drawing.Point(12, 88)
        Me.radSelecionar.Name = "radSelecionar"
        Me.radSelecionar.Size = New System.Drawing.Size(89, 19)
        Me.radSelecionar.TabIndex = 3
        Me.radSelecionar.Text = "Selecionar:"
        Me.radSelecionar.UseVisualStyleBackColor = True
        '
        'txtEmpresas
        '
        Me.txtEmpresas.Enabled = False
        Me.txtEmpresas.Location = New System.Drawing.Point(107, 87)
        Me.txtEmpresas.Name = "txtEmpresas"
        Me.txtEmpresas.Size = New System.Drawing.Size(247, 21)
        Me.txtEmpresas.TabIndex = 4
        '
        'chkReplicarPreco
        '
        Me.chkReplicarPreco.AutoSize = True
        Me.chkReplicarPreco.Location = New System.Drawing.Point(12, 113)
        Me.chkReplicarPreco.Name = "chkReplicarPreco"
        Me.chkReplicarPreco.Size = New System.Drawing.Size(110, 19)
        Me.chkReplicarPreco.TabIndex = 5
        Me.chkReplicarPreco.Text = "Replicar Preço"
        Me.chkReplicarPreco.UseVisualStyleBackColor = True
        '
        'chkReplicarDisponibilidade
        '
        Me.chkReplicarDisponibilidade.AutoSize = True
        Me.chkReplicarDisponibilidade.Location = New System.Drawing.Point(128, 113)
        Me.chkReplicarDisponibilidade.Name = "chkReplicarDisponibilidade"
        Me.chkReplicarDisponibilidade.Size = New System.Drawing.Size(162, 19)
        Me.chkReplicarDisponibilidade.TabIndex = 6
        Me.chkReplicarDisponibilidade.Text = "Replicar Disponibilidade"
        Me.chkReplicarDisponibilidade.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnOk.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnOk.CorFonte = System.Drawing.Color.Navy
        Me.btnOk.CorFonteClick = System.Drawing.Color.Navy
        Me.btnOk.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnOk.CorFonteHover = System.Drawing.Color.Navy
        Me.btnOk.CorFrente1 = System.Drawing.Color.White
        Me.btnOk.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnOk.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnOk.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnOk.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnOk.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnOk.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnOk.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnOk.CorFundo = System.Drawing.Color.DarkGray
        Me.btnOk.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnOk.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnOk.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnOk.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnOk.CorSombraClick = System.Drawing.Color.Gray
        Me.btnOk.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnOk.CorSombraHover = System.Drawing.Color.White
        Me.btnOk.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.Imagem = Global.sa_cad_Produto.My.Resources.Resources.Ok
        Me.btnOk.Location = New System.Drawing.Point(155, 139)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RedimensionarImagem = True
        Me.btnOk.Size = New System.Drawing.Size(100, 31)
        Me.btnOk.TabIndex = 34
        Me.btnOk.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnOk.Texto = "   &Ok"
        '
        'btnCancelar
        '
        Me.btnCancelar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnCancelar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnCancelar.Imagem = Global.sa_cad_Produto.My.Resources.Resources.Cancelar
        Me.btnCancelar.Location = New System.Drawing.Point(261, 139)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.RedimensionarImagem = True
        Me.btnCancelar.Size = New System.Drawing.Size(100, 31)
        Me.btnCancelar.TabIndex = 35
        Me.btnCancelar.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnCancelar.Texto = "   &Cancelar"
        '
        'lblEmpresas
        '
        Me.lblEmpresas.AutoSize = True
        Me.lblEmpresas.Location = New System.Drawing.Point(104, 65)
        Me.lblEmpresas.Name = "lblEmpresas"
        Me.lblEmpresas.Size = New System.Drawing.Size(105, 15)
        Me.lblEmpresas.TabIndex = 36
        Me.lblEmpresas.Text = "1, 2, 3, 4, 5, 6, 7, 9"
        '
        'frmSelecaoEmpresa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(373, 178)
        Me.Controls.Add(Me.lblEmpresas)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.chkReplicarDisponibilidade)
        Me.Controls.Add(Me.chkReplicarPreco)
        Me.Controls.Add(Me.txtEmpresas)
        Me.Controls.Add(Me.radSelecionar)
        Me.Controls.Add(Me.radTodas)
        Me.Controls.Add(Me.lblMensagem)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmSelecaoEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents lblMensagem As System.Windows.Forms.Label
    Friend WithEvents radTodas As System.Windows.Forms.RadioButton
    Friend WithEvents radSelecionar As System.Windows.Forms.RadioButton
    Friend WithEvents txtEmpresas As System.Windows.Forms.TextBox
    Friend WithEvents chkReplicarPreco As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplicarDisponibilidade As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao
    Friend WithEvents lblEmpresas As System.Windows.Forms.Label
End Class
