''' <summary>
''' Repositório da classe de Contato.
''' </summary>
''' <remarks></remarks>
Friend Class repContato_Oracle

    ''' <summary>
    ''' Construtor da classe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        ' Even the parameterless constructor throws, so this class can never be instantiated.
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

    ''' <summary>
    ''' Construtor da classe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strSenha As String, _
                   ByVal p_intIdConexao As Integer)

        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

End Class
