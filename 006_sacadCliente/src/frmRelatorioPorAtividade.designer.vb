<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRelatorioPorAtividade
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioPorAtividade))
        Me.Titulo1 = New sa_glo_Componentes.Titulo()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbAtvTodas = New System.Windows.Forms.RadioButton()
        Me.rbAtvSel = New System.Windows.Forms.RadioButton()
        Me.cbAtividades = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbQuebraAtv = New System.Windows.Forms.RadioButton()
        Me.rbQuebraClassABC = New System.Windows.Forms.RadioButton()
        Me.rbQuebraAtvClassABC = New System.Windows.Forms.RadioButton()
        Me.rbQuebraClassABCAtv = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chImprimeEnd = New System.Windows.Forms.CheckBox()
        Me.cbSituacaoCli = New System.Windows.Forms.ComboBox()
        Me.txtClassABC = New System.Windows.Forms.TextBox()
        Me.btnImprimir = New sa_glo_Componentes.Botao()
        Me.btnSair = New sa_glo_Componentes.Botao()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbOrdNome = New System.Windows.Forms.RadioButton()
        Me.rbOrdCodigo = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        Me.Titulo1.Size = New System.Drawing.Size(495, 53)
        Me.Titulo1.TabIndex = 0
        Me.Titulo1.TabStop = False
        Me.Titulo1.TamanhoAutomatico = True
        Me.Titulo1.Texto = ""
        Me.Titulo1.Titulo = "Relátorio de Cliente Por Atividade"
        Me.Titulo1.TituloMenor = False
        Me.Titulo1.Usuario = ""
        Me.Titulo1.Versao = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbAtividades)
        Me.GroupBox1.Controls.Add(Me.rbAtvSel)
        Me.GroupBox1.Controls.Add(Me.rbAtvTodas)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 82)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Atividades"
        '
        'rbAtvTodas
        '
        Me.rbAtvTodas.AutoSize = True
        Me.rbAtvTodas.Location = New System.Drawing.Point(6, 20)
        Me.rbAtvTodas.Name = "rbAtvTodas"
        Me.rbAtvTodas.Size = New System.Drawing.Size(59, 19)
        Me.rbAtvTodas.TabIndex = 0
        Me.rbAtvTodas.TabStop = True
        Me.rbAtvTodas.Text = "Todas"
        Me.rbAtvTodas.UseVisualStyleBackColor = True
        '
        'rbAtvSel
        '
        Me.rbAtvSel.AutoSize = True
        Me.rbAtvSel.Location = New System.Drawing.Point(6, 46)
        Me.rbAtvSel.Name = "rbAtvSel"
        Me.rbAtvSel.Size = New System.Drawing.Size(77, 19)
        Me.rbAtvSel.TabIndex = 1
        Me.rbAtvSel.TabStop = True
        Me.rbAtvSel.Text = "Atividade"
        Me.rbAtvSel.UseVisualStyleBackColor = True
        '
        'cbAtividades
        '
        Me.cbAtividades.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAtividades.FormattingEnabled = True
        Me.cbAtividades.Location = New System.Drawing.Point(90, 43)
        Me.cbAtividades.Name = "cbAtividades"
        Me.cbAtividades.Size = New System.Drawing.Size(176, 23)
        Me.cbAtividades.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbQuebraClassABCAtv)
        Me.GroupBox2.Controls.Add(Me.rbQuebraAtvClassABC)
        Me.GroupBox2.Controls.Add(Me.rbQuebraClassABC)
        Me.GroupBox2.Controls.Add(Me.rbQuebraAtv)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(290, 62)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(199, 96)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Quebra Por"
        '
        'rbQuebraAtv
        '
        Me.rbQuebraAtv.AutoSize = True
        Me.rbQuebraAtv.Location = New System.Drawing.Point(6, 15)
        Me.rbQuebraAtv.Name = "rbQuebraAtv"
        Me.rbQuebraAtv.Size = New System.Drawing.Size(77, 19)
        Me.rbQuebraAtv.TabIndex = 3
        Me.rbQuebraAtv.TabStop = True
        Me.rbQuebraAtv.Text = "Atividade"
        Me.rbQuebraAtv.UseVisualStyleBackColor = True
        '
        'rbQuebraClassABC
        '
        Me.rbQuebraClassABC.AutoSize = True
        Me.rbQuebraClassABC.Location = New System.Drawing.Point(6, 34)
        Me.rbQuebraClassABC.Name = "rbQuebraClassABC"
        Me.rbQuebraClassABC.Size = New System.Drawing.Size(129, 19)
        Me.rbQuebraClassABC.TabIndex = 4
        Me.rbQuebraClassABC.TabStop = True
        Me.rbQuebraClassABC.Text = "Classificação ABC"
        Me.rbQuebraClassABC.UseVisualStyleBackColor = True
        '
        'rbQuebraAtvClassABC
        '
        Me.rbQuebraAtvClassABC.AutoSize = True
        Me.rbQuebraAtvClassABC.Location = New System.Drawing.Point(6, 53)
        Me.rbQuebraAtvClassABC.Name = "rbQuebraAtvClassABC"
        Me.rbQuebraAtvClassABC.Size = New System.Drawing.Size(184, 19)
        Me.rbQuebraAtvClassABC.TabIndex = 5
        Me.rbQuebraAtvClassABC.TabStop = True
        Me.rbQuebraAtvClassABC.Text = "Atividade/Classificação ABC"
        Me.rbQuebraAtvClassABC.UseVisualStyleBackColor = True
        '
        'rbQuebraClassABCAtv
        '
        Me.rbQuebraClassABCAtv.AutoSize = True
        Me.rbQuebraClassABCAtv.Location = New System.Drawing.Point(6, 72)
        Me.rbQuebraClassABCAtv.Name = "rbQuebraClassABCAtv"
        Me.rbQuebraClassABCAtv.Size = New System.Drawing.Size(184, 19)
        Me.rbQuebraClassABCAtv.TabIndex = 6
        Me.rbQuebraClassABCAtv.TabStop = True
        Me.rbQuebraClassABCAtv.Text = "Classificação ABC/Atividade"
        Me.rbQuebraClassABCAtv.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 153)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Classificação ABC"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 181)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Situação do Cliente"
        '
        'chImprimeEnd
        '
        Me.chImprimeEnd.AutoSize = True
        Me.chImprimeEnd.Location = New System.Drawing.Point(12, 244)
        Me.chImprimeEnd.Name = "chImprimeEnd"
        Me.chImprimeEnd.Size = New System.Drawing.Size(130, 19)
        Me.chImprimeEnd.TabIndex = 5
        Me.chImprimeEnd.Text = "Imprime Endereço"
        Me.chImprimeEnd.UseVisualStyleBackColor = True
        '
        'cbSituacaoCli
        '
        Me.cbSituacaoCli.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSituacaoCli.FormattingEnabled = True
        Me.cbSituacaoCli.Location = New System.Drawing.Point(137, 178)
        Me.cbSituacaoCli.Name = "cbSituacaoCli"
        Me.cbSituacaoCli.Size = New System.Drawing.Size(147, 23)
        Me.cbSituacaoCli.TabIndex = 3
        '
        'txtClassABC
        '
        Me.txtClassABC.Location = New System.Drawing.Point(137, 150)
        Me.txtClassABC.Name = "txtClassABC"
        Me.txtClassABC.Size = New System.Drawing.Size(147, 21)
        Me.txtClassABC.TabIndex = 6
        '
        'btnImprimir
        '
        Me.btnImprimir.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
        Me.btnImprimir.AlinharTexto = sa_glo_Componentes.Botao.eAlinhar.Esquerda
        Me.btnImprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImprimir.CorFonte = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteClick = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteFocus = System.Drawing.Color.Navy
        Me.btnImprimir.CorFonteHover = System.Drawing.Color.Navy
        Me.btnImprimir.CorFrente1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrente2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteClick1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteClick2 = System.Drawing.Color.SteelBlue
        Me.btnImprimir.CorFrenteFocus1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteFocus2 = System.Drawing.Color.LightGray
        Me.btnImprimir.CorFrenteHover1 = System.Drawing.Color.White
        Me.btnImprimir.CorFrenteHover2 = System.Drawing.Color.LightBlue
        Me.btnImprimir.CorFundo = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoClick = System.Drawing.Color.CornflowerBlue
        Me.btnImprimir.CorFundoFocus = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorFundoHover = System.Drawing.Color.DarkGray
        Me.btnImprimir.CorSombra = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImprimir.CorSombraClick = System.Drawing.Color.Gray
        Me.btnImprimir.CorSombraFocus = System.Drawing.Color.Blue
        Me.btnImprimir.CorSombraHover = System.Drawing.Color.White
        Me.btnImprimir.FonteClick = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteFocus = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteHover = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.FonteNormal = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnImprimir.Imagem = Global.sa_cad_Cliente.My.Resources.Resources.Impressora
        Me.btnImprimir.Location = New System.Drawing.Point(283, 232)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.RedimensionarImagem = True
        Me.btnImprimir.Size = New System.Drawing.Size(100, 31)
        Me.btnImprimir.TabIndex = 14
        Me.btnImprimir.TamnhoImagem = New System.Drawing.Size(21, 21)
        Me.btnImprimir.Texto = "    &Imprimir"
        '
        'btnSair
        '
        Me.btnSair.AlinharImagem = sa_glo_Componentes.Botao.eAlinhar.Direita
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
        Me.btnSair.Imagem = Global.sa_cad_Cliente.My.Resources.Resources.Sair
        Me.btnSair.Location = New System.Drawing.Point(389, 232)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.RedimensionarImagem = True
        Me.btnSair.Size = New System.Drawing.Size(100, 31)
        Me.btnSair.TabIndex = 15
        Me.btnSair.TamnhoImagem = New System.Drawing.Size(21, 21)
        Me.btnSair.Texto = "   &Sair"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbOrdNome)
        Me.GroupBox3.Controls.Add(Me.rbOrdCodigo)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Location = New System.Drawing.Point(290, 164)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(199, 62)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ordenação"
        '
        'rbOrdNome
        '
        Me.rbOrdNome.AutoSize = True
        Me.rbOrdNome.Location = New System.Drawing.Point(6, 34)
        Me.rbOrdNome.Name = "rbOrdNome"
        Me.rbOrdNome.Size = New System.Drawing.Size(134, 19)
        Me.rbOrdNome.TabIndex = 4
        Me.rbOrdNome.TabStop = True
        Me.rbOrdNome.Text = "Nome/Razão Social"
        Me.rbOrdNome.UseVisualStyleBackColor = True
        '
        'rbOrdCodigo
        '
        Me.rbOrdCodigo.AutoSize = True
        Me.rbOrdCodigo.Location = New System.Drawing.Point(6, 15)
        Me.rbOrdCodigo.Name = "rbOrdCodigo"
        Me.rbOrdCodigo.Size = New System.Drawing.Size(64, 19)
        Me.rbOrdCodigo.TabIndex = 3
        Me.rbOrdCodigo.TabStop = True
        Me.rbOrdCodigo.Text = "Código"
        Me.rbOrdCodigo.UseVisualStyleBackColor = True
        '
        'frmRelatorioPorAtividade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(501, 292)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnImprimir)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.txtClassABC)
        Me.Controls.Add(Me.cbSituacaoCli)
        Me.Controls.Add(Me.chImprimeEnd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Titulo1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmRelatorioPorAtividade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRelatorioPorAtividade"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rbAtvTodas As RadioButton
    Friend WithEvents rbAtvSel As RadioButton
    Friend WithEvents cbAtividades As ComboBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rbQuebraAtv As RadioButton
    Friend WithEvents rbQuebraClassABCAtv As RadioButton
    Friend WithEvents rbQuebraAtvClassABC As RadioButton
    Friend WithEvents rbQuebraClassABC As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents chImprimeEnd As CheckBox
    Friend WithEvents cbSituacaoCli As ComboBox
    Friend WithEvents txtClassABC As TextBox
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnSair As sa_glo_Componentes.Botao
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents rbOrdNome As RadioButton
    Friend WithEvents rbOrdCodigo As RadioButton
End Class
