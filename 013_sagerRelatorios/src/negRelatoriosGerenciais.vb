''' <summary>
''' Opens frmRelatorioMelhoresFornecedoresPorCompra or frmRelatorioMelhoresFornecedoresPorVenda as a
''' modal dialog for a given company and user. One constructor first calls
''' Configuracao.Config.sbForcarDesativarLock.
''' </summary>
Public Class negRelatoriosGerenciais

    Public Sub New()

    End Sub

    Public Sub New(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String)
        Try
            ' A failure here is only shown in a message box, so construction still succeeds.
            Call Configuracao.Config.sbForcarDesativarLock()
        Catch ex As Exception
            MsgBox(ex.Message)

        Finally

        End Try
    End Sub

    Public Sub sbChamarTelaMelhoresFornecedoresPorCompra(ByVal p_Empresa As Integer, ByVal p_Usuario As String)
        Try

            ' Each call builds a new form. ShowDialog blocks until the user closes it, and Using
            ' disposes it afterwards.
            Using frmTela As New frmRelatorioMelhoresFornecedoresPorCompra(p_Empresa, p_Usuario)

                frmTela.ShowDialog()
            End Using

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub sbChamarTelaMelhoresFornecedoresPorVenda(ByVal p_Empresa As Integer, ByVal p_Usuario As String)
        Try

            Using frmTela As New frmRelatorioMelhoresFornecedoresPorVenda(p_Empresa, p_Usuario)

                frmTela.ShowDialog()
            End Using

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
End Class
