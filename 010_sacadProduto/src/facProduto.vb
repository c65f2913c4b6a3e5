' Returns the IProduto repository for the SqlServer, MySql or Oracle engine. The parameterless
' overload takes the engine from a new Dados instance. The connection overload takes it from its
' optional argument, which defaults to SqlServer. An unmatched engine gives Nothing.
Imports BancoDados

Class facProduto

#Region "Atributos"

 ''' <summary>
 ''' Assigned by the parameterless overload and left set after it returns.
 ''' </summary>
 Private Shared objDados As Dados

#End Region

#Region "Construtores"

 ''' <summary>
 ''' Private so the class acts purely as a shared factory.
 ''' </summary>
 Private Sub New()
 End Sub

#End Region

#Region "Métodos Públicos Shared"

#Region "Serviços"

 Public Shared Function fnConstruir() As IProduto
   Dim objProduto As IProduto = Nothing
   Try
     ' The engine comes from the TipoBanco of this new instance.
     objDados = New Dados
     If objDados.TipoBanco = Dados.enmTipoBanco.SqlServer Then
       objProduto = New repProduto_SqlServer
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.MySql Then
       objProduto = New repProduto_MySql
     ElseIf objDados.TipoBanco = Dados.enmTipoBanco.Oracle Then
       objProduto = New repProduto_Oracle
     End If
   Catch exBanco As ExcecaoBancoDados
     Throw exBanco
   Catch ex As Exception
     Throw ex
   End Try

   Return objProduto
 End Function

 ''' <summary>
 ''' Omitting the last argument picks SqlServer. In that branch the repository receives all five
 ''' connection values plus the engine.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, Optional ByVal p_enmTipoBanco As Dados.enmTipoBanco = Dados.enmTipoBanco.SqlServer) As IProduto
   Dim objProduto As IProduto = Nothing
   Try
     If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
       objProduto = New repProduto_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_enmTipoBanco, p_intIdConexao)
     ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
       objProduto = New repProduto_MySql
     ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
       objProduto = New repProduto_Oracle
     End If
   Catch exBanco As ExcecaoBancoDados
     Throw exBanco
   Catch ex As Exception
     Throw ex
   End Try

   Return objProduto
 End Function

#End Region

#End Region

End Class
