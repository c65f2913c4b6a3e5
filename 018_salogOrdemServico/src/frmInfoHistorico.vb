Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Detail of one history entry of a service order (opened by a double-click on the history grid): date, time, user and
''' status, and the whole description, read-only. Escape closes it.
''' </summary>
Public Class frmInfoHistorico
    Inherits System.Windows.Forms.Form

    Private WithEvents txtDescricao As New TextBox
    Private lblCabecalho As New Label

    Public Sub New(p_objHistorico As basordemServicoHistorico)
        Try
            Me.Text = "Histórico da Ordem de Serviço " & p_objHistorico.Idordemservico
            Me.Size = New Size(600, 400)
            Me.StartPosition = FormStartPosition.CenterParent
            Me.KeyPreview = True
            lblCabecalho.Dock = DockStyle.Top
            lblCabecalho.Height = 24
            lblCabecalho.Text = fnFormatarData(p_objHistorico.Dtinc) & "  " & fnFormatarHora(p_objHistorico.Hrinc) & "  " &
                                p_objHistorico.Usuario & "  " & p_objHistorico.Status
            txtDescricao.Dock = DockStyle.Fill
            txtDescricao.Multiline = True
            txtDescricao.ReadOnly = True
            txtDescricao.ScrollBars = ScrollBars.Vertical
            txtDescricao.Text = p_objHistorico.Descricao
            Me.Controls.Add(txtDescricao)
            Me.Controls.Add(lblCabecalho)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmInfoHistorico_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
