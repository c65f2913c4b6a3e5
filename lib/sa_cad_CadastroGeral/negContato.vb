''' <summary>
''' Contacts of the register entries (people, phones and notes kept per entry in TBCON).
''' </summary>
Public Class negContato

    ''' <summary>
    ''' Opens the contacts screen of one register entry: its key (CODIGO), its key as a number (the
    ''' form the legacy register used), its name (shown in the title) and its type (TIPO: "4" for a
    ''' bank account).
    ''' </summary>
    Public Shared Sub sbAbrirTelaContatos(p_intEmpresa As Integer, p_strUsuario As String, p_strChave As String, p_intIndice As Integer, p_strNome As String, p_strTipo As String)
        Try
            Dim frmTela As New frmContatos(p_intEmpresa, p_strUsuario, p_strChave, p_strNome, p_strTipo)
            frmTela.ShowDialog()
            frmTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
