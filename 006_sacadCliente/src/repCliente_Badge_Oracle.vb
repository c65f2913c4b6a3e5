''' <summary>
''' Repositório da classe de detalhes do cliente p/ uso com o visual Badge
''' </summary>
''' <remarks></remarks>
Friend Class repCliente_Badge_Oracle

    ''' <summary>
    ''' This class inherits nothing, so MyBase.New() reaches Object's constructor only.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Construtor da classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strSenha As String, _
                   ByVal p_intIdConexao As Integer)

        ' Oracle is not supported. Both public constructors throw NotImplementedException, so
        ' no instance can be created with connection data.
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

    ''' <summary>
    ''' Construtor da classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strSenha As String)

        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

End Class
