''' <summary>
''' Repositório da classe de Contato.
''' </summary>
''' <remarks></remarks>
Friend Class repContato_MySql

    ''' <summary>
    ''' Construtor da classe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' This class inherits nothing, so MyBase.New() only runs Object's constructor before
        ' the throw below.
        MyBase.New()

        ' Even the parameterless constructor throws, so this class can never be instantiated.
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")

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

        Throw New NotImplementedException("Tipo de banco não implementado: MySql")

    End Sub

End Class
