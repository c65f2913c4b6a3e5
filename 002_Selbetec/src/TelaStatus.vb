''' <summary>
''' Shows the licence situation left by the last check of CInicio.FprocessaCorp, with the address of
''' the server the companies were read from.
''' </summary>
Public Class TelaStatus
    Private strUrl As String

    Public Sub New(p_strUrl As String)
        InitializeComponent()
        strUrl = p_strUrl
    End Sub

    Private Sub TelaStatus_Load(sender As Object, e As EventArgs) Handles Me.Load
        TxInfo.Text = "Servidor: " + strUrl + vbCrLf + vbCrLf +
                      "C.N.P.J da empresa: " + Cripto.GCNPJ + vbCrLf + vbCrLf +
                      "Situação: " + Cripto.Resposta
    End Sub

    Private Sub BtOk_Click(sender As Object, e As EventArgs) Handles BtOk.Click
        Me.Close()
    End Sub
End Class
