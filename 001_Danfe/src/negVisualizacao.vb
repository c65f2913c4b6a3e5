''' <summary>
''' Shows a print preview in a modal frmVisualizar dialog, either for a prepared basImpressao object
''' or for XML first turned into one. The dialog is disposed once closed.
''' </summary>
Public Class negVisualizacao

    Public Sub sbVisualizar(p_objImpressao As Impressao.basImpressao)

        Try

            Dim objVisualizacao As New frmVisualizar(p_objImpressao)

            objVisualizacao.ShowDialog()
            objVisualizacao.Dispose()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub sbVisualizar(p_xmlImpressao As XDocument)

        Try

            Dim objImpressao As New Impressao.basImpressao(p_xmlImpressao)

            Me.sbVisualizar(objImpressao)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
