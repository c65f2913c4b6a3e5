<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContingencia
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContingencia))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.grdContingencia = New System.Windows.Forms.DataGridView()
        Me.Sel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pdv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.operador = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.hora = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.obj = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mensagem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAmbiente = New System.Windows.Forms.Label()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.btnEmitir = New sa_glo_Componentes.Botao()
        Me.chkMarcar = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblQtdNotas = New System.Windows.Forms.Label()
        CType(Me.grdContingencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Titulo1
        '
        Me.Titulo1.BackColor = System.Drawing.Color.Navy
        Me.Titulo1.BordaAutomatica = True
        Me.Titulo1.ComMenu = False
        Me.Titulo1.Empresa = CType(0, Long)
        Me.Titulo1.ExibeLogotipo = True
        Me.Titulo1.ExibeRodape = True
        Me.Titulo1.Location = New System.Drawing.Point(3, 3)
        Me.Titulo1.Menu = Nothing
        Me.Titulo1.Name = "Titulo1"
        Me.Titulo1.RodapeXml = resources.GetString("Titulo1.RodapeXml")
        Me.Titulo1.Size = New System.Drawing.Size(984, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Notas com pendências"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'grdContingencia
        '
        Me.grdContingencia.AllowUserToAddRows = False
        Me.grdContingencia.AllowUserToDeleteRows = False
        Me.grdContingencia.AllowUserToResizeColumns = False
        Me.grdContingencia.AllowUserToResizeRows = False
        Me.grdContingencia.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdContingencia.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Sel, Me.pdv, Me.nota, Me.status, Me.operador, Me.valor, Me.data, Me.hora, Me.obj, Me.mensagem})
        Me.grdContingencia.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnF2
        Me.grdContingencia.Location = New System.Drawing.Point(14, 82)
        Me.grdContingencia.MultiSelect = False
        Me.grdContingencia.Name = "grdContingencia"
        Me.grdContingencia.RowHeadersVisible = False
        Me.grdContingencia.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdContingencia.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdContingencia.Size = New System.Drawing.Size(956, 341)
        Me.grdContingencia.TabIndex = 4
        '
        'Sel
        '
        Me.Sel.Frozen = True
        Me.Sel.HeaderText = "Sel."
        Me.Sel.Name = "Sel"
        Me.Sel.Width = 40
        '
        'pdv
        '
        Me.pdv.Frozen = True
        Me.pdv.HeaderText = "Num. PDV"
        Me.pdv.Name = "pdv"
        Me.pdv.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'nota
        '
        Me.nota.HeaderText = "Num. Nota"
        Me.nota.Name = "nota"
        Me.nota.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'status
        '
        Me.status.HeaderText = "Status"
        Me.status.Name = "status"
        Me.status.ReadOnly = True
        '
        'operador
        '
        Me.operador.HeaderText = "Operador"
        Me.operador.Name = "operador"
        Me.operador.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'valor
        '
        Me.valor.HeaderText = "Valor"
        Me.valor.Name = "valor"
        Me.valor.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'data
        '
        Me.data.HeaderText = "Data"
        Me.data.Name = "data"
        Me.data.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'hora
        '
        Me.hora.HeaderText = "Hora"
        Me.hora.Name = "hora"
        Me.hora.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'obj
        '
        Me.obj.HeaderText = ""
        Me.obj.Name = "obj"
        Me.obj.Visible = False
        '
        'mensagem
        '
        Me.mensagem.HeaderText = "Mensagem"
        Me.mensagem.Name = "mensagem"
        Me.mensagem.Width = 350
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 444)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Ambiente:"
        '
        'lblAmbiente
        '
        Me.lblAmbiente.AutoSize = True
        Me.lblAmbiente.Location = New System.Drawing.Point(82, 444)
        Me.lblAmbiente.Name = "lblAmbiente"
        Me.lblAmbiente.Size = New System.Drawing.Size(62, 15)
        Me.lblAmbiente.TabIndex = 6
        Me.lblAmbiente.Text = "Produção"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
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
        Me.btnSair.Imagem = Global.calnoTec.My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(857, 444)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(110, 31)
        Me.btnSair.TabIndex = 3
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(20, 20)
        Me.btnSair.Texto = "    &Sair"
        '
        'btnEmitir
        '
        Me.btnEmitir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Centro
        Me.btnEmitir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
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
        Me.btnEmitir.Imagem = Global.calnoTec.My.Resources.Resources.Ok
        Me.btnEmitir.Location = New System.Drawing.Point(730, 444)
        Me.btnEmitir.Name = "btnEmitir"
        Me.btnEmitir.RedimensionarImagem = True
        Me.btnEmitir.Size = New System.Drawing.Size(110, 31)
        Me.btnEmitir.TabIndex = 2
        Me.btnEmitir.TamnhoImagem = New System.Drawing.Size(24, 24)
        Me.btnEmitir.Texto = "      Processar"
        '
        'chkMarcar
        '
        Me.chkMarcar.AutoSize = True
        Me.chkMarcar.Location = New System.Drawing.Point(15, 63)
        Me.chkMarcar.Name = "chkMarcar"
        Me.chkMarcar.Size = New System.Drawing.Size(177, 19)
        Me.chkMarcar.TabIndex = 7
        Me.chkMarcar.Text = "Marcar / Desmarcar Todos"
        Me.chkMarcar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(167, 444)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Qtd. Notas:"
        '
        'lblQtdNotas
        '
        Me.lblQtdNotas.AutoSize = True
        Me.lblQtdNotas.Location = New System.Drawing.Point(240, 444)
        Me.lblQtdNotas.Name = "lblQtdNotas"
        Me.lblQtdNotas.Size = New System.Drawing.Size(21, 15)
        Me.lblQtdNotas.TabIndex = 9
        Me.lblQtdNotas.Text = "69"
        '
        'frmContingencia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(990, 505)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblQtdNotas)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkMarcar)
        Me.Controls.Add(Me.lblAmbiente)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grdContingencia)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.btnEmitir)
        Me.Controls.Add(Me.Titulo1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmContingencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmContingencia"
        CType(Me.grdContingencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents btnEmitir As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents grdContingencia As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents lblAmbiente As Label
    Friend WithEvents Sel As DataGridViewCheckBoxColumn
    Friend WithEvents pdv As DataGridViewTextBoxColumn
    Friend WithEvents nota As DataGridViewTextBoxColumn
    Friend WithEvents status As DataGridViewTextBoxColumn
    Friend WithEvents operador As DataGridViewTextBoxColumn
    Friend WithEvents valor As DataGridViewTextBoxColumn
    Friend WithEvents data As DataGridViewTextBoxColumn
    Friend WithEvents hora As DataGridViewTextBoxColumn
    Friend WithEvents obj As DataGridViewTextBoxColumn
    Friend WithEvents mensagem As DataGridViewTextBoxColumn
    Friend WithEvents chkMarcar As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblQtdNotas As Label
End Class
