''' <summary>
''' Classe de comunicação com o banco de dados MySql
''' </summary>
''' <remarks></remarks>
Friend Class repXmlNFE_MySql

    ''' <summary>
    ''' Construtor padrão da classe, apenas por ser ainda um preview vamos acusar que a classe para esse banco ainda não foi implementada
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        '--

        Throw New NotImplementedException("Tipo de banco não implementado: MySql")

    End Sub

    ''' <summary>
    ''' Construtor da classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(p_strServidor As String,
                   p_strBanco As String,
                   p_strUsuario As String,
                   p_strSenha As String,
                   p_intIdConexao As Integer)

        '--

        Throw New NotImplementedException("Tipo de banco não implementado: MySql")

    End Sub

End Class
