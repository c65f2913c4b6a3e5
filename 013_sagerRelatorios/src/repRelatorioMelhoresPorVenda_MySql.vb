''' <summary>
''' Points the best-sellers-by-sale report at MySQL and inherits everything else from
''' repRelatorioMelhoresPorVenda_SqlServer. The constructors give the inherited objDados a
''' MySql-typed BancoDados.Dados. The one override rebuilds the limited listing with MySQL row-limit
''' syntax and hands the result to the inherited fnMontaRetorno.
''' </summary>
Friend Class repRelatorioMelhoresPorVenda_MySql
    Inherits repRelatorioMelhoresPorVenda_SqlServer

#Region "Construtores"

    Protected Sub New()

    End Sub

    ''' <summary>
    ''' The base parameterless constructor runs before this body, so objDados ends up as the MySql
    ''' object built here, tied to p_intIdConexao.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor,
                                            p_strBanco,
                                            p_strUsuario,
                                            p_strSenha,
                                            BancoDados.Dados.enmTipoBanco.MySql,
                                            p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Works like the overload above but takes no connection id.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor,
                                            p_strBanco,
                                            p_strUsuario,
                                            p_strSenha,
                                            BancoDados.Dados.enmTipoBanco.MySql)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "IRelatorioMelhoresPorVenda"

    Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As List(Of basRelatorioMelhoresPorVenda)
        Try
            Comando = "Select" & vbNewLine
            Comando += " codigo," & vbNewLine
            Comando += " Fornecedor," & vbNewLine
            Comando += " Valor" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " RelatorioMelhoresPorVenda" & vbNewLine
            ' LIMIT 0, n means offset 0 and at most n rows: p_intLimite = 10 gives "LIMIT 0, 10",
            ' which returns the first ten rows the server yields.
            Comando += " LIMIT 0, " & p_intLimite

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found result becomes an empty list; any other database error is rethrown as a
            ' plain Exception whose message is the code and text joined by " - ".
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioMelhoresPorVenda)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

#End Region

End Class
