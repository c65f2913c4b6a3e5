' Builds an IProdutoAgrupado repository for SqlServer, MySql or Oracle. Every overload funnels
' into the six-argument fnConstruir, which alone chooses the class and constructor. The shorter
' overloads fill missing values from a new Dados instance, such as server, bank, user, password or
' engine. Their Dados goes into the shared objDados field and is cleared to Nothing after the
' delegated call returns. A connection id of 0 selects repository constructors without an id
' argument.
Imports BancoDados

Friend Class facProdutoAgrupado

 ''' <summary>
 ''' Shared by all overloads; non-Nothing only during a call that needs Dados values, and left set
 ''' if an exception interrupts that call.
 ''' </summary>
 Private Shared objDados As Dados
 ''' <summary>
 ''' Private so the class is used only through its shared overloads.
 ''' </summary>
 Private Sub New()

 End Sub

 ''' <summary>
 ''' Core overload: every other overload ends here. The engine and connection values are used
 ''' exactly as passed, and no Dados is created. An engine outside the three known values returns
 ''' Nothing.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String,
                                    ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As Dados.enmTipoBanco) As IProdutoAgrupado
     Try
       Dim objProdutoAgrupado As IProdutoAgrupado = Nothing

       ' For an Integer, Nothing means 0. So p_intIdConexao = 5 takes the branch with the id,
       ' while 0 or Nothing takes the four-argument constructors below.
       If Not p_intIdConexao = Nothing Then
         If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
           objProdutoAgrupado = New repProdutoAgrupado_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
         ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
           objProdutoAgrupado = New repProdutoAgrupado_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
         ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
           objProdutoAgrupado = New repProdutoAgrupado_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
         End If
       Else
         If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
           objProdutoAgrupado = New repProdutoAgrupado_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
         ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
           objProdutoAgrupado = New repProdutoAgrupado_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
         ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
           objProdutoAgrupado = New repProdutoAgrupado_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
         End If
       End If

       Return objProdutoAgrupado
     Catch ex As ExcecaoBancoDados
       Throw ex
     Catch ex As Exception
       Throw ex
     End Try
   End Function

   ''' <summary>
   ''' Passes Nothing as the id, which arrives as 0 and so always selects the constructors without a
   ''' connection id.
   ''' </summary>
   Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String,
                                     ByVal p_enmTipoBanco As Dados.enmTipoBanco) As IProdutoAgrupado
     Try
       Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Nothing, p_enmTipoBanco)
     Catch ex As ExcecaoBancoDados
       Throw ex
     Catch ex As Exception
       Throw ex
     End Try
   End Function

 ''' <summary>
 ''' Caller supplies all connection details; only the engine comes from Dados, and no id is used.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                    ByVal p_strSenha As String) As IProdutoAgrupado
   Try
     Dim objProdutoAgrupado As IProdutoAgrupado

     objDados = New Dados

     ' TipoBanco must be read before objDados is cleared on the next line.
     objProdutoAgrupado = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, objDados.TipoBanco)

     objDados = Nothing

     Return objProdutoAgrupado
   Catch ex As ExcecaoBancoDados
       Throw ex
     Catch ex As Exception
       Throw ex
     End Try
   End Function

 ''' <summary>
 ''' Same as the core overload except the engine is taken from Dados.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                     ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IProdutoAgrupado
     Try
       Dim objProdutoAgrupado As IProdutoAgrupado

       objDados = New Dados

       objProdutoAgrupado = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao, objDados.TipoBanco)

       objDados = Nothing

       Return objProdutoAgrupado
     Catch ex As ExcecaoBancoDados
       Throw ex
     Catch ex As Exception
       Throw ex
     End Try
   End Function

 ''' <summary>
 ''' User, password and engine come from Dados; server, bank and id come from the caller.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String,
                                     ByVal p_intIdConexao As Integer) As IProdutoAgrupado
   Try
     Dim objProdutoAgrupado As IProdutoAgrupado = Nothing

     objDados = New Dados

     objProdutoAgrupado = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)

     objDados = Nothing

     Return objProdutoAgrupado
   Catch ex As ExcecaoBancoDados
     Throw ex
   Catch ex As Exception
     Throw ex
   End Try
 End Function

   ''' <summary>
   ''' Resolves credentials and engine from Dados and routes through the id-less overload at 330.
   ''' </summary>
   Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String) As IProdutoAgrupado
     Try
       Dim objProdutoAgrupado As IProdutoAgrupado = Nothing

       objDados = New Dados

       objProdutoAgrupado = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)

       objDados = Nothing

       Return objProdutoAgrupado
     Catch ex As ExcecaoBancoDados
       Throw ex
     Catch ex As Exception
       Throw ex
     End Try
   End Function

   ''' <summary>
   ''' Everything but the id comes from Dados. For example, fnConstruir(3) builds the engine's
   ''' repository with Dados' server, bank, user and password and id 3, while fnConstruir(0) behaves
   ''' like the parameterless overload.
   ''' </summary>
   Public Shared Function fnConstruir(ByVal p_intIdConexao As Integer) As IProdutoAgrupado
       Try
           Dim objProdutoAgrupado As IProdutoAgrupado = Nothing

           objDados = New Dados

           objProdutoAgrupado = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)

           objDados = Nothing

           Return objProdutoAgrupado
       Catch ex As ExcecaoBancoDados
           Throw ex
       Catch ex As Exception
           Throw ex
       End Try

   End Function

 ''' <summary>
 ''' Uses Dados' connection details with a caller-chosen engine, so a repository for another engine
 ''' can be built against the same stored server and credentials; the id passed is Nothing, that is
 ''' 0.
 ''' </summary>
 Public Shared Function fnConstruir(ByVal p_enmTipoBanco As Dados.enmTipoBanco) As IProdutoAgrupado
     Try
       Dim objProdutoAgrupado As IProdutoAgrupado = Nothing

       objDados = New Dados

       objProdutoAgrupado = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, Nothing, p_enmTipoBanco)

       objDados = Nothing

       Return objProdutoAgrupado
     Catch ex As ExcecaoBancoDados
       Throw ex
     Catch ex As Exception
       Throw ex
     End Try
   End Function

 ''' <summary>
 ''' Fully configured from Dados, with no connection id, via the overload at 330.
 ''' </summary>
 Public Shared Function fnConstruir() As IProdutoAgrupado
     Try
       Dim objProdutoAgrupado As IProdutoAgrupado = Nothing

       objDados = New Dados

       objProdutoAgrupado = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)

       objDados = Nothing

       Return objProdutoAgrupado
     Catch ex As ExcecaoBancoDados
       Throw ex
     Catch ex As Exception
       Throw ex
     End Try
   End Function

End Class
