' Returns the IEquivalencia repository that matches a database type: SqlServer, MySql or Oracle
' each get their own repository class. The parameterless overload asks a new Dados instance for
' TipoBanco. The other overload takes the type as an argument and never creates Dados. Either
' overload returns Nothing when the type matches none of the three values.
Imports BancoDados

Friend Class facEquivalencia

#Region "Atributos"

 ''' <summary>
 ''' Set by the parameterless overload and not cleared afterwards, so it holds the Dados created by
 ''' the most recent such call.
 ''' </summary>
 Private Shared objDados As Dados

#End Region

#Region "Construtores"

 ''' <summary>
 ''' Private, so the class cannot be instantiated and is reached only through its shared fnConstruir
 ''' overloads.
 ''' </summary>
 Private Sub New()
 End Sub

#End Region

#Region "Métodos Públicos Shared"

#Region "Serviços"

 Public Shared Function fnConstruir() As IEquivalencia
   Dim objEquivalencia As IEquivalencia = Nothing
   Try
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       objEquivalencia = New repEquivalencia_SqlServer
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objEquivalencia = New repEquivalencia_MySql
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objEquivalencia = New repEquivalencia_Oracle
     End If
   Catch exBanco As ExcecaoBancoDados
     ' Both handlers rethrow, so an ExcecaoBancoDados from Dados or a repository constructor
     ' reaches the caller as that type.
     Throw exBanco
   Catch ex As Exception
     Throw ex
   End Try

   Return objEquivalencia
 End Function

 ''' <summary>
 ''' Leaving out p_enmTipoBanco selects SqlServer. A call with only the five connection arguments
 ''' therefore yields repEquivalencia_SqlServer built with those details and the connection id.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, Optional ByVal p_enmTipoBanco As Dados.enmTipoBanco = Dados.enmTipoBanco.SqlServer) As IEquivalencia
   Dim objEquivalencia As IEquivalencia = Nothing
   Try
     If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
       objEquivalencia = New repEquivalencia_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_enmTipoBanco, p_intIdConexao)
     ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
       objEquivalencia = New repEquivalencia_MySql
     ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
       objEquivalencia = New repEquivalencia_Oracle
     End If
   Catch exBanco As ExcecaoBancoDados
     Throw exBanco
   Catch ex As Exception
     Throw ex
   End Try

   Return objEquivalencia
 End Function

#End Region

#End Region

End Class
