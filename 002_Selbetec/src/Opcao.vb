''' <summary>
''' Lets the user choose how to activate: the choice goes to Cripto.Gopcao for CInicio.Fativar
''' (1 automatic, 4 automatic on the alternate server, 2 semi-automatic, 3 manual, 0 cancel).
''' </summary>
Public Class Opcao
    Private Sub Opcao_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Closing the window without a choice counts as cancel.
        Cripto.Gopcao = 0
    End Sub

    Private Sub sbEscolhe(p_intOpcao As Integer)
        Cripto.Gopcao = p_intOpcao
        Me.Close()
    End Sub

    Private Sub BtAutomatica_Click(sender As Object, e As EventArgs) Handles BtAutomatica.Click
        sbEscolhe(1)
    End Sub

    Private Sub BtAlternativo_Click(sender As Object, e As EventArgs) Handles BtAlternativo.Click
        sbEscolhe(4)
    End Sub

    Private Sub BtSemiAuto_Click(sender As Object, e As EventArgs) Handles BtSemiAuto.Click
        sbEscolhe(2)
    End Sub

    Private Sub BtManual_Click(sender As Object, e As EventArgs) Handles BtManual.Click
        sbEscolhe(3)
    End Sub

    Private Sub BtCancelar_Click(sender As Object, e As EventArgs) Handles BtCancelar.Click
        sbEscolhe(0)
    End Sub
End Class
