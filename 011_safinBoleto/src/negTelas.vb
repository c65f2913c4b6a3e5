''' <summary>
''' Opens one of three modal screens (boleto, remessa or retorno), each built with the company code
''' and user name; the caller waits until the screen closes, and any exception reaches the caller
''' unchanged.
''' </summary>
Public Class negTelas

    Public Sub sbChamaTelaBoleto(ByVal empresa As Integer, ByVal usuario As String)
        Try
            ' Using disposes the form even when ShowDialog throws.
            Using frm As New frmBoleto(empresa, usuario)
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace.
            Throw
        End Try
    End Sub

    Public Sub sbChamaTelaRemessa(ByVal empresa As Integer, ByVal usuario As String)
        Try
            Using frm As New frmRemessa(empresa, usuario)
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub sbChamaTelaRetorno(ByVal empresa As Integer, ByVal usuario As String)
        Try
            Using frm As New frmRetorno(empresa, usuario)
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
