' Reads and writes rows of the SQL Server table TBXMLNFE through a BancoDados.Dados connection
' object. The parameterless constructor builds that object with its own defaults, while the other
' passes server, database, user, password and connection id along with the SqlServer type. Every
' query method builds a Select of the same fifteen columns, runs it through fnExecutaComando and
' turns the returned DataSet into a List(Of basXmlNFE) with fnMontaRetorno. sbAlterar and
' sbInserir build Update and Insert text whose text literals pass through fnTrataAspas, run it
' with sbExecutaComando, and try sbFazRollback on a database error. Dispose closes the connection
' and ignores any failure while doing so.
Imports BancoDados
''' <summary>
''' Classe de comunicação com o banco de dados SqlServer
''' </summary>
''' <remarks></remarks>
Friend Class repXmlNFE_SqlServer
    Implements IXmlNFE

    ''' <summary>
    ''' objeto de comunicação com o banco de dados
    ''' </summary>
    ''' <remarks></remarks>
    Private objDados As BancoDados.Dados

    ''' <summary>
    ''' String que armazena o comando sql a ser executado
    ''' </summary>
    ''' <remarks></remarks>
    Private Comando As String

    ''' <summary>
    ''' Objeto de retorno das funções de consulta
    ''' </summary>
    ''' <remarks></remarks>
    Private Retorno As List(Of basXmlNFE)

    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        '--

        Try

            '--

            objDados = New BancoDados.Dados()

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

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

        Try

            '--

            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Destruidor da classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IXmlNFE.Dispose

        '--

        Try

            '--

            objDados.sbFechaBanco()

            '--

        Catch ex As Exception

            '--

        End Try

    End Sub

    ''' <summary>
    ''' Lista todos os registros da tabela TBXMLNFE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnConsultaTodos() As List(Of basXmlNFE) Implements IXmlNFE.fnConsultaTodos

        '--

        Try
            '--

            Comando = "Select" & vbCrLf
            ' The column list is the same in every query of this class, and fnMontaRetorno reads
            ' each column by name, so a column removed here makes the mapping fail for every row.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CHVNFE," & vbCrLf
            Comando += " NUMPED," & vbCrLf
            Comando += " SEQ," & vbCrLf
            Comando += " NUMNF," & vbCrLf
            Comando += " SERIENF," & vbCrLf
            Comando += " XMLNFE," & vbCrLf
            Comando += " STATUS," & vbCrLf
            Comando += " TPMOV," & vbCrLf
            Comando += " TIPOFC," & vbCrLf
            Comando += " CODFC," & vbCrLf
            Comando += " DATAINCLUSAO," & vbCrLf
            Comando += " HORAINCLUSAO," & vbCrLf
            Comando += " USUARIO," & vbCrLf
            Comando += " CONCILIACAO" & vbCrLf
            Comando += " From" & vbCrLf
            ' The (nolock) hint reads without taking shared locks, so the result can include rows
            ' written by transactions that have not committed yet. With no Where clause the whole
            ' table is returned, including the XMLNFE text of every row.
            Comando += " TBXMLNFE (nolock)"

            ' A database error with code RegistroNaoEncontrado yields an empty list instead of an exception;
            ' any other code is rethrown as a plain Exception with code and message joined by " -
            ' ". Every query method below repeats this handling, so callers cannot tell that case
            ' apart from a query with no matching rows.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            '--

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                '--

                Retorno = New List(Of basXmlNFE)()

                '--

            Else

                '--

                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

                '--

            End If

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

        Return Retorno

        '--

    End Function

    ''' <summary>
    ''' Lista os registros da tabela TBXMLNFE utilizando TOP com limite
    ''' </summary>
    ''' <param name="p_intLimite"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basXmlNFE) Implements IXmlNFE.fnConsultaTodos

        '--

        Try
            '--

            Comando = "Select Top " & p_intLimite & vbCrLf
            ' The limit is joined into the text as a number, so p_intLimite = 50 gives "Select Top
            ' 50" followed by these columns. There is no Order By, so the server decides which 50
            ' rows come back.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CHVNFE," & vbCrLf
            Comando += " NUMPED," & vbCrLf
            Comando += " SEQ," & vbCrLf
            Comando += " NUMNF," & vbCrLf
            Comando += " SERIENF," & vbCrLf
            Comando += " XMLNFE," & vbCrLf
            Comando += " STATUS," & vbCrLf
            Comando += " TPMOV," & vbCrLf
            Comando += " TIPOFC," & vbCrLf
            Comando += " CODFC," & vbCrLf
            Comando += " DATAINCLUSAO," & vbCrLf
            Comando += " HORAINCLUSAO," & vbCrLf
            Comando += " USUARIO," & vbCrLf
            Comando += " CONCILIACAO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " TBXMLNFE (nolock)"

            ' fnMontaRetorno reads only the first table of the DataSet and builds one basXmlNFE
            ' per row. Numeric columns that come back empty become 0, because DBNull.ToString
            ' gives "". For example, a null CODFC maps to Codfc = 0, and XML columns that do not
            ' parse map to Nothing.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            '--

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                '--

                Retorno = New List(Of basXmlNFE)()

                '--

            Else

                '--

                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

                '--

            End If

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

        Return Retorno

        '--

    End Function

    ''' <summary>
    ''' Lista os registros da tabela TBXMLNFE com filtro para empresa
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basXmlNFE) Implements IXmlNFE.fnConsultaEmpresa

        '--

        Try

            '--

            Comando = "Select" & vbCrLf
            ' Same columns as the unfiltered query, so rows filtered by company map into basXmlNFE
            ' the same way.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CHVNFE," & vbCrLf
            Comando += " NUMPED," & vbCrLf
            Comando += " SEQ," & vbCrLf
            Comando += " NUMNF," & vbCrLf
            Comando += " SERIENF," & vbCrLf
            Comando += " XMLNFE," & vbCrLf
            Comando += " STATUS," & vbCrLf
            Comando += " TPMOV," & vbCrLf
            Comando += " TIPOFC," & vbCrLf
            Comando += " CODFC," & vbCrLf
            Comando += " DATAINCLUSAO," & vbCrLf
            Comando += " HORAINCLUSAO," & vbCrLf
            Comando += " USUARIO," & vbCrLf
            Comando += " CONCILIACAO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " TBXMLNFE (nolock)" & vbCrLf
            ' The company code is joined without quotes because it is numeric, so p_intEmpresa = 3
            ' gives "Where Empresa = 3".
            Comando += " Where Empresa = " & p_intEmpresa

            '--

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            '--

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                '--

                Retorno = New List(Of basXmlNFE)()

                '--

            Else

                '--

                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

                '--

            End If

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

        Return Retorno

        '--

    End Function

    ''' <summary>
    ''' Lista os registros da tabela TBXMLNFE com filtro para empresa utilizando TOP com limite
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer,
                                   p_intLimite As Integer) As List(Of basXmlNFE) Implements IXmlNFE.fnConsultaEmpresa

        '--

        Try

            '--

            Comando = "Select Top " & p_intLimite & vbCrLf
            ' Combines the Top limit of the second fnConsultaTodos with the company filter below.
            ' p_intLimite = 10 and p_intEmpresa = 3 return at most ten rows of company 3.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CHVNFE," & vbCrLf
            Comando += " NUMPED," & vbCrLf
            Comando += " SEQ," & vbCrLf
            Comando += " NUMNF," & vbCrLf
            Comando += " SERIENF," & vbCrLf
            Comando += " XMLNFE," & vbCrLf
            Comando += " STATUS," & vbCrLf
            Comando += " TPMOV," & vbCrLf
            Comando += " TIPOFC," & vbCrLf
            Comando += " CODFC," & vbCrLf
            Comando += " DATAINCLUSAO," & vbCrLf
            Comando += " HORAINCLUSAO," & vbCrLf
            Comando += " USUARIO," & vbCrLf
            Comando += " CONCILIACAO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " TBXMLNFE (nolock)" & vbCrLf
            ' No Order By follows, so the server chooses which rows fill the Top limit.
            Comando += " Where Empresa = " & p_intEmpresa

            '--

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            '--

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                '--

                Retorno = New List(Of basXmlNFE)()

                '--

            Else

                '--

                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

                '--

            End If

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

        Return Retorno

        '--

    End Function

    ''' <summary>
    ''' Lista os registros da tabela TBXMLNFE com filtro por CHAVE E PEDIDO
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_strChvnfe"></param>
    ''' <param name="p_intNumped"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function fnConsulta01(p_intEmpresa As Integer,
                          p_strChvnfe As String,
                          p_intNumped As Integer) As List(Of basXmlNFE) Implements IXmlNFE.fnConsulta01

        '--

        Try

            '--

            Comando = "Select" & vbCrLf
            ' This overload runs when the arguments are Integer, String, Integer. The next
            ' overload takes Integer, Integer, String instead, so the order of the caller's
            ' argument types decides which filter runs.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CHVNFE," & vbCrLf
            Comando += " NUMPED," & vbCrLf
            Comando += " SEQ," & vbCrLf
            Comando += " NUMNF," & vbCrLf
            Comando += " SERIENF," & vbCrLf
            Comando += " XMLNFE," & vbCrLf
            Comando += " STATUS," & vbCrLf
            Comando += " TPMOV," & vbCrLf
            Comando += " TIPOFC," & vbCrLf
            Comando += " CODFC," & vbCrLf
            Comando += " DATAINCLUSAO," & vbCrLf
            Comando += " HORAINCLUSAO," & vbCrLf
            Comando += " USUARIO," & vbCrLf
            Comando += " CONCILIACAO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " TBXMLNFE (nolock)" & vbCrLf
            ' Unlike the other two fnConsulta01 overloads, this filter does not exclude STATUS =
            ' 1, so rows with that status are returned too.
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            ' ChvNfe is text, so it goes inside single quotes, and fnTrataAspas doubles any
            ' apostrophe in it so the literal does not end early.
            Comando += " And ChvNfe = '" & fnTrataAspas(p_strChvnfe) & "'" & vbCrLf
            Comando += " And NumPed = " & p_intNumped & vbCrLf

            '--

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            '--

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                '--

                Retorno = New List(Of basXmlNFE)()

                '--

            Else

                '--

                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

                '--

            End If

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

        Return Retorno

        '--

    End Function

    ''' <summary>
    ''' Lista os registros da tabela
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_intSeq"></param>
    ''' <param name="p_strNumnf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function fnConsulta01(p_intEmpresa As Integer,
                          p_intSeq As Integer,
                          p_strNumnf As String) As List(Of basXmlNFE) Implements IXmlNFE.fnConsulta01


        '--

        Try

            '--

            Comando = "Select" & vbCrLf
            ' Filters by company, sequence and invoice number. NumNf is compared as quoted text,
            ' while Seq is compared as a number.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CHVNFE," & vbCrLf
            Comando += " NUMPED," & vbCrLf
            Comando += " SEQ," & vbCrLf
            Comando += " NUMNF," & vbCrLf
            Comando += " SERIENF," & vbCrLf
            Comando += " XMLNFE," & vbCrLf
            Comando += " STATUS," & vbCrLf
            Comando += " TPMOV," & vbCrLf
            Comando += " TIPOFC," & vbCrLf
            Comando += " CODFC," & vbCrLf
            Comando += " DATAINCLUSAO," & vbCrLf
            Comando += " HORAINCLUSAO," & vbCrLf
            Comando += " USUARIO," & vbCrLf
            Comando += " CONCILIACAO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " TBXMLNFE (nolock)" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            Comando += " And Seq = " & p_intSeq & vbCrLf
            Comando += " And NumNf = '" & fnTrataAspas(p_strNumnf) & "'" & vbCrLf
            ' Rows whose STATUS is 1 are left out. With p_intEmpresa = 3, p_intSeq = 7 and
            ' p_strNumnf = "100", only rows of company 3, sequence 7 and invoice "100" with any
            ' other status are returned.
            Comando += " And STATUS <> 1" & vbCrLf

            '--

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            '--

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                '--

                Retorno = New List(Of basXmlNFE)()

                '--

            Else

                '--

                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

                '--

            End If

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

        Return Retorno

        '--

    End Function

    ''' <summary>
    ''' Lista os registros da tabela
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_intSeq"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function fnConsulta01(p_intEmpresa As Integer,
                          p_intSeq As Integer) As List(Of basXmlNFE) Implements IXmlNFE.fnConsulta01


        '--

        Try

            '--

            Comando = "Select" & vbCrLf
            ' Same filter as the previous overload but without the invoice number, so every row of
            ' the company and sequence is returned except those with STATUS = 1.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CHVNFE," & vbCrLf
            Comando += " NUMPED," & vbCrLf
            Comando += " SEQ," & vbCrLf
            Comando += " NUMNF," & vbCrLf
            Comando += " SERIENF," & vbCrLf
            Comando += " XMLNFE," & vbCrLf
            Comando += " STATUS," & vbCrLf
            Comando += " TPMOV," & vbCrLf
            Comando += " TIPOFC," & vbCrLf
            Comando += " CODFC," & vbCrLf
            Comando += " DATAINCLUSAO," & vbCrLf
            Comando += " HORAINCLUSAO," & vbCrLf
            Comando += " USUARIO," & vbCrLf
            Comando += " CONCILIACAO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " TBXMLNFE (nolock)" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            Comando += " And Seq = " & p_intSeq & vbCrLf
            ' The trailing vbCrLf after the last condition is harmless whitespace in the command
            ' text.
            Comando += " And STATUS <> 1" & vbCrLf

            '--

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            '--

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                '--

                Retorno = New List(Of basXmlNFE)()

                '--

            Else

                '--

                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

                '--

            End If

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

        Return Retorno

        '--

    End Function

    ''' <summary>
    ''' Faz um update no registro informado
    ''' </summary>
    ''' <param name="p_XmlNFE"></param>
    ''' <remarks></remarks>
    Public Sub sbAlterar(p_XmlNFE As basXmlNFE) Implements IXmlNFE.sbAlterar

        '--

        Comando = "Update TBXMLNFE SET"
        ' Each SET fragment ends with a comma. The comma after the last fragment is removed by the
        ' Substring call before Where is added.
        Comando += " EMPRESA = " & p_XmlNFE.Empresa & ","
        Comando += " CHVNFE = '" & fnTrataAspas(p_XmlNFE.Chvnfe) & "',"
        Comando += " NUMPED = " & p_XmlNFE.Numped & ","
        Comando += " SEQ = " & p_XmlNFE.Seq & ","
        Comando += " NUMNF = '" & fnTrataAspas(p_XmlNFE.Numnf) & "',"
        Comando += " SERIENF = '" & fnTrataAspas(p_XmlNFE.Serienf) & "',"
        ' A Nothing Xmlnfe is stored as an empty string. When read back, fnVerificaXml cannot
        ' parse "" and returns Nothing, so Nothing survives a save and reload.
        If p_XmlNFE.Xmlnfe IsNot Nothing Then Comando += " XMLNFE = '" & fnTrataAspas(p_XmlNFE.Xmlnfe.ToString) & "',"
        If p_XmlNFE.Xmlnfe Is Nothing Then Comando += " XMLNFE = '',"
        ' Status is written as a quoted literal, while the fnConsulta01 filters compare STATUS
        ' with the unquoted number 1.
        Comando += " STATUS = '" & fnTrataAspas(p_XmlNFE.Status) & "',"
        Comando += " TPMOV = " & p_XmlNFE.Tpmov & ","
        Comando += " TIPOFC = '" & fnTrataAspas(p_XmlNFE.Tipofc) & "',"
        Comando += " CODFC = " & p_XmlNFE.Codfc & ","
        Comando += " DATAINCLUSAO = '" & fnTrataAspas(p_XmlNFE.Datainclusao) & "',"
        Comando += " HORAINCLUSAO = '" & fnTrataAspas(p_XmlNFE.Horainclusao) & "',"
        Comando += " USUARIO = '" & fnTrataAspas(p_XmlNFE.Usuario) & "',"
        ' Conciliacao follows the same rule as Xmlnfe: its XDocument text is written with
        ' apostrophes doubled, or an empty string when it is Nothing.
        If p_XmlNFE.Conciliacao IsNot Nothing Then Comando += " CONCILIACAO = '" & fnTrataAspas(p_XmlNFE.Conciliacao.ToString) & "',"
        If p_XmlNFE.Conciliacao Is Nothing Then Comando += " CONCILIACAO = '',"
        '--
        Comando = Comando.Substring(0, (Comando.Length - 1))
        '--
        Comando += " Where"
        ' The row is found by Empresa plus ChvNfe. The SET list writes those same two values back,
        ' so this method never changes them, and every row matching both keys receives the new
        ' values.
        Comando += " Empresa = " & p_XmlNFE.Empresa
        Comando += " And ChvNfe = '" & fnTrataAspas(p_XmlNFE.Chvnfe) & "'"

        '--

        Try

            '--

            objDados.sbExecutaComando(Comando, False)

            '--

        Catch ex As ExcecaoBancoDados
            '--
            Try
                ' A rollback is tried after a database error, and any failure of the rollback is
                ' ignored so that the original database error is the one reported. That error is
                ' rethrown as a plain Exception with code and message joined by "/", not the " - "
                ' used by the queries. Other exceptions are rethrown without a rollback.
                objDados.sbFazRollback()
            Catch exc As Exception
            End Try
            '--
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            '--
            Throw ex
            '--
        End Try

    End Sub

    ''' <summary>
    ''' Insere um registro no banco de dados
    ''' </summary>
    ''' <param name="p_XmlNFE"></param>
    ''' <remarks></remarks>
    Public Sub sbInserir(p_XmlNFE As basXmlNFE) Implements IXmlNFE.sbInserir

        '--

        Comando = "Insert Into TBXMLNFE ("
        ' Each column name ends with a comma. The next step trims the last comma and closes the
        ' parenthesis, giving "... USUARIO, CONCILIACAO)".
        Comando += " EMPRESA,"
        Comando += " CHVNFE,"
        Comando += " NUMPED,"
        Comando += " SEQ,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " XMLNFE,"
        Comando += " STATUS,"
        Comando += " TPMOV,"
        Comando += " TIPOFC,"
        Comando += " CODFC,"
        Comando += " DATAINCLUSAO,"
        Comando += " HORAINCLUSAO,"
        Comando += " USUARIO,"
        Comando += " CONCILIACAO,"
        ' Substring drops the final character, which is the comma after CONCILIACAO, before ")" is
        ' appended.
        Comando = Comando.Substring(0, (Comando.Length - 1)) + ")"
        Comando += " Values ("
        ' The values must follow the same fifteen-column order as the list above. Numeric fields
        ' are joined without quotes, and text fields go inside quotes after fnTrataAspas.
        Comando += p_XmlNFE.Empresa & ","
        Comando += "'" & fnTrataAspas(p_XmlNFE.Chvnfe) & "',"
        Comando += p_XmlNFE.Numped & ","
        Comando += p_XmlNFE.Seq & ","
        Comando += "'" & fnTrataAspas(p_XmlNFE.Numnf) & "',"
        Comando += "'" & fnTrataAspas(p_XmlNFE.Serienf) & "',"
        ' When Xmlnfe is Nothing, an empty literal '' is inserted, matching how sbAlterar stores a
        ' missing XML.
        If p_XmlNFE.Xmlnfe IsNot Nothing Then Comando += "'" & fnTrataAspas(p_XmlNFE.Xmlnfe.ToString) & "',"
        If p_XmlNFE.Xmlnfe Is Nothing Then Comando += "'',"
        Comando += "'" & fnTrataAspas(p_XmlNFE.Status) & "',"
        Comando += p_XmlNFE.Tpmov & ","
        Comando += "'" & fnTrataAspas(p_XmlNFE.Tipofc) & "',"
        Comando += p_XmlNFE.Codfc & ","
        Comando += "'" & fnTrataAspas(p_XmlNFE.Datainclusao) & "',"
        Comando += "'" & fnTrataAspas(p_XmlNFE.Horainclusao) & "',"
        Comando += "'" & fnTrataAspas(p_XmlNFE.Usuario) & "',"
        ' Conciliacao uses the same Nothing-to-empty rule. Its trailing comma is trimmed next, and
        ' ")" closes the Values list.
        If p_XmlNFE.Conciliacao IsNot Nothing Then Comando += "'" & fnTrataAspas(p_XmlNFE.Conciliacao.ToString) & "',"
        If p_XmlNFE.Conciliacao Is Nothing Then Comando += "'',"
        '--
        Comando = Comando.Substring(0, (Comando.Length - 1)) + ")"

        '--

        Try

            ' The insert uses the same sbExecutaComando call and the same error handling as
            ' sbAlterar.
            objDados.sbExecutaComando(Comando, False)

        Catch ex As ExcecaoBancoDados
            '--
            Try
                ' As in sbAlterar, a failed rollback is ignored so that the database error code
                ' and message reach the caller, joined by "/".
                objDados.sbFazRollback()
            Catch exc As Exception
            End Try
            '--
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            '--
            Throw ex
            '--
        End Try

        '--

    End Sub

    ''' <summary>
    ''' Função que monta o retorno da consulta
    ''' </summary>
    ''' <param name="p_dtsEntrada"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basXmlNFE)

        '--

        Try

            '--

            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                    Select New basXmlNFE With {.Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0),
                    .Chvnfe = Registro("CHVNFE").ToString,
                    .Numped = IIf(Registro("NUMPED").ToString <> "", Registro("NUMPED").ToString, 0),
                    .Seq = IIf(Registro("SEQ").ToString <> "", Registro("SEQ").ToString, 0),
                    .Numnf = Registro("NUMNF").ToString,
                    .Serienf = Registro("SERIENF").ToString,
                    .Xmlnfe = fnVerificaXml(Registro("XMLNFE").ToString),
                    .Status = Registro("STATUS").ToString,
                    .Tpmov = IIf(Registro("TPMOV").ToString <> "", Registro("TPMOV").ToString, 0),
                    .Tipofc = Registro("TIPOFC").ToString,
                    .Codfc = IIf(Registro("CODFC").ToString <> "", Registro("CODFC").ToString, 0),
                    .Datainclusao = Registro("DATAINCLUSAO").ToString,
                    .Horainclusao = Registro("HORAINCLUSAO").ToString,
                    .Usuario = Registro("USUARIO").ToString,
                    .Conciliacao = fnVerificaXml(Registro("CONCILIACAO").ToString)}).ToList()

            '--

        Catch ex As Exception

            '--

            Throw ex

        End Try

        '--

    End Function

    ''' <summary>
    ''' Retorna o objeto xdocument com o xml se tivel
    ''' </summary>
    ''' <param name="p_strEntrada"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnVerificaXml(p_strEntrada As String) As XDocument

        ' An empty string, which is what DBNull gives after ToString, or any text that is not
        ' well-formed XML makes XDocument.Parse throw. The catch below turns that into Nothing, so
        ' one row with broken XML does not stop the whole result from loading.
        Try
            fnVerificaXml = Nothing
            Return XDocument.Parse(p_strEntrada)
        Catch ex As Exception
            ' Returning Nothing rather than rethrowing means callers see a missing XML and an
            ' unparsable XML the same way.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Duplica as aspas simples do texto para uso em literal do comando sql
    ''' </summary>
    ''' <param name="p_strEntrada"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnTrataAspas(p_strEntrada As String) As String

        ' Doubling apostrophes keeps a value inside its SQL string literal. For example, the text
        ' copo d'agua becomes copo d''agua, which SQL Server reads back as the original single
        ' apostrophe.
        Return Replace(p_strEntrada, "'", "''")

    End Function

End Class
