Public Module Config

#Region "Sessão"

    ''' <summary>Empresa da sessão (código).</summary>
    Public Property Empresa As Integer = 1

    ''' <summary>Usuário da sessão.</summary>
    Public Property Usuario As String = ""

#End Region

#Region "Conexão com o banco de dados"

    Public Property IN_Servidor As String = "127.0.0.1"
    Public Property IN_Banco As String = "Elroro"
    Public Property IN_UsuarioBanco As String = "sa"
    Public Property IN_SenhaBanco As String = ""
    ''' <summary>Nome invariante da DbProviderFactory que o BancoDados usa.</summary>
    Public Property IN_ProvedorBanco As String = "System.Data.SqlClient"

#End Region

End Module
