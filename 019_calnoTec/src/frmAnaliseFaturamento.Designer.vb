<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnaliseFaturamento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnaliseFaturamento))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grdNotasAnalise = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnPesquisar = New sa_glo_Componentes.Botao()
        Me.dtpDtFim = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpDtIni = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblValorTotalValido = New System.Windows.Forms.Label()
        Me.lblValorTotalPendente = New System.Windows.Forms.Label()
        Me.lblTotalPendentes = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblTotalNotas = New System.Windows.Forms.Label()
        Me.lblNotasValidas = New System.Windows.Forms.Label()
        Me.lblValorTotalFaturado = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pdv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.hora = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cpfcnpj = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mensagem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdNotasAnalise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(881, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Análise de Faturamento"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grdNotasAnalise
        '
        Me.grdNotasAnalise.AllowUserToAddRows = False
        Me.grdNotasAnalise.AllowUserToDeleteRows = False
        Me.grdNotasAnalise.BackgroundColor = System.Drawing.Color.White
        Me.grdNotasAnalise.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNotasAnalise.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.nota, Me.pdv, Me.status, Me.valor, Me.data, Me.hora, Me.cpfcnpj, Me.mensagem})
        Me.grdNotasAnalise.Location = New System.Drawing.Point(12, 172)
        Me.grdNotasAnalise.Name = "grdNotasAnalise"
        Me.grdNotasAnalise.ReadOnly = True
        Me.grdNotasAnalise.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdNotasAnalise.Size = New System.Drawing.Size(863, 312)
        Me.grdNotasAnalise.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnPesquisar)
        Me.GroupBox1.Controls.Add(Me.dtpDtFim)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtpDtIni)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(524, 104)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filtros"
        '
        'btnPesquisar
        '
        Me.btnPesquisar.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnPesquisar.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnPesquisar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnPesquisar.CorFonte = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteClick = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFonteHover = System.Drawing.Color.Navy
        Me.btnPesquisar.CorFrente1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnPesquisar.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnPesquisar.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnPesquisar.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnPesquisar.CorFundo = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnPesquisar.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnPesquisar.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPesquisar.CorSombraClick = System.Drawing.Color.Gray
        Me.btnPesquisar.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnPesquisar.CorSombraHover = System.Drawing.Color.White
        Me.btnPesquisar.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnPesquisar.Imagem = CType(resources.GetObject("btnPesquisar.Imagem"), System.Drawing.Image)
        Me.btnPesquisar.Location = New System.Drawing.Point(405, 65)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.RedimensionarImagem = True
        Me.btnPesquisar.Size = New System.Drawing.Size(113, 33)
        Me.btnPesquisar.TabIndex = 4
        Me.btnPesquisar.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnPesquisar.Texto = "       &Pesquisar"
        '
        'dtpDtFim
        '
        Me.dtpDtFim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDtFim.Location = New System.Drawing.Point(241, 20)
        Me.dtpDtFim.Name = "dtpDtFim"
        Me.dtpDtFim.Size = New System.Drawing.Size(86, 21)
        Me.dtpDtFim.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(217, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "à"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Data de Emissão :"
        '
        'dtpDtIni
        '
        Me.dtpDtIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDtIni.Location = New System.Drawing.Point(120, 20)
        Me.dtpDtIni.Name = "dtpDtIni"
        Me.dtpDtIni.Size = New System.Drawing.Size(86, 21)
        Me.dtpDtIni.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblValorTotalValido)
        Me.GroupBox2.Controls.Add(Me.lblValorTotalPendente)
        Me.GroupBox2.Controls.Add(Me.lblTotalPendentes)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.lblTotalNotas)
        Me.GroupBox2.Controls.Add(Me.lblNotasValidas)
        Me.GroupBox2.Controls.Add(Me.lblValorTotalFaturado)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(542, 62)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(333, 104)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Relatório"
        '
        'lblValorTotalValido
        '
        Me.lblValorTotalValido.AutoSize = True
        Me.lblValorTotalValido.Location = New System.Drawing.Point(187, 50)
        Me.lblValorTotalValido.Name = "lblValorTotalValido"
        Me.lblValorTotalValido.Size = New System.Drawing.Size(63, 15)
        Me.lblValorTotalValido.TabIndex = 11
        Me.lblValorTotalValido.Text = "R$ 580,55"
        '
        'lblValorTotalPendente
        '
        Me.lblValorTotalPendente.AutoSize = True
        Me.lblValorTotalPendente.Location = New System.Drawing.Point(187, 76)
        Me.lblValorTotalPendente.Name = "lblValorTotalPendente"
        Me.lblValorTotalPendente.Size = New System.Drawing.Size(63, 15)
        Me.lblValorTotalPendente.TabIndex = 10
        Me.lblValorTotalPendente.Text = "R$ 580,55"
        '
        'lblTotalPendentes
        '
        Me.lblTotalPendentes.AutoSize = True
        Me.lblTotalPendentes.Location = New System.Drawing.Point(140, 76)
        Me.lblTotalPendentes.Name = "lblTotalPendentes"
        Me.lblTotalPendentes.Size = New System.Drawing.Size(21, 15)
        Me.lblTotalPendentes.TabIndex = 7
        Me.lblTotalPendentes.Text = "25"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 15)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Notas Pendentes:"
        '
        'lblTotalNotas
        '
        Me.lblTotalNotas.AutoSize = True
        Me.lblTotalNotas.Location = New System.Drawing.Point(140, 26)
        Me.lblTotalNotas.Name = "lblTotalNotas"
        Me.lblTotalNotas.Size = New System.Drawing.Size(21, 15)
        Me.lblTotalNotas.TabIndex = 5
        Me.lblTotalNotas.Text = "50"
        '
        'lblNotasValidas
        '
        Me.lblNotasValidas.AutoSize = True
        Me.lblNotasValidas.Location = New System.Drawing.Point(140, 50)
        Me.lblNotasValidas.Name = "lblNotasValidas"
        Me.lblNotasValidas.Size = New System.Drawing.Size(21, 15)
        Me.lblNotasValidas.TabIndex = 4
        Me.lblNotasValidas.Text = "25"
        '
        'lblValorTotalFaturado
        '
        Me.lblValorTotalFaturado.AutoSize = True
        Me.lblValorTotalFaturado.Location = New System.Drawing.Point(187, 25)
        Me.lblValorTotalFaturado.Name = "lblValorTotalFaturado"
        Me.lblValorTotalFaturado.Size = New System.Drawing.Size(63, 15)
        Me.lblValorTotalFaturado.TabIndex = 3
        Me.lblValorTotalFaturado.Text = "R$ 500,55"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 15)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Notas Válidas:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Quantidade de Notas:"
        '
        'nota
        '
        Me.nota.DataPropertyName = "nota"
        Me.nota.HeaderText = "Num. Nota"
        Me.nota.Name = "nota"
        Me.nota.ReadOnly = True
        '
        'pdv
        '
        Me.pdv.DataPropertyName = "pdv"
        Me.pdv.HeaderText = "Num. PDV"
        Me.pdv.Name = "pdv"
        Me.pdv.ReadOnly = True
        '
        'status
        '
        Me.status.DataPropertyName = "status"
        Me.status.HeaderText = "Status"
        Me.status.Name = "status"
        Me.status.ReadOnly = True
        '
        'valor
        '
        Me.valor.DataPropertyName = "valor"
        Me.valor.HeaderText = "Valor"
        Me.valor.Name = "valor"
        Me.valor.ReadOnly = True
        '
        'data
        '
        Me.data.DataPropertyName = "data"
        Me.data.HeaderText = "Data"
        Me.data.Name = "data"
        Me.data.ReadOnly = True
        '
        'hora
        '
        Me.hora.DataPropertyName = "hora"
        Me.hora.HeaderText = "Hora"
        Me.hora.Name = "hora"
        Me.hora.ReadOnly = True
        '
        'cpfcnpj
        '
        Me.cpfcnpj.DataPropertyName = "cpfcnpj"
        Me.cpfcnpj.HeaderText = "CPF/CNPJ"
        Me.cpfcnpj.Name = "cpfcnpj"
        Me.cpfcnpj.ReadOnly = True
        '
        'mensagem
        '
        Me.mensagem.DataPropertyName = "mensagem"
        Me.mensagem.HeaderText = "Mensagem"
        Me.mensagem.Name = "mensagem"
        Me.mensagem.ReadOnly = True
        '
        'frmAnaliseFaturamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(887, 538)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdNotasAnalise)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmAnaliseFaturamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmGerenciaVendas"
        CType(Me.grdNotasAnalise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grdNotasAnalise As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPesquisar As sa_glo_Componentes.Botao
    Friend WithEvents dtpDtFim As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpDtIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblValorTotalValido As System.Windows.Forms.Label
    Friend WithEvents lblValorTotalPendente As System.Windows.Forms.Label
    Friend WithEvents lblTotalPendentes As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblTotalNotas As System.Windows.Forms.Label
    Friend WithEvents lblNotasValidas As System.Windows.Forms.Label
    Friend WithEvents lblValorTotalFaturado As System.Windows.Forms.Label
    Friend WithEvents nota As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pdv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents valor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents hora As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cpfcnpj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mensagem As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
