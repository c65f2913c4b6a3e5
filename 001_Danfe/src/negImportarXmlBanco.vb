Public Class negImportarXmlBanco

    '*************************************************************************************************** 
    ' Função...: sbAbreTelaImportaXmlBanco
    ' Objetivo.: Modulo para importar XML´s de fornecedores do Banco para toda a rede
    '***************************************************************************************************
    Public Shared Sub sbAbreTelaImportaXmlBanco(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim frm As New frmImportaXmlBanco(p_intEmpresa, p_strUsuario)
            ' ShowDialog is modal, so this call returns only after the import screen has been
            ' closed.
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
