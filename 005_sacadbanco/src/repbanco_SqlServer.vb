''' <summary>
''' Reads and writes bank account rows in the TBBAN table, plus one lookup on TBCNF and one on
''' TBDUP, by building SQL text and running it through a BancoDados.Dados instance created in the
''' constructor and closed by Dispose. Every query method writes its SQL into the shared Comando
''' field, passes it to fnExecutaComando, and turns the first table of the resulting DataSet into
''' basbanco objects through fnMontaRetorno. Text values are passed through fnTexto before being
''' placed between single quotes, while integers and decimals are concatenated unquoted. A "record
''' not found" database exception becomes an empty list, and any other database exception is raised
''' again as a plain Exception carrying the numeric code and message. Comando, Retorno and
''' retornoBanco are instance fields overwritten by each call, so an instance keeps only the SQL and
''' result of its latest operation.
''' </summary>
Friend Class repbanco_SqlServer
    Implements Ibanco

    ''' <summary>
    ''' Database wrapper used by every query and command in the class. It is created by whichever
    ''' constructor runs, and Dispose closes it through sbFechaBanco, so it must not be used after
    ''' Dispose.
    ''' </summary>
    Dim objDados As BancoDados.Dados

    '----------------------> Variáveis para consulta
    Dim Comando As String

    ''' <summary>
    ''' Result holder assigned and returned by the basbanco query methods.
    ''' fnConsultarConfiguracaoFiscal and fnVerificarDuplicata declare locals with the same name
    ''' (Visual Basic ignores case), which hide this field inside those methods.
    ''' </summary>
    Dim Retorno As List(Of basbanco)

    ''' <summary>
    ''' DataSet holder used only by fnVerificarDuplicata, which keeps its last query result here
    ''' after the method returns.
    ''' </summary>
    Dim retornoBanco As DataSet

    ''' <summary>
    ''' Creates the database wrapper with its own parameterless constructor, so connection details
    ''' come from whatever defaults Dados uses; any failure is thrown to the caller.
    ''' </summary>
    Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the wrapper from explicit server, database, user, password and connection id values.
    ''' </summary>
    Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            ' The empty fifth argument leaves that optional parameter of the Dados constructor at
            ' its default, and the connection id goes into the sixth position.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, , p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closes the database through the wrapper and discards any exception raised while closing, so
    ''' a failed close does not propagate out of Dispose.
    ''' </summary>
    Public Sub Dispose() Implements Ibanco.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Prepares text for a quoted SQL literal by doubling each single quote, so O'B becomes O''B
    ''' and the value stays inside its quotes. Nothing becomes an empty string, so a missing
    ''' property is written as '' instead of raising an error.
    ''' </summary>
    Private Function fnTexto(p_strValor As String) As String
        If p_strValor Is Nothing Then Return ""
        Return p_strValor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns the Modelo column of every TBCNF row for the given company that has Tipo 4 and Linha
    ''' 0, one string per row and in the order the database returns them. If nothing matches, the
    ''' result is an empty list, not Nothing.
    ''' </summary>
    Public Function fnConsultarConfiguracaoFiscal(p_intEmpresa As Integer) As List(Of String) Implements Ibanco.fnConsultarConfiguracaoFiscal
        Dim Retorno As New List(Of String)
        Dim dtsTabela As DataSet

        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Modelo," & vbNewLine
            Comando &= " Linha," & vbNewLine
            Comando &= " SeqCompl," & vbNewLine
            Comando &= " Texto," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu" & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " TBCNF" & vbNewLine
            Comando &= " where" & vbNewLine
            ' The company number is appended directly as digits. Each fragment ends with
            ' vbNewLine, which separates it from the following "and" clauses that have no leading
            ' space.
            Comando &= " Empresa =  " & p_intEmpresa & vbNewLine
            Comando &= "and Tipo = 4 " & vbNewLine
            Comando &= "and Linha = 0 " & vbNewLine

            dtsTabela = objDados.fnExecutaComando(Comando)
            ' Only the first table of the DataSet is read. Modelo is converted with ToString, so a
            ' null column yields an empty string in the list.
            For Each drwRegistros As DataRow In dtsTabela.Tables(0).Rows
                Retorno.Add(drwRegistros.Item("Modelo").ToString)
            Next

        Catch objException As BancoDados.ExcecaoBancoDados
            ' When the wrapper reports that no record was found, the list is recreated empty and
            ' returned normally. Any other wrapper code is rethrown as "code - message", for
            ' example the code's integer value followed by " - " and the wrapper's message text.
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of String)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try

        Return Retorno
    End Function

    ' todos os bancos

    ' mostra todos os bancos
    Public Function fnConsultaTodos() As List(Of basbanco) Implements Ibanco.fnConsultaTodos
        ' Returns every TBBAN row for every company, with no filter or ordering, mapped into
        ' basbanco objects. The limited overload below builds the same column list and adds only
        ' the Top clause.
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            ' This fragment has no vbNewLine, but the next fragment begins with a space, so the
            ' SQL still reads "CODUSUREM, CARTEIRA".
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN"

            ' fnMontaRetorno reads only the first table and maps each row by column name into a
            ' new basbanco.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            ' "Record not found" becomes an empty list so callers can loop over the result without
            ' checking for Nothing. Other wrapper codes surface as "code - message".
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same query as the unlimited overload, with the row count capped by a Top clause built from
    ''' p_intLimite.
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basbanco) Implements Ibanco.fnConsultaTodos
        Try
            ' The limit is written as digits right after Top: a limit of 10 gives "Select Top 10".
            ' A limit of 0 returns no rows, and the caller then receives an empty list either
            ' through fnMontaRetorno or through the not-found branch.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    'mostra todos os bancos pra empresa
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basbanco) Implements Ibanco.fnConsultaEmpresa
        ' Returns every TBBAN row whose EMPRESA equals the given company number, using the same
        ' column list and row mapping as fnConsultaTodos.
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN" & vbNewLine
            ' The company is compared as an unquoted number, and this is the last fragment, so it
            ' needs no trailing line break.
            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    'mostra todos os bancos pra empresa
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basbanco) Implements Ibanco.fnConsultaEmpresa
        ' Company-filtered query capped by Top. Because no ORDER BY is sent, which rows fill the
        ' cap is left to the database.
        Try
            ' Top is applied to the rows that pass the EMPRESA filter: with a limit of 5 and 12
            ' matching rows, at most 5 come back.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN" & vbNewLine
            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    ' filtrar os bancos

    'filtra por codigo
    Public Function fnConsultaCodigo(p_intEmpresa As Integer,
                                     p_strCodbco As String) As List(Of basbanco) Implements Ibanco.fnConsultaCodigo
        ' Returns the rows of one company whose bank code equals p_strCodbco. The same bank code
        ' can appear with several agencies and accounts, so the list can hold more than one entry.
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            ' The bank code is compared as a quoted string after fnTexto doubles any single
            ' quotes, so the match follows the column's own string comparison rules.
            Comando &= " And CODBCO = '" & fnTexto(p_strCodbco) & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    'filtra por agencia
    Public Function fnConsultaAgencia(p_intEmpresa As Integer,
                                      p_strCodage As String) As List(Of basbanco) Implements Ibanco.fnConsultaAgencia
        ' Returns the rows of one company whose agency code equals p_strCodage. The result may
        ' span different banks that share that agency code.
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            ' The agency code is compared as quoted text, unlike sbExcluir, which sends it as an
            ' unquoted number.
            Comando &= " And CODAGE = '" & fnTexto(p_strCodage) & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the rows of one company whose account code equals p_strCodcta. An empty result comes
    ''' back as an empty list through the not-found branch.
    ''' </summary>
    Public Function fnConsultaContaCorrente(p_intEmpresa As Integer,
                                            p_strCodcta As String) As List(Of basbanco) Implements Ibanco.fnConsultaContaCorrente
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            ' A Nothing account code is sent as '' by fnTexto, so it matches only rows whose
            ' CODCTA is an empty string.
            Comando &= " And CODCTA = '" & fnTexto(p_strCodcta) & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Looks up a single account by company, bank, agency and account code together, the same four
    ''' values that sbAlterar, sbAlterarLote and sbExcluir use to identify a row. The result is
    ''' still a list, empty when there is no match.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer,
                                 p_strCodbco As String,
                                 p_strCodage As String,
                                 p_strCodcta As String) As List(Of basbanco) Implements Ibanco.fnConsulta01
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            ' TPMORA, MORA, MULTA and TIPOREMESSA are listed in a different order from the other
            ' queries. This has no effect on the result, because fnMontaRetorno reads each column
            ' by name.
            Comando &= " TPMORA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            Comando &= " And CODBCO = '" & fnTexto(p_strCodbco) & "'" & vbNewLine
            Comando &= " And CODAGE = '" & fnTexto(p_strCodage) & "'" & vbNewLine
            ' All three codes must match at the same time. A Nothing argument becomes '' and only
            ' matches empty columns.
            Comando &= " And CODCTA = '" & fnTexto(p_strCodcta) & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Looks up rows of one company by CODCHAVE, the same column sbAlterar and sbInserir write from
    ''' the Codchave property.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer,
                                 p_strCodchave As String) As List(Of basbanco) Implements Ibanco.fnConsulta01
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODBCO," & vbNewLine
            Comando &= " CODAGE," & vbNewLine
            Comando &= " CODCTA," & vbNewLine
            Comando &= " TPCTA," & vbNewLine
            Comando &= " NOMBCO," & vbNewLine
            Comando &= " NOMAGE," & vbNewLine
            Comando &= " PRACA," & vbNewLine
            Comando &= " IDCOBR," & vbNewLine
            Comando &= " CTACONTAB," & vbNewLine
            Comando &= " CODCHAVE," & vbNewLine
            Comando &= " CONFCHQ," & vbNewLine
            Comando &= " CONFCOPIA," & vbNewLine
            Comando &= " NOSSONUM," & vbNewLine
            Comando &= " CONTRATO," & vbNewLine
            Comando &= " SERVICO," & vbNewLine
            Comando &= " ESPECIE," & vbNewLine
            Comando &= " INSTRUCAO," & vbNewLine
            Comando &= " IOC," & vbNewLine
            Comando &= " MENSAGEM," & vbNewLine
            Comando &= " PRAZOPROT," & vbNewLine
            Comando &= " MOEDA," & vbNewLine
            Comando &= " DIGBCO," & vbNewLine
            Comando &= " DIGAGE," & vbNewLine
            Comando &= " DIGCTA," & vbNewLine
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " TPMORA," & vbNewLine
            Comando &= " MORA," & vbNewLine
            Comando &= " MULTA," & vbNewLine
            Comando &= " CODUSUREM,"
            Comando &= " CARTEIRA," & vbNewLine
            Comando &= " LOTE" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBBAN" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            ' The key is compared as quoted text after fnTexto doubles single quotes.
            Comando &= " And CODCHAVE = '" & fnTexto(p_strCodchave) & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objException As BancoDados.ExcecaoBancoDados
            If objException.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basbanco)
            Else
                Throw New Exception(CInt(objException.Codigo) & " - " & objException.Mensagem)
            End If
        Catch objException As Exception
            Throw objException
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Changes only the LOTE column of the account identified by company, bank, agency and account.
    ''' No other column is touched, and if no row matches, the command simply affects nothing.
    ''' </summary>
    Public Sub sbAlterarLote(p_intEmpresa As Integer,
                             p_strCodbco As String,
                             p_strCodage As String,
                             p_strCodcta As String,
                             p_intLote As Integer) Implements Ibanco.sbAlterarLote
        Try
            Comando = "Update TBBAN SET"
            ' The integer is written inside quotes, so a lot of 7 is sent as '7', the same quoted
            ' form that sbAlterar and sbInserir use for LOTE.
            Comando &= " LOTE = '" & p_intLote & "'"
            Comando &= " Where"
            Comando &= " EMPRESA = " & p_intEmpresa
            Comando &= " And CODBCO = '" & fnTexto(p_strCodbco) & "'"
            Comando &= " And CODAGE = '" & fnTexto(p_strCodage) & "'"
            Comando &= " And CODCTA = '" & fnTexto(p_strCodcta) & "'"
            objDados.sbExecutaComando(Comando, False)

        Catch objException As BancoDados.ExcecaoBancoDados
            ' Write failures are rethrown as "code/message", separated by a slash instead of the "
            ' - " used by the query methods.
            Throw New Exception(CInt(objException.Codigo) & "/" & objException.Mensagem)
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites every non-key column of the TBBAN row identified by the object's EMPRESA, CODBCO,
    ''' CODAGE and CODCTA. The key columns themselves are never changed, so moving an account to
    ''' other codes needs sbExcluir followed by sbInserir.
    ''' </summary>
    Public Sub sbAlterar(p_banco As basbanco) Implements Ibanco.sbAlterar
        Try
            Comando = "Update TBBAN SET"
            Comando &= " TPCTA = '" & fnTexto(p_banco.Tpcta) & "',"
            Comando &= " NOMBCO = '" & fnTexto(p_banco.Nombco) & "',"
            Comando &= " NOMAGE = '" & fnTexto(p_banco.Nomage) & "',"
            Comando &= " PRACA = '" & fnTexto(p_banco.Praca) & "',"
            Comando &= " IDCOBR = '" & fnTexto(p_banco.Idcobr) & "',"
            Comando &= " CTACONTAB = '" & fnTexto(p_banco.Ctacontab) & "',"
            Comando &= " CODCHAVE = '" & fnTexto(p_banco.Codchave) & "',"
            Comando &= " CONFCHQ = '" & fnTexto(p_banco.Confchq) & "',"
            Comando &= " CONFCOPIA = '" & fnTexto(p_banco.Confcopia) & "',"
            Comando &= " NOSSONUM = '" & fnTexto(p_banco.Nossonum) & "',"
            Comando &= " CONTRATO = '" & fnTexto(p_banco.Contrato) & "',"
            Comando &= " SERVICO = '" & fnTexto(p_banco.Servico) & "',"
            Comando &= " ESPECIE = '" & fnTexto(p_banco.Especie) & "',"
            Comando &= " INSTRUCAO = '" & fnTexto(p_banco.Instrucao) & "',"
            ' Decimals are written unquoted, and any comma from the current culture is replaced
            ' with a dot, so 1,5 becomes 1.5 and SQL reads the value as a number.
            Comando &= " IOC = " & p_banco.Ioc.ToString().Replace(",", ".") & ","
            ' MENSAGEM always receives the four instruction lines joined by semicolons, for
            ' example A, empty, B, empty gives "A;;B;". Four blank lines give ";;;" here, whereas
            ' sbInserir writes '' in that case.
            Comando &= " MENSAGEM = '" & fnTexto(p_banco.Instrucao01 & ";" & p_banco.Instrucao02 & ";" & p_banco.Instrucao03 & ";" & p_banco.Instrucao04) & "',"
            Comando &= " PRAZOPROT = '" & fnTexto(p_banco.Prazoprot) & "',"
            Comando &= " MOEDA = '" & fnTexto(p_banco.Moeda) & "',"
            Comando &= " DIGBCO = '" & fnTexto(p_banco.Digbco) & "',"
            Comando &= " DIGAGE = '" & fnTexto(p_banco.Digage) & "',"
            Comando &= " DIGCTA = '" & fnTexto(p_banco.Digcta) & "',"
            ' TIPOREMESSA is appended unquoted as a number. The extra vbNewLine is only whitespace
            ' inside the SET list.
            Comando &= " TIPOREMESSA = " & p_banco.TipoRemessa & ",".ToString & vbNewLine
            Comando &= " MULTA = " & p_banco.Multa.ToString().Replace(",", ".") & ","
            Comando &= " MORA = " & p_banco.Mora.ToString().Replace(",", ".") & ","
            ' Only the first character of TipoDeMora is stored, upper-cased, so "abc" becomes 'A'.
            ' TipoDeMora must therefore hold at least one character, because Substring(0, 1)
            ' throws on an empty string, and that error reaches the caller through the general
            ' catch.
            Comando &= " TPMORA = '" & fnTexto(p_banco.TipoDeMora.Substring(0, 1).ToUpper) & "',"
            Comando &= " CARTEIRA = '" & fnTexto(p_banco.Carteira) & "',"
            Comando &= " LOTE = '" & fnTexto(p_banco.Lote) & "',"
            Comando &= " CODUSUREM = '" & fnTexto(p_banco.CodigoUsuarioRemessa) & "',"

            ' Every SET fragment ends with a comma, so the final character is cut off. After
            ' "CODUSUREM = 'x'," this leaves "CODUSUREM = 'x'" just before the WHERE clause.
            Comando = Comando.Substring(0, Comando.Length - 1)

            Comando &= " Where"
            ' The WHERE clause uses the same four keys as fnConsulta01, so the object must carry
            ' the row's current key values for the update to reach it.
            Comando &= " EMPRESA = " & p_banco.Empresa
            Comando &= " And CODBCO = '" & fnTexto(p_banco.Codbco) & "'"
            Comando &= " And CODAGE = '" & fnTexto(p_banco.Codage) & "'"
            Comando &= " And CODCTA = '" & fnTexto(p_banco.Codcta) & "'"
            objDados.sbExecutaComando(Comando, False)

        Catch objException As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(objException.Codigo) & "/" & objException.Mensagem)
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Returns a flat list holding three trimmed strings per TBDUP row that matches the bank,
    ''' agency and company: CODBCO, CODAGE and EMPRESA, in that order. Two matching rows give six
    ''' entries, so callers can check Count &gt; 0 or read the values in steps of three.
    ''' </summary>
    Public Function fnVerificarDuplicata(p_CODBCO As String, p_CODAGE As String, p_intEmpresa As Integer) As List(Of String) Implements Ibanco.fnVerificarDuplicata
        Dim retorno As New List(Of String)

        ' The SQL is built before the Try block. Building it only concatenates text, so no
        ' database exception can come from these lines.
        Comando = " Select "
        Comando &= " CODBCO, "
        Comando &= " CODAGE, "
        Comando &= " EMPRESA "
        Comando &= " from "
        Comando &= " TBDUP "
        Comando &= " where "
        Comando &= " CODBCO = '" & fnTexto(p_CODBCO) & "'"
        Comando &= " and "
        Comando &= " CODAGE = '" & fnTexto(p_CODAGE) & "'"
        Comando &= " and "
        Comando &= " EMPRESA = " & p_intEmpresa

        Try
            retornoBanco = objDados.fnExecutaComando(Comando)

            For i As Integer = 0 To retornoBanco.Tables(0).Rows.Count - 1
                ' Each row adds its three values in fixed order, and Trim removes the padding that
                ' fixed-width columns can carry, so "001 " is stored as "001".
                retorno.Add(retornoBanco.Tables(0).Rows(i).Item("CODBCO").ToString().Trim())
                retorno.Add(retornoBanco.Tables(0).Rows(i).Item("CODAGE").ToString().Trim())
                retorno.Add(retornoBanco.Tables(0).Rows(i).Item("EMPRESA").ToString().Trim())
            Next

        Catch ex As BancoDados.ExcecaoBancoDados
            ' "Record not found" returns the list gathered so far, which is empty if the error
            ' came before any row was read. Any other database error is raised again.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return retorno
            End If
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

        ' With no error, the list holds three entries for each row read, or no entries at all.
        Return retorno
    End Function

    ''' <summary>
    ''' Bank and agency codes are compared as unquoted numbers here, unlike the quoted string
    ''' lookups in the rest of the class.
    ''' </summary>
    Public Sub sbExcluir(p_CODBCO As Integer, p_CODAGE As Integer, p_EMPRESA As Integer, p_CODCTA As String) Implements Ibanco.sbExcluir
        'excluimos o banco pelos quatro parametros
        Comando = " Delete from  TBBAN where"
        Comando &= " CODBCO = " & p_CODBCO
        Comando &= " AND  CODAGE = " & p_CODAGE
        Comando &= " AND EMPRESA = " & p_EMPRESA
        ' The account code remains quoted text, while the three preceding values are unquoted
        ' numbers. The delete removes every row matching all four values.
        Comando &= " AND CODCTA = '" & fnTexto(p_CODCTA) & "'"
        Try
            ' Any wrapper error is rethrown as "code/message", and the same format is used for the
            ' other write methods.
            objDados.sbExecutaComando(Comando, False)
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds one TBBAN row from a basbanco object, writing the same columns that fnMontaRetorno
    ''' reads back. The column list and the Values list are built in matching order, so adding a
    ''' column means inserting it at the same position in both lists.
    ''' </summary>
    Public Sub sbInserir(p_banco As basbanco) Implements Ibanco.sbInserir
        Try
            Comando = "Insert Into TBBAN ("
            Comando &= " EMPRESA,"
            Comando &= " CODBCO,"
            Comando &= " CODAGE,"
            Comando &= " CODCTA,"
            Comando &= " TPCTA,"
            Comando &= " NOMBCO,"
            Comando &= " NOMAGE,"
            Comando &= " PRACA,"
            Comando &= " IDCOBR,"
            Comando &= " CTACONTAB,"
            Comando &= " CODCHAVE,"
            Comando &= " CONFCHQ,"
            Comando &= " CONFCOPIA,"
            Comando &= " NOSSONUM,"
            Comando &= " CONTRATO,"
            Comando &= " SERVICO,"
            Comando &= " ESPECIE,"
            Comando &= " INSTRUCAO,"
            Comando &= " IOC,"
            Comando &= " MENSAGEM,"
            Comando &= " PRAZOPROT,"
            Comando &= " MOEDA,"
            Comando &= " DIGBCO,"
            Comando &= " DIGAGE,"
            Comando &= " DIGCTA,"
            ' The vbNewLine inside the column list is only whitespace, so it does not change the
            ' statement.
            Comando &= " TIPOREMESSA," & vbNewLine
            Comando &= " MULTA,"
            Comando &= " MORA,"
            Comando &= " TPMORA,"
            Comando &= " CARTEIRA,"
            Comando &= " CODUSUREM,"
            Comando &= " LOTE,"
            ' The last column name ends with a comma, which is replaced by the closing
            ' parenthesis, so "LOTE," becomes "LOTE)".
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            Comando &= " Values ("
            ' Company is written unquoted as a number, while the other key values that follow are
            ' quoted text.
            Comando &= p_banco.Empresa & ","
            Comando &= "'" & fnTexto(p_banco.Codbco) & "',"
            Comando &= "'" & fnTexto(p_banco.Codage) & "',"
            Comando &= "'" & fnTexto(p_banco.Codcta) & "',"
            Comando &= "'" & fnTexto(p_banco.Tpcta) & "',"
            Comando &= "'" & fnTexto(p_banco.Nombco) & "',"
            Comando &= "'" & fnTexto(p_banco.Nomage) & "',"
            Comando &= "'" & fnTexto(p_banco.Praca) & "',"
            Comando &= "'" & fnTexto(p_banco.Idcobr) & "',"
            Comando &= "'" & fnTexto(p_banco.Ctacontab) & "',"
            Comando &= "'" & fnTexto(p_banco.Codchave) & "',"
            Comando &= "'" & fnTexto(p_banco.Confchq) & "',"
            Comando &= "'" & fnTexto(p_banco.Confcopia) & "',"
            Comando &= "'" & fnTexto(p_banco.Nossonum) & "',"
            Comando &= "'" & fnTexto(p_banco.Contrato) & "',"
            Comando &= "'" & fnTexto(p_banco.Servico) & "',"
            Comando &= "'" & fnTexto(p_banco.Especie) & "',"
            Comando &= "'" & fnTexto(p_banco.Instrucao) & "',"
            ' Ioc is unquoted, with any comma decimal separator turned into a dot, so 0,38 becomes
            ' 0.38.
            Comando &= p_banco.Ioc.ToString().Replace(",", ".") & ","

            ' When all four instruction lines are blank after trimming, MENSAGEM is stored as an
            ' empty string. Otherwise the four lines are joined with semicolons, so only the
            ' second line being filled with X gives ";X;;". Each Instrucao property must be
            ' non-Nothing for Trim to run.
            If p_banco.Instrucao01.Trim = "" _
                AndAlso p_banco.Instrucao02.Trim = "" _
                AndAlso p_banco.Instrucao03.Trim = "" _
                AndAlso p_banco.Instrucao04.Trim = "" Then
                Comando &= " '',"
            Else
                Comando &= "'" & fnTexto(p_banco.Instrucao01 & ";" & p_banco.Instrucao02 & ";" & p_banco.Instrucao03 & ";" & p_banco.Instrucao04) & "',"
            End If


            Comando &= "'" & fnTexto(p_banco.Prazoprot) & "',"
            Comando &= "'" & fnTexto(p_banco.Moeda) & "',"
            Comando &= "'" & fnTexto(p_banco.Digbco) & "',"
            Comando &= "'" & fnTexto(p_banco.Digage) & "',"
            Comando &= "'" & fnTexto(p_banco.Digcta) & "',"
            ' TipoRemessa, Multa and Mora are numeric values written without quotes. Multa and
            ' Mora get the same comma-to-dot conversion as Ioc.
            Comando &= p_banco.TipoRemessa & ","
            Comando &= p_banco.Multa.ToString().Replace(",", ".") & ","
            Comando &= p_banco.Mora.ToString().Replace(",", ".") & ","
            ' Here the whole TipoDeMora value is upper-cased and stored, so "abc" becomes 'ABC',
            ' while sbAlterar keeps only the first letter.
            Comando &= "'" & fnTexto(p_banco.TipoDeMora.ToString.ToUpper) & "',"
            Comando &= "'" & fnTexto(p_banco.Carteira) & "',"
            Comando &= "'" & fnTexto(p_banco.CodigoUsuarioRemessa) & "',"
            Comando &= "'" & fnTexto(p_banco.Lote) & "',"
            ' The trailing comma after LOTE is swapped for the closing parenthesis of the Values
            ' list.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"

            ' Runs the insert through the wrapper, and a database failure is rethrown in
            ' "code/message" form.
            objDados.sbExecutaComando(Comando, False)

        Catch objException As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(objException.Codigo) & "/" & objException.Mensagem)
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Converts the first table of a query result into a list with one basbanco per row, in row
    ''' order, reading every column by name so the SELECT order does not matter. Every column read
    ''' here must be present in the SELECT, or Item throws and the error propagates to the query
    ''' method.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basbanco)
        Try
            ' Text columns use ToString, so a database null becomes an empty string because DBNull
            ' converts to empty text. EMPRESA, IOC, TIPOREMESSA, MULTA, MORA and TPMORA fall back
            ' to 0 when their text is empty, for example a null MULTA gives 0, while a value of
            ' 2.5 is passed on as its text for Visual Basic to convert to the property's type. IIf
            ' evaluates both branches, which here only reads the row twice.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                    Select New basbanco With {
                        .Empresa = IIf(Registro.Item("EMPRESA").ToString <> "", Registro.Item("EMPRESA").ToString, 0),
                        .Codbco = Registro.Item("CODBCO").ToString,
                        .Codage = Registro.Item("CODAGE").ToString,
                        .Codcta = Registro.Item("CODCTA").ToString,
                        .Tpcta = Registro.Item("TPCTA").ToString,
                        .Nombco = Registro.Item("NOMBCO").ToString,
                        .Nomage = Registro.Item("NOMAGE").ToString,
                        .Praca = Registro.Item("PRACA").ToString,
                        .Idcobr = Registro.Item("IDCOBR").ToString,
                        .Ctacontab = Registro.Item("CTACONTAB").ToString,
                        .Codchave = Registro.Item("CODCHAVE").ToString,
                        .Confchq = Registro.Item("CONFCHQ").ToString,
                        .Confcopia = Registro.Item("CONFCOPIA").ToString,
                        .Nossonum = Registro.Item("NOSSONUM").ToString,
                        .Contrato = Registro.Item("CONTRATO").ToString,
                        .Servico = Registro.Item("SERVICO").ToString,
                        .Especie = Registro.Item("ESPECIE").ToString,
                        .Instrucao = Registro.Item("INSTRUCAO").ToString,
                        .Ioc = IIf(Registro.Item("IOC").ToString <> "", Registro.Item("IOC").ToString, 0),
                        .Mensagem = Registro.Item("MENSAGEM").ToString,
                        .Prazoprot = Registro.Item("PRAZOPROT").ToString,
                        .Moeda = Registro.Item("MOEDA").ToString,
                        .Digbco = Registro.Item("DIGBCO").ToString,
                        .Digage = Registro.Item("DIGAGE").ToString,
                        .Digcta = Registro.Item("DIGCTA").ToString,
                        .TipoRemessa = IIf(Registro.Item("TIPOREMESSA").ToString <> "", Registro.Item("TIPOREMESSA").ToString, 0),
                        .Multa = IIf(Registro.Item("MULTA").ToString <> "", Registro.Item("MULTA").ToString, 0),
                        .Mora = IIf(Registro.Item("MORA").ToString <> "", Registro.Item("MORA").ToString, 0),
                        .TipoDeMora = IIf(Registro.Item("TPMORA").ToString <> "", Registro.Item("TPMORA").ToString, 0),
                        .Carteira = Registro.Item("CARTEIRA").ToString,
                        .CodigoUsuarioRemessa = Registro.Item("CODUSUREM").ToString,
                        .Lote = Registro.Item("LOTE").ToString
                    }).ToList
        Catch objExcecao As Exception
            Throw objExcecao
        End Try
    End Function


End Class
