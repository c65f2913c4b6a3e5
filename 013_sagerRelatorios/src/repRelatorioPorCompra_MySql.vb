''' <summary>
''' Runs the purchase-ranking report against MySQL by reusing the SQL Server repository. The
''' constructors put a MySql-typed BancoDados.Dados in the inherited objDados. Only the limited
''' fnConsultaTodos overload is replaced, so that it uses LIMIT instead of TOP. Every other member,
''' including fnMontaRetorno, Dispose and the write methods, is inherited as is.
''' </summary>
Friend Class repRelatorioPorCompra_MySql
    Inherits repRelatorioPorCompra_SqlServer

#Region "Construtores"

    ''' <summary>
    ''' This constructor is protected and empty, so only the base parameterless constructor runs,
    ''' which leaves the default Dados it creates in objDados.
    ''' </summary>
    Protected Sub New()

    End Sub

    ''' <summary>
    ''' The base parameterless constructor first creates a default Dados; the assignment here
    ''' replaces it with a MySql one bound to p_intIdConexao.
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

#Region "IRelatorioPorCompra"

    Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As List(Of basRelatorioPorCompra)
        Try
            Comando = "Select" & vbNewLine
            Comando += " codigo," & vbNewLine
            Comando += " Fornecedor," & vbNewLine
            Comando += " QtdNotas," & vbNewLine
            Comando += " ValorTotal" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " RelatorioMelhoresPorCompra" & vbNewLine
            ' The limit goes at the end of the statement: p_intLimite = 5 produces "LIMIT 0, 5",
            ' which skips no rows and returns at most five.
            Comando += " LIMIT 0, " & p_intLimite

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Not found yields an empty list; other database errors become an Exception with "code
            ' - message".
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioPorCompra)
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
