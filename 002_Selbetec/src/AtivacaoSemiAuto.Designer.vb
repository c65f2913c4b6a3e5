<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AtivacaoSemiAuto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AtivacaoSemiAuto))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BtOk = New System.Windows.Forms.Button()
        Me.TxInfo = New System.Windows.Forms.TextBox()
        Me.BtCopiar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(463, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Envie um E-mail para o suporte com os seguintes dados:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(313, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Aguarde o contato do suporte com mais instruções."
        '
        'BtOk
        '
        Me.BtOk.Location = New System.Drawing.Point(170, 182)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(75, 23)
        Me.BtOk.TabIndex = 11
        Me.BtOk.Text = "Ok"
        Me.BtOk.UseVisualStyleBackColor = True
        '
        'TxInfo
        '
        Me.TxInfo.BackColor = System.Drawing.SystemColors.Control
        Me.TxInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxInfo.Location = New System.Drawing.Point(19, 52)
        Me.TxInfo.Multiline = True
        Me.TxInfo.Name = "TxInfo"
        Me.TxInfo.ReadOnly = True
        Me.TxInfo.Size = New System.Drawing.Size(448, 91)
        Me.TxInfo.TabIndex = 12
        '
        'BtCopiar
        '
        Me.BtCopiar.Location = New System.Drawing.Point(251, 182)
        Me.BtCopiar.Name = "BtCopiar"
        Me.BtCopiar.Size = New System.Drawing.Size(75, 23)
        Me.BtCopiar.TabIndex = 13
        Me.BtCopiar.Text = "Copiar"
        Me.BtCopiar.UseVisualStyleBackColor = True
        '
        'AtivacaoSemiAuto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 217)
        Me.Controls.Add(Me.BtCopiar)
        Me.Controls.Add(Me.TxInfo)
        Me.Controls.Add(Me.BtOk)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AtivacaoSemiAuto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ativação"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtOk As System.Windows.Forms.Button
    Friend WithEvents TxInfo As System.Windows.Forms.TextBox
    Friend WithEvents BtCopiar As System.Windows.Forms.Button
End Class
