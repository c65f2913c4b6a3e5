<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuplicatas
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDuplicatas))
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.grpDataVencimento = New System.Windows.Forms.GroupBox()
        Me.dtpDataVencFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpDataVencInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.grpDataPagamento = New System.Windows.Forms.GroupBox()
        Me.dtpDataPagtoFinal = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpDataPagtoInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpSituacao = New System.Windows.Forms.GroupBox()
        Me.chkDevolvida = New System.Windows.Forms.CheckBox()
        Me.chkEnviaBanco = New System.Windows.Forms.CheckBox()
        Me.chkPagaParcial = New System.Windows.Forms.CheckBox()
        Me.chkCancelada = New System.Windows.Forms.CheckBox()
        Me.chkLiquidada = New System.Windows.Forms.CheckBox()
        Me.chkAberta = New System.Windows.Forms.CheckBox()
        Me.btnSimulação = New sa_glo_Componentes.Botao()
        Me.btnConsulta = New sa_glo_Componentes.Botao()
        Me.rbnDataVencimento = New System.Windows.Forms.RadioButton()
        Me.rbnDataPagamento = New System.Windows.Forms.RadioButton()
        Me.grpDataVencimento.SuspendLayout()
        Me.grpDataPagamento.SuspendLayout()
        Me.grpSituacao.SuspendLayout()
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
        Me.Titulo.Size = New System.Drawing.Size(347, 53)
        Me.Titulo.TabIndex = 0
        Me.Titulo.TabStop = False
        Me.Titulo.TamanhoAutomatico = True
        Me.Titulo.Texto = ""
        Me.Titulo.Titulo = "Cliente - Duplicatas"
        Me.Titulo.TituloMenor = False
        Me.Titulo.Usuario = ""
        Me.Titulo.Versao = ""
        '
        'grpDataVencimento
        '
        Me.grpDataVencimento.Controls.Add(Me.dtpDataVencFinal)
        Me.grpDataVencimento.Controls.Add(Me.Label1)
        Me.grpDataVencimento.Controls.Add(Me.dtpDataVencInicial)
        Me.grpDataVencimento.Controls.Add(Me.Label24)
        Me.grpDataVencimento.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDataVencimento.ForeColor = System.Drawing.Color.Navy
        Me.grpDataVencimento.Location = New System.Drawing.Point(23, 62)
        Me.grpDataVencimento.Name = "grpDataVencimento"
        Me.grpDataVencimento.Size = New System.Drawing.Size(152, 73)
        Me.grpDataVencimento.TabIndex = 1
        Me.grpDataVencimento.TabStop = False
        Me.grpDataVencimento.Text = "Data Vencimento"
        '
        'dtpDataVencFinal
        '
        Me.dtpDataVencFinal.CustomFormat = ""
        Me.dtpDataVencFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataVencFinal.Location = New System.Drawing.Point(50, 41)
        Me.dtpDataVencFinal.Name = "dtpDataVencFinal"
        Me.dtpDataVencFinal.Size = New System.Drawing.Size(91, 21)
        Me.dtpDataVencFinal.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 15)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Final"
        '
        'dtpDataVencInicial
        '
        Me.dtpDataVencInicial.CustomFormat = ""
        Me.dtpDataVencInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataVencInicial.Location = New System.Drawing.Point(50, 15)
        Me.dtpDataVencInicial.Name = "dtpDataVencInicial"
        Me.dtpDataVencInicial.Size = New System.Drawing.Size(91, 21)
        Me.dtpDataVencInicial.TabIndex = 1
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 15)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Inicial"
        '
        'grpDataPagamento
        '
        Me.grpDataPagamento.Controls.Add(Me.dtpDataPagtoFinal)
        Me.grpDataPagamento.Controls.Add(Me.Label2)
        Me.grpDataPagamento.Controls.Add(Me.dtpDataPagtoInicial)
        Me.grpDataPagamento.Controls.Add(Me.Label3)
        Me.grpDataPagamento.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDataPagamento.ForeColor = System.Drawing.Color.Navy
        Me.grpDataPagamento.Location = New System.Drawing.Point(193, 62)
        Me.grpDataPagamento.Name = "grpDataPagamento"
        Me.grpDataPagamento.Size = New System.Drawing.Size(151, 73)
        Me.grpDataPagamento.TabIndex = 2
        Me.grpDataPagamento.TabStop = False
        Me.grpDataPagamento.Text = "Data Pagamento"
        '
        'dtpDataPagtoFinal
        '
        Me.dtpDataPagtoFinal.CustomFormat = ""
        Me.dtpDataPagtoFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataPagtoFinal.Location = New System.Drawing.Point(50, 41)
        Me.dtpDataPagtoFinal.Name = "dtpDataPagtoFinal"
        Me.dtpDataPagtoFinal.Size = New System.Drawing.Size(91, 21)
        Me.dtpDataPagtoFinal.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 15)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "Final"
        '
        'dtpDataPagtoInicial
        '
        Me.dtpDataPagtoInicial.CustomFormat = ""
        Me.dtpDataPagtoInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataPagtoInicial.Location = New System.Drawing.Point(50, 15)
        Me.dtpDataPagtoInicial.Name = "dtpDataPagtoInicial"
        Me.dtpDataPagtoInicial.Size = New System.Drawing.Size(91, 21)
        Me.dtpDataPagtoInicial.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 15)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Inicial"
        '
        'grpSituacao
        '
        Me.grpSituacao.Controls.Add(Me.chkDevolvida)
        Me.grpSituacao.Controls.Add(Me.chkEnviaBanco)
        Me.grpSituacao.Controls.Add(Me.chkPagaParcial)
        Me.grpSituacao.Controls.Add(Me.chkCancelada)
        Me.grpSituacao.Controls.Add(Me.chkLiquidada)
        Me.grpSituacao.Controls.Add(Me.chkAberta)
        Me.grpSituacao.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSituacao.ForeColor = System.Drawing.Color.Navy
        Me.grpSituacao.Location = New System.Drawing.Point(12, 141)
        Me.grpSituacao.Name = "grpSituacao"
        Me.grpSituacao.Size = New System.Drawing.Size(203, 89)
        Me.grpSituacao.TabIndex = 3
        Me.grpSituacao.TabStop = False
        Me.grpSituacao.Text = "Situação"
        '
        'chkDevolvida
        '
        Me.chkDevolvida.AutoSize = True
        Me.chkDevolvida.Location = New System.Drawing.Point(6, 67)
        Me.chkDevolvida.Name = "chkDevolvida"
        Me.chkDevolvida.Size = New System.Drawing.Size(80, 19)
        Me.chkDevolvida.TabIndex = 5
        Me.chkDevolvida.Text = "Devolvida"
        Me.chkDevolvida.UseVisualStyleBackColor = True
        '
        'chkEnviaBanco
        '
        Me.chkEnviaBanco.AutoSize = True
        Me.chkEnviaBanco.Location = New System.Drawing.Point(99, 67)
        Me.chkEnviaBanco.Name = "chkEnviaBanco"
        Me.chkEnviaBanco.Size = New System.Drawing.Size(95, 19)
        Me.chkEnviaBanco.TabIndex = 6
        Me.chkEnviaBanco.Text = "Envia Banco"
        Me.chkEnviaBanco.UseVisualStyleBackColor = True
        '
        'chkPagaParcial
        '
        Me.chkPagaParcial.AutoSize = True
        Me.chkPagaParcial.Location = New System.Drawing.Point(99, 19)
        Me.chkPagaParcial.Name = "chkPagaParcial"
        Me.chkPagaParcial.Size = New System.Drawing.Size(98, 19)
        Me.chkPagaParcial.TabIndex = 2
        Me.chkPagaParcial.Text = "Paga Parcial"
        Me.chkPagaParcial.UseVisualStyleBackColor = True
        '
        'chkCancelada
        '
        Me.chkCancelada.AutoSize = True
        Me.chkCancelada.Location = New System.Drawing.Point(6, 43)
        Me.chkCancelada.Name = "chkCancelada"
        Me.chkCancelada.Size = New System.Drawing.Size(86, 19)
        Me.chkCancelada.TabIndex = 3
        Me.chkCancelada.Text = "Cancelada"
        Me.chkCancelada.UseVisualStyleBackColor = True
        '
        'chkLiquidada
        '
        Me.chkLiquidada.AutoSize = True
        Me.chkLiquidada.Location = New System.Drawing.Point(99, 43)
        Me.chkLiquidada.Name = "chkLiquidada"
        Me.chkLiquidada.Size = New System.Drawing.Size(81, 19)
        Me.chkLiquidada.TabIndex = 4
        Me.chkLiquidada.Text = "Liquidada"
        Me.chkLiquidada.UseVisualStyleBackColor = True
        '
        'chkAberta
        '
        Me.chkAberta.AutoSize = True
        Me.chkAberta.Location = New System.Drawing.Point(6, 19)
        Me.chkAberta.Name = "chkAberta"
        Me.chkAberta.Size = New System.Drawing.Size(64, 19)
        Me.chkAberta.TabIndex = 1
        Me.chkAberta.Text = "Aberta"
        Me.chkAberta.UseVisualStyleBackColor = True
        '
        'btnSimulação
        '
        Me.btnSimulação.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnSimulação.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnSimulação.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSimulação.CorFonte = System.Drawing.Color.Navy
        Me.btnSimulação.CorFonteClick = System.Drawing.Color.Navy
        Me.btnSimulação.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnSimulação.CorFonteHover = System.Drawing.Color.Navy
        Me.btnSimulação.CorFrente1 = System.Drawing.Color.White
        Me.btnSimulação.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnSimulação.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnSimulação.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnSimulação.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnSimulação.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnSimulação.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnSimulação.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnSimulação.CorFundo = System.Drawing.Color.DarkGray
        Me.btnSimulação.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnSimulação.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnSimulação.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnSimulação.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSimulação.CorSombraClick = System.Drawing.Color.Gray
        Me.btnSimulação.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnSimulação.CorSombraHover = System.Drawing.Color.White
        Me.btnSimulação.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSimulação.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSimulação.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSimulação.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSimulação.Imagem = Global.sa_cad_Cliente.My.Resources.Resources.houses
        Me.btnSimulação.Location = New System.Drawing.Point(241, 160)
        Me.btnSimulação.Name = "btnSimulação"
        Me.btnSimulação.RedimensionarImagem = True
        Me.btnSimulação.Size = New System.Drawing.Size(86, 27)
        Me.btnSimulação.TabIndex = 4
        Me.btnSimulação.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSimulação.Texto = "    Simulação"
        '
        'btnConsulta
        '
        Me.btnConsulta.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnConsulta.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnConsulta.Imagem = Global.sa_cad_Cliente.My.Resources.Resources.Pesquisar1
        Me.btnConsulta.Location = New System.Drawing.Point(241, 192)
        Me.btnConsulta.Name = "btnConsulta"
        Me.btnConsulta.RedimensionarImagem = True
        Me.btnConsulta.Size = New System.Drawing.Size(86, 27)
        Me.btnConsulta.TabIndex = 5
        Me.btnConsulta.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnConsulta.Texto = "Consulta"
        '
        'rbnDataVencimento
        '
        Me.rbnDataVencimento.AutoSize = True
        Me.rbnDataVencimento.Location = New System.Drawing.Point(12, 62)
        Me.rbnDataVencimento.Name = "rbnDataVencimento"
        Me.rbnDataVencimento.Size = New System.Drawing.Size(14, 13)
        Me.rbnDataVencimento.TabIndex = 6
        Me.rbnDataVencimento.TabStop = True
        Me.rbnDataVencimento.UseVisualStyleBackColor = True
        '
        'rbnDataPagamento
        '
        Me.rbnDataPagamento.AutoSize = True
        Me.rbnDataPagamento.Location = New System.Drawing.Point(182, 62)
        Me.rbnDataPagamento.Name = "rbnDataPagamento"
        Me.rbnDataPagamento.Size = New System.Drawing.Size(14, 13)
        Me.rbnDataPagamento.TabIndex = 7
        Me.rbnDataPagamento.TabStop = True
        Me.rbnDataPagamento.UseVisualStyleBackColor = True
        '
        'frmDuplicatas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(353, 252)
        Me.Controls.Add(Me.rbnDataPagamento)
        Me.Controls.Add(Me.rbnDataVencimento)
        Me.Controls.Add(Me.btnSimulação)
        Me.Controls.Add(Me.btnConsulta)
        Me.Controls.Add(Me.grpSituacao)
        Me.Controls.Add(Me.grpDataPagamento)
        Me.Controls.Add(Me.grpDataVencimento)
        Me.Controls.Add(Me.Titulo)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmDuplicatas"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDuplicatas"
        Me.grpDataVencimento.ResumeLayout(False)
        Me.grpDataVencimento.PerformLayout()
        Me.grpDataPagamento.ResumeLayout(False)
        Me.grpDataPagamento.PerformLayout()
        Me.grpSituacao.ResumeLayout(False)
        Me.grpSituacao.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents grpDataVencimento As System.Windows.Forms.GroupBox
    Friend WithEvents dtpDataVencFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpDataVencInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents grpDataPagamento As System.Windows.Forms.GroupBox
    Friend WithEvents dtpDataPagtoFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDataPagtoInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpSituacao As System.Windows.Forms.GroupBox
    Friend WithEvents chkDevolvida As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnviaBanco As System.Windows.Forms.CheckBox
    Friend WithEvents chkPagaParcial As System.Windows.Forms.CheckBox
    Friend WithEvents chkCancelada As System.Windows.Forms.CheckBox
    Friend WithEvents chkLiquidada As System.Windows.Forms.CheckBox
    Friend WithEvents chkAberta As System.Windows.Forms.CheckBox
    Friend WithEvents btnSimulação As sa_glo_Componentes.Botao
    Friend WithEvents btnConsulta As sa_glo_Componentes.Botao
    Friend WithEvents rbnDataVencimento As System.Windows.Forms.RadioButton
    Friend WithEvents rbnDataPagamento As System.Windows.Forms.RadioButton
End Class
