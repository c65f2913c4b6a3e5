<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuplicatas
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grdDuplicatas = New System.Windows.Forms.DataGridView()
        Me.Parcela = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dias = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DiaSemana = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txQtdParcelas = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dpDataInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txValorTotalDuplicatas = New System.Windows.Forms.TextBox()
        Me.txValorTotalPedido = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dpDataDuplicata = New System.Windows.Forms.DateTimePicker()
        Me.txDiasDuplicata = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txValorDuplicata = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txDiferenca = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txPeriodicidade = New System.Windows.Forms.MaskedTextBox()
        Me.btSair = New sa_glo_Componentes.Botao()
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        CType(Me.grdDuplicatas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdDuplicatas
        '
        Me.grdDuplicatas.AllowUserToAddRows = False
        Me.grdDuplicatas.AllowUserToDeleteRows = False
        Me.grdDuplicatas.AllowUserToOrderColumns = True
        Me.grdDuplicatas.BackgroundColor = System.Drawing.Color.White
        Me.grdDuplicatas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdDuplicatas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Parcela, Me.Dias, Me.Data, Me.Valor, Me.DiaSemana})
        Me.grdDuplicatas.Location = New System.Drawing.Point(12, 66)
        Me.grdDuplicatas.Name = "grdDuplicatas"
        Me.grdDuplicatas.ReadOnly = True
        Me.grdDuplicatas.Size = New System.Drawing.Size(514, 271)
        Me.grdDuplicatas.TabIndex = 2
        '
        'Parcela
        '
        Me.Parcela.Frozen = True
        Me.Parcela.HeaderText = "Parcela"
        Me.Parcela.Name = "Parcela"
        Me.Parcela.ReadOnly = True
        Me.Parcela.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Parcela.Width = 60
        '
        'Dias
        '
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.Format = "N0"
        Me.Dias.DefaultCellStyle = DataGridViewCellStyle1
        Me.Dias.HeaderText = "Dias"
        Me.Dias.Name = "Dias"
        Me.Dias.ReadOnly = True
        Me.Dias.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Dias.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Dias.Width = 50
        '
        'Data
        '
        DataGridViewCellStyle2.Format = "d"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.Data.DefaultCellStyle = DataGridViewCellStyle2
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Data.Width = 80
        '
        'Valor
        '
        DataGridViewCellStyle3.Format = "C2"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Valor.DefaultCellStyle = DataGridViewCellStyle3
        Me.Valor.HeaderText = "Valor"
        Me.Valor.Name = "Valor"
        Me.Valor.ReadOnly = True
        Me.Valor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DiaSemana
        '
        Me.DiaSemana.HeaderText = "Dia da Semana"
        Me.DiaSemana.Name = "DiaSemana"
        Me.DiaSemana.ReadOnly = True
        Me.DiaSemana.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DiaSemana.Width = 150
        '
        'txQtdParcelas
        '
        Me.txQtdParcelas.ForeColor = System.Drawing.Color.Navy
        Me.txQtdParcelas.Location = New System.Drawing.Point(114, 40)
        Me.txQtdParcelas.Mask = "000"
        Me.txQtdParcelas.Name = "txQtdParcelas"
        Me.txQtdParcelas.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txQtdParcelas.Size = New System.Drawing.Size(48, 20)
        Me.txQtdParcelas.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(17, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 14)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Qtd. duplicatas:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(312, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 14)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Data de emissão:"
        '
        'dpDataInicial
        '
        Me.dpDataInicial.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dpDataInicial.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dpDataInicial.Enabled = False
        Me.dpDataInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpDataInicial.Location = New System.Drawing.Point(419, 40)
        Me.dpDataInicial.Name = "dpDataInicial"
        Me.dpDataInicial.Size = New System.Drawing.Size(105, 20)
        Me.dpDataInicial.TabIndex = 1
        Me.dpDataInicial.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(39, 372)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 14)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Valor do pedido:"
        '
        'txValorTotalDuplicatas
        '
        Me.txValorTotalDuplicatas.BackColor = System.Drawing.Color.White
        Me.txValorTotalDuplicatas.ForeColor = System.Drawing.Color.Navy
        Me.txValorTotalDuplicatas.Location = New System.Drawing.Point(413, 369)
        Me.txValorTotalDuplicatas.Name = "txValorTotalDuplicatas"
        Me.txValorTotalDuplicatas.ReadOnly = True
        Me.txValorTotalDuplicatas.Size = New System.Drawing.Size(89, 20)
        Me.txValorTotalDuplicatas.TabIndex = 15
        Me.txValorTotalDuplicatas.TabStop = False
        '
        'txValorTotalPedido
        '
        Me.txValorTotalPedido.BackColor = System.Drawing.Color.White
        Me.txValorTotalPedido.ForeColor = System.Drawing.Color.Navy
        Me.txValorTotalPedido.Location = New System.Drawing.Point(165, 369)
        Me.txValorTotalPedido.Name = "txValorTotalPedido"
        Me.txValorTotalPedido.ReadOnly = True
        Me.txValorTotalPedido.Size = New System.Drawing.Size(89, 20)
        Me.txValorTotalPedido.TabIndex = 6
        Me.txValorTotalPedido.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(260, 372)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(147, 14)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Valor total das duplicatas:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(180, 346)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 14)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Data:"
        '
        'dpDataDuplicata
        '
        Me.dpDataDuplicata.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dpDataDuplicata.CalendarTitleForeColor = System.Drawing.Color.Navy
        Me.dpDataDuplicata.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpDataDuplicata.Location = New System.Drawing.Point(219, 343)
        Me.dpDataDuplicata.Name = "dpDataDuplicata"
        Me.dpDataDuplicata.Size = New System.Drawing.Size(105, 20)
        Me.dpDataDuplicata.TabIndex = 4
        '
        'txDiasDuplicata
        '
        Me.txDiasDuplicata.ForeColor = System.Drawing.Color.Navy
        Me.txDiasDuplicata.Location = New System.Drawing.Point(130, 343)
        Me.txDiasDuplicata.Mask = "0000"
        Me.txDiasDuplicata.Name = "txDiasDuplicata"
        Me.txDiasDuplicata.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txDiasDuplicata.Size = New System.Drawing.Size(44, 20)
        Me.txDiasDuplicata.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(39, 346)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 14)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Duplicata: Dias:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(330, 346)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 14)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Valor:"
        '
        'txValorDuplicata
        '
        Me.txValorDuplicata.Location = New System.Drawing.Point(413, 343)
        Me.txValorDuplicata.Name = "txValorDuplicata"
        Me.txValorDuplicata.Size = New System.Drawing.Size(89, 20)
        Me.txValorDuplicata.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(39, 398)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 14)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Diferença:"
        '
        'txDiferenca
        '
        Me.txDiferenca.BackColor = System.Drawing.Color.White
        Me.txDiferenca.ForeColor = System.Drawing.Color.Navy
        Me.txDiferenca.Location = New System.Drawing.Point(165, 395)
        Me.txDiferenca.Name = "txDiferenca"
        Me.txDiferenca.ReadOnly = True
        Me.txDiferenca.Size = New System.Drawing.Size(89, 20)
        Me.txDiferenca.TabIndex = 26
        Me.txDiferenca.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(168, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(85, 14)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Períodicidade:"
        '
        'txPeriodicidade
        '
        Me.txPeriodicidade.ForeColor = System.Drawing.Color.Navy
        Me.txPeriodicidade.Location = New System.Drawing.Point(259, 40)
        Me.txPeriodicidade.Mask = "000"
        Me.txPeriodicidade.Name = "txPeriodicidade"
        Me.txPeriodicidade.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txPeriodicidade.Size = New System.Drawing.Size(48, 20)
        Me.txPeriodicidade.TabIndex = 1
        Me.txPeriodicidade.Text = "30"
        '
        'btSair
        '
        Me.btSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btSair.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btSair.Imagem = My.Resources.Resources.Ok
        Me.btSair.Location = New System.Drawing.Point(415, 398)
        Me.btSair.Name = "btSair"
        Me.btSair.RedimensionarImagem = True
        Me.btSair.Size = New System.Drawing.Size(115, 33)
        Me.btSair.TabIndex = 6
        Me.btSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btSair.Texto = "  &Ok"
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = 0
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.Size = New System.Drawing.Size(534, 32)
        Me.Titulo1.TabIndex = 30
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Duplicatas"
        Me.Titulo1.TituloMenor = True
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'frmDuplicatas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(540, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.Titulo1)
        Me.Controls.Add(Me.txPeriodicidade)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txDiferenca)
        Me.Controls.Add(Me.txValorDuplicata)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txDiasDuplicata)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dpDataDuplicata)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txValorTotalPedido)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txValorTotalDuplicatas)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dpDataInicial)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txQtdParcelas)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btSair)
        Me.Controls.Add(Me.grdDuplicatas)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmDuplicatas"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Duplicatas"
        CType(Me.grdDuplicatas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btSair As sa_glo_Componentes.Botao
    Friend WithEvents grdDuplicatas As System.Windows.Forms.DataGridView
    Friend WithEvents txQtdParcelas As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dpDataInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txValorTotalDuplicatas As System.Windows.Forms.TextBox
    Friend WithEvents txValorTotalPedido As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Parcela As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Dias As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Valor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DiaSemana As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dpDataDuplicata As System.Windows.Forms.DateTimePicker
    Friend WithEvents txDiasDuplicata As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txValorDuplicata As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txDiferenca As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txPeriodicidade As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
End Class
