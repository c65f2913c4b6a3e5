' Displays or collects a cancellation reason. The constructor decides from its argument whether
' the box is read-only and whether Cancelar is visible. Every way out (Ok, Cancelar or Escape)
' goes through sbSair. Motivo returns the trimmed box text, at most 150 typed characters, for the
' caller to read after ShowDialog.
Imports sa_glo_Componentes

''' <summary>
''' The reason for cancelling a lot or a unit. Called with "" it asks for the reason (Ok closes with DialogResult.OK and
''' Motivo holds the text); called with a stored reason it only shows it.
''' </summary>
Friend Class frmMotivoCancelamento
    Inherits System.Windows.Forms.Form

    Friend WithEvents Titulo As sa_glo_Componentes.Titulo
    Friend WithEvents txtMotivo As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As sa_glo_Componentes.Botao
    Friend WithEvents btnCancelar As sa_glo_Componentes.Botao

    Private blnSomenteLeitura As Boolean

    Public Sub New(ByVal p_strMotivo As String)
        Try
            InitializeComponent()
            ' A reason made only of spaces counts as none, so "   " opens an empty, editable box.
            ' A Nothing argument fails on Trim, and the bare Throw passes that error on with its
            ' original stack.
            blnSomenteLeitura = (p_strMotivo.Trim <> "")
            txtMotivo.Text = p_strMotivo.Trim
            txtMotivo.ReadOnly = blnSomenteLeitura
            btnCancelar.Visible = Not blnSomenteLeitura
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub InitializeComponent()
        Me.Titulo = New sa_glo_Componentes.Titulo()
        Me.txtMotivo = New System.Windows.Forms.TextBox()
        Me.btnOk = New sa_glo_Componentes.Botao()
        Me.btnCancelar = New sa_glo_Componentes.Botao()
        Me.SuspendLayout()
        Me.Titulo.Location = New System.Drawing.Point(3, 3)
        Me.Titulo.Size = New System.Drawing.Size(394, 32)
        Me.Titulo.Titulo = "Motivo do Cancelamento"
        Me.Titulo.TituloMenor = True
        Me.Titulo.TabStop = False
        Me.txtMotivo.Location = New System.Drawing.Point(12, 45)
        Me.txtMotivo.MaxLength = 150
        Me.txtMotivo.Multiline = True
        Me.txtMotivo.Size = New System.Drawing.Size(376, 80)
        Me.txtMotivo.TabIndex = 1
        Me.btnOk.Imagem = CType(My.Resources.Resources.Ok_p, System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(172, 135)
        Me.btnOk.Size = New System.Drawing.Size(105, 29)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Texto = "  &Ok"
        Me.btnCancelar.Imagem = CType(My.Resources.Resources.Cancelar, System.Drawing.Image)
        Me.btnCancelar.Location = New System.Drawing.Point(283, 135)
        Me.btnCancelar.Size = New System.Drawing.Size(105, 29)
        Me.btnCancelar.TabIndex = 3
        Me.btnCancelar.Texto = "    &Cancelar"
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(400, 175)
        Me.Controls.Add(Me.Titulo)
        Me.Controls.Add(Me.txtMotivo)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancelar)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmMotivoCancelamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Titulo.Empresa = Configuracao.Config.Empresa
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            Call sbSair(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Try
            Call sbSair(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmMotivoCancelamento_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape reuses blnSomenteLeitura: it closes with OK when only showing a reason and
            ' with Cancel while one is being entered.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                Call sbSair(blnSomenteLeitura)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' DialogResult is set before Close so a ShowDialog caller can read it.
    ''' </summary>
    Public Sub sbSair(ByVal p_blnOk As Boolean)
        Try
            Me.DialogResult = If(p_blnOk, DialogResult.OK, DialogResult.Cancel)
            Call Me.Close()
        Catch ex As Exception
            ' Wraps any close error; the button and key handlers catch it and show it through
            ' MostraMsg.
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    Public Function Motivo() As String
        Return txtMotivo.Text.Trim
    End Function

End Class
