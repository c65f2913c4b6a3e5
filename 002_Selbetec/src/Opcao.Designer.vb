<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Opcao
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtAutomatica = New System.Windows.Forms.Button()
        Me.BtAlternativo = New System.Windows.Forms.Button()
        Me.BtSemiAuto = New System.Windows.Forms.Button()
        Me.BtManual = New System.Windows.Forms.Button()
        Me.BtCancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(230, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Escolha o tipo de ativação:"
        '
        'BtAutomatica
        '
        Me.BtAutomatica.Location = New System.Drawing.Point(19, 52)
        Me.BtAutomatica.Name = "BtAutomatica"
        Me.BtAutomatica.Size = New System.Drawing.Size(260, 27)
        Me.BtAutomatica.TabIndex = 1
        Me.BtAutomatica.Text = "Automática"
        Me.BtAutomatica.UseVisualStyleBackColor = True
        '
        'BtAlternativo
        '
        Me.BtAlternativo.Location = New System.Drawing.Point(19, 85)
        Me.BtAlternativo.Name = "BtAlternativo"
        Me.BtAlternativo.Size = New System.Drawing.Size(260, 27)
        Me.BtAlternativo.TabIndex = 2
        Me.BtAlternativo.Text = "Automática (servidor alternativo)"
        Me.BtAlternativo.UseVisualStyleBackColor = True
        '
        'BtSemiAuto
        '
        Me.BtSemiAuto.Location = New System.Drawing.Point(19, 118)
        Me.BtSemiAuto.Name = "BtSemiAuto"
        Me.BtSemiAuto.Size = New System.Drawing.Size(260, 27)
        Me.BtSemiAuto.TabIndex = 3
        Me.BtSemiAuto.Text = "Semi-automática"
        Me.BtSemiAuto.UseVisualStyleBackColor = True
        '
        'BtManual
        '
        Me.BtManual.Location = New System.Drawing.Point(19, 151)
        Me.BtManual.Name = "BtManual"
        Me.BtManual.Size = New System.Drawing.Size(260, 27)
        Me.BtManual.TabIndex = 4
        Me.BtManual.Text = "Manual"
        Me.BtManual.UseVisualStyleBackColor = True
        '
        'BtCancelar
        '
        Me.BtCancelar.Location = New System.Drawing.Point(19, 184)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(260, 27)
        Me.BtCancelar.TabIndex = 5
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'Opcao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancelar
        Me.ClientSize = New System.Drawing.Size(298, 222)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtManual)
        Me.Controls.Add(Me.BtSemiAuto)
        Me.Controls.Add(Me.BtAlternativo)
        Me.Controls.Add(Me.BtAutomatica)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Opcao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ativação"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtAutomatica As System.Windows.Forms.Button
    Friend WithEvents BtAlternativo As System.Windows.Forms.Button
    Friend WithEvents BtSemiAuto As System.Windows.Forms.Button
    Friend WithEvents BtManual As System.Windows.Forms.Button
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
End Class
