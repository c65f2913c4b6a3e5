''' <summary>
''' Reads customer rows from the SQL Server view savwcad_Cliente_Badge and turns each row into a
''' basCliente_Badge object, as the ICliente_Badge contract requires. Each query method writes its
''' SELECT text into the shared Comando field, runs it through objDados.fnExecutaComando, and passes
''' the DataSet it gets back to fnMontaRetorno, which builds the list. That list is stored in
''' Retorno and then returned. A "record not found" database error becomes an empty list, and any
''' other database error is rethrown as a plain Exception carrying the code and message. One of the
''' public constructors must run first so that objDados exists, and Dispose closes that connection.
''' </summary>
Friend Class repCliente_Badge_SqlServer
    Implements ICliente_Badge

#Region "Atributos"
    ''' <summary>
    ''' Connection wrapper that every query runs through. Only the public constructors set it, so on
    ''' an instance built with the protected constructor it stays Nothing until a subclass assigns
    ''' it.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the most recent query. Every query method rebuilds it from scratch and starts
    ''' with a plain assignment, so text from an earlier call never leaks into the next one. Because
    ''' this is instance state, calls on the same instance must not overlap.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Result of the most recent query. Each call overwrites it, and the caller receives this same
    ''' list object, which the field keeps referencing until the next call replaces it.
    ''' </summary>
    Protected Retorno As List(Of basCliente_Badge)
#End Region

#Region "Construtores"
    ''' <summary>
    ''' Builds the object without opening any connection, which leaves objDados as Nothing. A
    ''' derived class that uses this constructor must set objDados itself before it calls any query,
    ''' or the query fails when it reaches objDados.
    ''' </summary>
    Protected Sub New()

    End Sub

    ''' <summary>
    ''' Creates the Dados wrapper with the database type fixed to SQL Server and passes the caller's
    ''' connection id straight through to it.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        ' The catch adds no handling of its own. Any failure from Dados reaches the caller
        ' unchanged in type, with its stack trace starting at this rethrow.
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SQLServer, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the overload above but calls the Dados constructor that takes no connection id, so
    ''' whatever Dados does in that case applies here.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SQLServer)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "Destrutores"
    ''' <summary>
    ''' Closes the database through sbFechaBanco and discards any exception. Dispose therefore never
    ''' throws, even when objDados is Nothing or the connection is already closed.
    ''' </summary>
    Public Sub Dispose() Implements ICliente_Badge.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
            'Não faz nada, pois está fechando o objeto.
        End Try
    End Sub
#End Region

#Region "Metodos Amarrados"

#Region "Consulta a tabela cliente_Badge"
    ''' <summary>
    ''' Returns every row of the view with no filter and no ordering. The column list must keep
    ''' matching the names that fnMontaRetorno reads by name, because a column missing from the
    ''' result makes the row mapping fail.
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As List(Of basCliente_Badge) Implements ICliente_Badge.fnConsultaTodos
        Try
            ' Plain assignment resets Comando; each following line appends one column followed by
            ' a line break.
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODCLIENTE," & vbCrLf
            Comando += " CODVEND," & vbCrLf
            Comando += " RAZSOCIAL," & vbCrLf
            Comando += " NOMEFANT," & vbCrLf
            Comando += " ENDERECO," & vbCrLf
            Comando += " Numero," & vbCrLf
            Comando += " Complemento," & vbCrLf
            Comando += " BAIRRO," & vbCrLf
            Comando += " CIDADE," & vbCrLf
            Comando += " UF," & vbCrLf
            Comando += " PAIS," & vbCrLf
            Comando += " CEP," & vbCrLf
            Comando += " EnderecoCompleto," & vbCrLf
            Comando += " ATIVIDADE," & vbCrLf
            Comando += " CGCCPF," & vbCrLf
            Comando += " INSCESTAD," & vbCrLf
            Comando += " INSCMUN," & vbCrLf
            Comando += " CLASSABC," & vbCrLf
            Comando += " SEXO," & vbCrLf
            Comando += " OBS," & vbCrLf
            Comando += " LIMCRED," & vbCrLf
            Comando += " FORMAPGTO," & vbCrLf
            Comando += " PERCDESC," & vbCrLf
            Comando += " DTATCLI," & vbCrLf
            Comando += " ClienteFinal," & vbCrLf
            Comando += " DIAVISITA," & vbCrLf
            Comando += " REFERENCIA," & vbCrLf
            Comando += " SitCred," & vbCrLf
            Comando += " SitCli," & vbCrLf
            Comando += " CodCidade," & vbCrLf
            Comando += " Id_Zona," & vbCrLf
            Comando += " MediaValor," & vbCrLf
            Comando += " Tendencia," & vbCrLf
            Comando += " UltimaVenda," & vbCrLf
            Comando += " DiasDesdeUltimaVenda," & vbCrLf
            Comando += " Class_Tempo," & vbCrLf
            Comando += " ProximaVisita," & vbCrLf
            Comando += " DiasProximaVisita," & vbCrLf
            ' The last selected column carries no trailing comma, so a new column added after it
            ' must add the comma here.
            Comando += " UltimaVisita" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savwcad_Cliente_Badge"
            ' Runs the text and maps the resulting DataSet. If mapping fails, the error is
            ' rethrown unchanged by the general catch below, not wrapped.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found result from the database layer is treated as success with no rows, so
            ' callers get an empty list instead of an exception.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente_Badge)
            Else
                ' Any other database error code is rethrown as a plain Exception whose message is
                ' the code, a hyphen and the original message. The original exception is not
                ' attached as InnerException.
                Throw (New Exception(ex.Codigo & " - " & ex.Mensagem))
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
        ' Retorno at this point is either the mapped list or the empty list from the not-found
        ' branch, because every other path has already thrown.
        Return Retorno
    End Function

    ''' <summary>
    ''' Same query as the unfiltered overload, limited to p_intLimite rows. Since there is no ORDER
    ''' BY, SQL Server decides which rows fill the limit. A limit of 0 yields no rows, and a
    ''' negative limit is rejected by SQL Server.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basCliente_Badge) Implements ICliente_Badge.fnConsultaTodos
        Try
            ' The integer is concatenated straight into the text, so a limit of 50 produces
            ' "Select Top 50" followed by the column list.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODCLIENTE," & vbCrLf
            Comando += " CODVEND," & vbCrLf
            Comando += " RAZSOCIAL," & vbCrLf
            Comando += " NOMEFANT," & vbCrLf
            Comando += " ENDERECO," & vbCrLf
            Comando += " Numero," & vbCrLf
            Comando += " Complemento," & vbCrLf
            Comando += " BAIRRO," & vbCrLf
            Comando += " CIDADE," & vbCrLf
            Comando += " UF," & vbCrLf
            Comando += " PAIS," & vbCrLf
            Comando += " CEP," & vbCrLf
            Comando += " EnderecoCompleto," & vbCrLf
            Comando += " ATIVIDADE," & vbCrLf
            Comando += " CGCCPF," & vbCrLf
            Comando += " INSCESTAD," & vbCrLf
            Comando += " INSCMUN," & vbCrLf
            Comando += " CLASSABC," & vbCrLf
            Comando += " SEXO," & vbCrLf
            Comando += " OBS," & vbCrLf
            Comando += " LIMCRED," & vbCrLf
            Comando += " FORMAPGTO," & vbCrLf
            Comando += " PERCDESC," & vbCrLf
            Comando += " DTATCLI," & vbCrLf
            Comando += " ClienteFinal," & vbCrLf
            Comando += " DIAVISITA," & vbCrLf
            Comando += " REFERENCIA," & vbCrLf
            Comando += " SitCred," & vbCrLf
            Comando += " SitCli," & vbCrLf
            Comando += " CodCidade," & vbCrLf
            Comando += " Id_Zona," & vbCrLf
            Comando += " MediaValor," & vbCrLf
            Comando += " Tendencia," & vbCrLf
            Comando += " UltimaVenda," & vbCrLf
            Comando += " DiasDesdeUltimaVenda," & vbCrLf
            Comando += " Class_Tempo," & vbCrLf
            Comando += " ProximaVisita," & vbCrLf
            Comando += " DiasProximaVisita," & vbCrLf
            Comando += " UltimaVisita" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savwcad_Cliente_Badge"
            ' Same execution, mapping and error handling as the unfiltered overload.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente_Badge)
            Else
                Throw (New Exception(ex.Codigo & " - " & ex.Mensagem))
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns all rows of the view whose Empresa equals p_intEmpresa. The value is an Integer, so
    ''' only digits and a possible minus sign can reach the SQL text.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basCliente_Badge) Implements ICliente_Badge.fnConsultaEmpresa
        Try
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODCLIENTE," & vbCrLf
            Comando += " CODVEND," & vbCrLf
            Comando += " RAZSOCIAL," & vbCrLf
            Comando += " NOMEFANT," & vbCrLf
            Comando += " ENDERECO," & vbCrLf
            Comando += " Numero," & vbCrLf
            Comando += " Complemento," & vbCrLf
            Comando += " BAIRRO," & vbCrLf
            Comando += " CIDADE," & vbCrLf
            Comando += " UF," & vbCrLf
            Comando += " PAIS," & vbCrLf
            Comando += " CEP," & vbCrLf
            Comando += " EnderecoCompleto," & vbCrLf
            Comando += " ATIVIDADE," & vbCrLf
            Comando += " CGCCPF," & vbCrLf
            Comando += " INSCESTAD," & vbCrLf
            Comando += " INSCMUN," & vbCrLf
            Comando += " CLASSABC," & vbCrLf
            Comando += " SEXO," & vbCrLf
            Comando += " OBS," & vbCrLf
            Comando += " LIMCRED," & vbCrLf
            Comando += " FORMAPGTO," & vbCrLf
            Comando += " PERCDESC," & vbCrLf
            Comando += " DTATCLI," & vbCrLf
            Comando += " ClienteFinal," & vbCrLf
            Comando += " DIAVISITA," & vbCrLf
            Comando += " REFERENCIA," & vbCrLf
            Comando += " SitCred," & vbCrLf
            Comando += " SitCli," & vbCrLf
            Comando += " CodCidade," & vbCrLf
            Comando += " Id_Zona," & vbCrLf
            Comando += " MediaValor," & vbCrLf
            Comando += " Tendencia," & vbCrLf
            Comando += " UltimaVenda," & vbCrLf
            Comando += " DiasDesdeUltimaVenda," & vbCrLf
            Comando += " Class_Tempo," & vbCrLf
            Comando += " ProximaVisita," & vbCrLf
            Comando += " DiasProximaVisita," & vbCrLf
            Comando += " UltimaVisita" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savwcad_Cliente_Badge" & vbCrLf
            ' For example, p_intEmpresa = 3 ends the statement with "Where Empresa = 3". No line
            ' break follows, so any further clause must start with its own separator.
            Comando += " Where Empresa = " & p_intEmpresa
            ' An Empresa with no rows gives an empty list, either from an empty table or from the
            ' not-found branch below.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente_Badge)
            Else
                Throw (New Exception(ex.Codigo & " - " & ex.Mensagem))
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Combines the company filter with a row limit. SQL Server applies TOP after the WHERE filter,
    ''' so with 10 as the limit at most 10 rows of that company come back, in no guaranteed order.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basCliente_Badge) Implements ICliente_Badge.fnConsultaEmpresa
        Try
            ' Top and its number come first, before the column list, which is why this line
            ' differs from the unlimited company query.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODCLIENTE," & vbCrLf
            Comando += " CODVEND," & vbCrLf
            Comando += " RAZSOCIAL," & vbCrLf
            Comando += " NOMEFANT," & vbCrLf
            Comando += " ENDERECO," & vbCrLf
            Comando += " Numero," & vbCrLf
            Comando += " Complemento," & vbCrLf
            Comando += " BAIRRO," & vbCrLf
            Comando += " CIDADE," & vbCrLf
            Comando += " UF," & vbCrLf
            Comando += " PAIS," & vbCrLf
            Comando += " CEP," & vbCrLf
            Comando += " EnderecoCompleto," & vbCrLf
            Comando += " ATIVIDADE," & vbCrLf
            Comando += " CGCCPF," & vbCrLf
            Comando += " INSCESTAD," & vbCrLf
            Comando += " INSCMUN," & vbCrLf
            Comando += " CLASSABC," & vbCrLf
            Comando += " SEXO," & vbCrLf
            Comando += " OBS," & vbCrLf
            Comando += " LIMCRED," & vbCrLf
            Comando += " FORMAPGTO," & vbCrLf
            Comando += " PERCDESC," & vbCrLf
            Comando += " DTATCLI," & vbCrLf
            Comando += " ClienteFinal," & vbCrLf
            Comando += " DIAVISITA," & vbCrLf
            Comando += " REFERENCIA," & vbCrLf
            Comando += " SitCred," & vbCrLf
            Comando += " SitCli," & vbCrLf
            Comando += " CodCidade," & vbCrLf
            Comando += " Id_Zona," & vbCrLf
            Comando += " MediaValor," & vbCrLf
            Comando += " Tendencia," & vbCrLf
            Comando += " UltimaVenda," & vbCrLf
            Comando += " DiasDesdeUltimaVenda," & vbCrLf
            Comando += " Class_Tempo," & vbCrLf
            Comando += " ProximaVisita," & vbCrLf
            Comando += " DiasProximaVisita," & vbCrLf
            Comando += " UltimaVisita" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savwcad_Cliente_Badge" & vbCrLf
            Comando += " Where Empresa = " & p_intEmpresa
            ' Same execution, mapping and error handling as the other queries.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente_Badge)
            Else
                Throw (New Exception(ex.Codigo & " - " & ex.Mensagem))
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Filters on both company and customer code. It still returns a list, and the number of
    ''' entries is simply however many rows of the view match both values.
    ''' </summary>
    Public Overridable Function fnConsulta00(ByVal p_intEmpresa As Integer, ByVal p_intCodcliente As Integer) As List(Of basCliente_Badge) Implements ICliente_Badge.fnConsulta00
        Try
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODCLIENTE," & vbCrLf
            Comando += " CODVEND," & vbCrLf
            Comando += " RAZSOCIAL," & vbCrLf
            Comando += " NOMEFANT," & vbCrLf
            Comando += " ENDERECO," & vbCrLf
            Comando += " Numero," & vbCrLf
            Comando += " Complemento," & vbCrLf
            Comando += " BAIRRO," & vbCrLf
            Comando += " CIDADE," & vbCrLf
            Comando += " UF," & vbCrLf
            Comando += " PAIS," & vbCrLf
            Comando += " CEP," & vbCrLf
            Comando += " EnderecoCompleto," & vbCrLf
            Comando += " ATIVIDADE," & vbCrLf
            Comando += " CGCCPF," & vbCrLf
            Comando += " INSCESTAD," & vbCrLf
            Comando += " INSCMUN," & vbCrLf
            Comando += " CLASSABC," & vbCrLf
            Comando += " SEXO," & vbCrLf
            Comando += " OBS," & vbCrLf
            Comando += " LIMCRED," & vbCrLf
            Comando += " FORMAPGTO," & vbCrLf
            Comando += " PERCDESC," & vbCrLf
            Comando += " DTATCLI," & vbCrLf
            Comando += " ClienteFinal," & vbCrLf
            Comando += " DIAVISITA," & vbCrLf
            Comando += " REFERENCIA," & vbCrLf
            Comando += " SitCred," & vbCrLf
            Comando += " SitCli," & vbCrLf
            Comando += " CodCidade," & vbCrLf
            Comando += " Id_Zona," & vbCrLf
            Comando += " MediaValor," & vbCrLf
            Comando += " Tendencia," & vbCrLf
            Comando += " UltimaVenda," & vbCrLf
            Comando += " DiasDesdeUltimaVenda," & vbCrLf
            Comando += " Class_Tempo," & vbCrLf
            Comando += " ProximaVisita," & vbCrLf
            Comando += " DiasProximaVisita," & vbCrLf
            Comando += " UltimaVisita" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savwcad_Cliente_Badge" & vbCrLf
            Comando += " Where" & vbCrLf
            ' Both conditions are joined with And, so a row must match the company and the
            ' customer code. For example, 3 and 120 give "EMPRESA = 3" and "And CODCLIENTE = 120".
            Comando += " EMPRESA = " & p_intEmpresa & vbCrLf
            Comando += " And CODCLIENTE = " & p_intCodcliente & vbCrLf
            ' The trailing line break after the last condition has no effect on the statement.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente_Badge)
            Else
                Throw (New Exception(ex.Codigo & " - " & ex.Mensagem))
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same as the two-key overload with an extra condition on CODVEND, so a row must also belong
    ''' to that seller code to be returned.
    ''' </summary>
    Public Overridable Function fnConsulta00(ByVal p_intEmpresa As Integer, ByVal p_intCodcliente As Integer, ByVal p_intCodvend As Integer) As List(Of basCliente_Badge) Implements ICliente_Badge.fnConsulta00
        Try
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODCLIENTE," & vbCrLf
            Comando += " CODVEND," & vbCrLf
            Comando += " RAZSOCIAL," & vbCrLf
            Comando += " NOMEFANT," & vbCrLf
            Comando += " ENDERECO," & vbCrLf
            Comando += " Numero," & vbCrLf
            Comando += " Complemento," & vbCrLf
            Comando += " BAIRRO," & vbCrLf
            Comando += " CIDADE," & vbCrLf
            Comando += " UF," & vbCrLf
            Comando += " PAIS," & vbCrLf
            Comando += " CEP," & vbCrLf
            Comando += " EnderecoCompleto," & vbCrLf
            Comando += " ATIVIDADE," & vbCrLf
            Comando += " CGCCPF," & vbCrLf
            Comando += " INSCESTAD," & vbCrLf
            Comando += " INSCMUN," & vbCrLf
            Comando += " CLASSABC," & vbCrLf
            Comando += " SEXO," & vbCrLf
            Comando += " OBS," & vbCrLf
            Comando += " LIMCRED," & vbCrLf
            Comando += " FORMAPGTO," & vbCrLf
            Comando += " PERCDESC," & vbCrLf
            Comando += " DTATCLI," & vbCrLf
            Comando += " ClienteFinal," & vbCrLf
            Comando += " DIAVISITA," & vbCrLf
            Comando += " REFERENCIA," & vbCrLf
            Comando += " SitCred," & vbCrLf
            Comando += " SitCli," & vbCrLf
            Comando += " CodCidade," & vbCrLf
            Comando += " Id_Zona," & vbCrLf
            Comando += " MediaValor," & vbCrLf
            Comando += " Tendencia," & vbCrLf
            Comando += " UltimaVenda," & vbCrLf
            Comando += " DiasDesdeUltimaVenda," & vbCrLf
            Comando += " Class_Tempo," & vbCrLf
            Comando += " ProximaVisita," & vbCrLf
            Comando += " DiasProximaVisita," & vbCrLf
            Comando += " UltimaVisita" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savwcad_Cliente_Badge" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " EMPRESA = " & p_intEmpresa & vbCrLf
            Comando += " And CODCLIENTE = " & p_intCodcliente & vbCrLf
            ' Third condition appended after the other two, keeping the And chain so that all
            ' three must hold.
            Comando += " And CODVEND = " & p_intCodvend & vbCrLf
            ' Same execution, mapping and error handling as the other queries.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente_Badge)
            Else
                Throw (New Exception(ex.Codigo & " - " & ex.Mensagem))
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Converts the first table of the DataSet into basCliente_Badge objects, one per row and in
    ''' row order. An empty table yields an empty list. Further tables in the DataSet are ignored.
    ''' Every column is read by name, so the SELECT lists above must provide each name used here.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basCliente_Badge)
        Try
            ' Database NULL turns into an empty string through ToString. For numeric fields, IIf
            ' then picks 0 in place of that empty text; otherwise it passes the text on, to be
            ' converted to the property's type. For example, a NULL LIMCRED gives 0 and "1500"
            ' gives the text "1500". IIf evaluates both branches, and only SitCred and SitCli trim
            ' first, so for those two a blank-space value also becomes 0. Text and date columns
            ' are copied as strings, with NULL becoming an empty string.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows() _
                    Select New basCliente_Badge With {.Empresa = IIf(Registro.Item("EMPRESA").ToString <> "", Registro.Item("EMPRESA").ToString, 0), _
                                                       .Codcliente = IIf(Registro.Item("CODCLIENTE").ToString <> "", Registro.Item("CODCLIENTE").ToString, 0), _
                                                       .Codvend = IIf(Registro.Item("CODVEND").ToString <> "", Registro.Item("CODVEND").ToString, 0), _
                                                       .Razsocial = Registro.Item("RAZSOCIAL").ToString, _
                                                       .Nomefant = Registro.Item("NOMEFANT").ToString, _
                                                       .Endereco = Registro.Item("ENDERECO").ToString, _
                                                       .Numero = Registro.Item("Numero").ToString, _
                                                       .Complemento = Registro.Item("Complemento").ToString, _
                                                       .Bairro = Registro.Item("BAIRRO").ToString, _
                                                       .Cidade = Registro.Item("CIDADE").ToString, _
                                                       .Uf = Registro.Item("UF").ToString, _
                                                       .Pais = Registro.Item("PAIS").ToString, _
                                                       .Cep = Registro.Item("CEP").ToString, _
                                                       .Enderecocompleto = Registro.Item("EnderecoCompleto").ToString, _
                                                       .Atividade = Registro.Item("ATIVIDADE").ToString, _
                                                       .Cgccpf = Registro.Item("CGCCPF").ToString, _
                                                       .Inscestad = Registro.Item("INSCESTAD").ToString, _
                                                       .Inscmun = Registro.Item("INSCMUN").ToString, _
                                                       .Classabc = Registro.Item("CLASSABC").ToString, _
                                                       .Sexo = Registro.Item("SEXO").ToString, _
                                                       .Obs = Registro.Item("OBS").ToString, _
                                                       .Limcred = IIf(Registro.Item("LIMCRED").ToString <> "", Registro.Item("LIMCRED").ToString, 0), _
                                                       .Formapgto = IIf(Registro.Item("FORMAPGTO").ToString <> "", Registro.Item("FORMAPGTO").ToString, 0), _
                                                       .Percdesc = IIf(Registro.Item("PERCDESC").ToString <> "", Registro.Item("PERCDESC").ToString, 0), _
                                                       .Dtatcli = Registro.Item("DTATCLI").ToString, _
                                                       .Clientefinal = IIf(Registro.Item("ClienteFinal").ToString <> "", Registro.Item("ClienteFinal").ToString, 0), _
                                                       .Diavisita = IIf(Registro.Item("DIAVISITA").ToString <> "", Registro.Item("DIAVISITA").ToString, 0), _
                                                       .Referencia = Registro.Item("REFERENCIA").ToString, _
                                                       .Sitcred = IIf(Registro.Item("SitCred").ToString.Trim <> "", Registro.Item("SitCred").ToString, 0), _
                                                       .SitCli = IIf(Registro.Item("SitCli").ToString.Trim <> "", Registro.Item("SitCli").ToString, 0), _
                                                       .Codcidade = IIf(Registro.Item("CodCidade").ToString <> "", Registro.Item("CodCidade").ToString, 0), _
                                                       .Id_zona = IIf(Registro.Item("Id_Zona").ToString <> "", Registro.Item("Id_Zona").ToString, 0), _
                                                       .Mediavalor = IIf(Registro.Item("MediaValor").ToString <> "", Registro.Item("MediaValor").ToString, 0), _
                                                       .Tendencia = Registro.Item("Tendencia").ToString, _
                                                       .Ultimavenda = Registro.Item("UltimaVenda").ToString, _
                                                       .Diasdesdeultimavenda = IIf(Registro.Item("DiasDesdeUltimaVenda").ToString <> "", Registro.Item("DiasDesdeUltimaVenda").ToString, 0), _
                                                       .Class_tempo = IIf(Registro.Item("Class_Tempo").ToString <> "", Registro.Item("Class_Tempo").ToString, 0), _
                                                       .Proximavisita = Registro.Item("ProximaVisita").ToString, _
                                                       .Diasproximavisita = IIf(Registro.Item("DiasProximaVisita").ToString <> "", Registro.Item("DiasProximaVisita").ToString, 0), _
                                                       .Ultimavisita = Registro.Item("UltimaVisita").ToString}).ToList()
        Catch ex As Exception
            ' A missing table, a missing column or a value that cannot be converted to its
            ' property ends up here and is rethrown to the query method. That method's general
            ' catch then rethrows it again.
            Throw (ex)
        End Try
    End Function
#End Region
#End Region

End Class
