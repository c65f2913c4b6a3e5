<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TelaStatus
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
        Me.TxInfo = New System.Windows.Forms.TextBox()
        Me.BtOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TxInfo
        '
        Me.TxInfo.BackColor = System.Drawing.SystemColors.Control
        Me.TxInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxInfo.Location = New System.Drawing.Point(19, 20)
        Me.TxInfo.Multiline = True
        Me.TxInfo.Name = "TxInfo"
        Me.TxInfo.ReadOnly = True
        Me.TxInfo.Size = New System.Drawing.Size(448, 123)
        Me.TxInfo.TabIndex = 0
        '
        'BtOk
        '
        Me.BtOk.Location = New System.Drawing.Point(207, 152)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(75, 23)
        Me.BtOk.TabIndex = 1
        Me.BtOk.Text = "Ok"
        Me.BtOk.UseVisualStyleBackColor = True
        '
        'TelaStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 187)
        Me.Controls.Add(Me.BtOk)
        Me.Controls.Add(Me.TxInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TelaStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licenciador Elroro"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxInfo As System.Windows.Forms.TextBox
    Friend WithEvents BtOk As System.Windows.Forms.Button
End Class
