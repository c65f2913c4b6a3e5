''' <summary>
''' Modal form that shows the machine ID, CNPJ, product and, when set, company number from Cripto so
''' the user can copy them. Closing with OK stores response code 11 in Cripto.Resposta, which
''' Fativar then returns.
''' </summary>
Public Class AtivacaoSemiAuto
    Private empresa As Integer
    Private Sub AtivacaoSemiAuto_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TxInfo.Text = "ID da maquina: " + Cripto.ID + vbCrLf + vbCrLf +
                        "C.N.P.J da empresa: " + Cripto.GCNPJ + vbCrLf + vbCrLf +
                        "Produto: " + Cripto.GProduto
        ' Company 0 means no number could be parsed from the license path, so the line is left
        ' out.
        If Cripto.GEmpresa <> 0 Then
            TxInfo.Text = TxInfo.Text + vbCrLf + vbCrLf + "Empresa: " & Cripto.GEmpresa
        End If

    End Sub
    Private Sub BtOk_Click(sender As Object, e As EventArgs) Handles BtOk.Click

        Cripto.Resposta = "11 - Validação não efetuada"
        Me.Close()

    End Sub
    Private Sub BtCopiar_Click(sender As Object, e As EventArgs) Handles BtCopiar.Click
        TxInfo.SelectAll()
        TxInfo.Copy()
        MsgBox("Texto copiado para area de tranferência.", MsgBoxStyle.Information, "Licenciador")

    End Sub
End Class
