''' <summary>
''' Reads remittance records from the SATBFIN_REMESSA table on a MySQL database, restating the two
''' queries in MySQL's LIMIT syntax. Each constructor builds the objDados data access object for
''' MySQL, and every query reuses the instance-level Comando and Retorno. Each query builds the SQL
''' text in Comando, runs it through objDados.fnExecutaComando and turns the result into basRemessa
''' objects with fnMontaRetorno. A "record not found" database error becomes an empty list rather
''' than an exception.
''' </summary>
Friend Class repRemessa_MySql
    Inherits repRemessa_SqlServer

#Region "Construtor"

    ''' <summary>
    ''' Creates no data access object, so objDados stays unset until something else assigns it, and
    ''' any query run before then has nothing to execute on.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Differs from the four-argument overload only by passing p_intIdConexao through to the data
    ''' access object.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuario As String, ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha,
                                            BancoDados.Dados.enmTipoBanco.MySql, p_intIdConexao)

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha,
                                            BancoDados.Dados.enmTipoBanco.MySql)

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

#End Region

#Region "Consultar"

    ''' <summary>
    ''' LIMIT 0, n means skip no rows and return at most n. With p_intLimite = 50 the SQL ends in
    ''' "LIMIT 0, 50". No Order By is given, so the server decides which rows fill the limit.
    ''' </summary>
    Public Overrides Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basRemessa)
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " SeqRegDupEx," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " Lote," & vbCrLf
            Comando = Comando & " DtGeracao," & vbCrLf
            Comando = Comando & " HrGeracao," & vbCrLf
            Comando = Comando & " ValorPagar," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " TipoRemessa," & vbCrLf
            Comando = Comando & " SituacaoRecebimento," & vbCrLf
            Comando = Comando & " OcorrenciaRetorno," & vbCrLf
            Comando = Comando & " Situacao," & vbCrLf
            Comando = Comando & " Usuario" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_REMESSA" & vbCrLf
            Comando = Comando &
                      " LIMIT 0, " & p_intLimite

            ' Overwrites Retorno on each call, so one instance returns only the latest query's
            ' list.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' An empty result arrives as this error code. Turning it into an empty list lets
            ' callers loop without a special case.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                ' Any other database error is rethrown as a plain Exception whose message is the
                ' code, " - ", then the database message.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Overrides Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basRemessa)
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " SeqRegDupEx," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " Lote," & vbCrLf
            Comando = Comando & " DtGeracao," & vbCrLf
            Comando = Comando & " HrGeracao," & vbCrLf
            Comando = Comando & " ValorPagar," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " TipoRemessa," & vbCrLf
            Comando = Comando & " SituacaoRecebimento," & vbCrLf
            Comando = Comando & " OcorrenciaRetorno," & vbCrLf
            Comando = Comando & " Situacao," & vbCrLf
            Comando = Comando & " Usuario" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_REMESSA" & vbCrLf
            ' The company number is an Integer, so it is written into the SQL as digits. With
            ' p_intEmpresa = 3 the filter reads "Where Empresa = 3".
            Comando = Comando & " Where Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando &
                      " LIMIT 0, " & p_intLimite

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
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
