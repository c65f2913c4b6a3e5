' Reads and writes rows of the TBCLIAG table on SQL Server through a BancoDados.Dados connection,
' and maps each row to a basAgenda object. Every query method builds a SELECT of the same 31
' columns as text in the shared Comando field. It runs the SELECT through fnExecutaComando and
' converts the first table of the returned DataSet with fnMontaRetorno; a "record not found"
' database error becomes an empty list. The update, insert and delete methods build their
' statements the same way, run them with sbExecutaComando and then call sbFazCommit. Text values
' pass through fnTextoSql before they go between single quotes, and single rows are identified by
' EMPRESA, CODCLIENTE, DTAGE and HRAGE together.
Imports BancoDados
Imports System.Collections.Generic
''' --------------------------------------------------------------------------------
''' <summary>
''' Classe de implementação (SQLServer) da interface de acesso a dados da classe de agenda.                                        
''' </summary>
''' <remarks>                                                                       
''' Data............: 04/05/2010
''' </remarks>
''' --------------------------------------------------------------------------------
Friend Class repAgenda_SqlServer
    Implements IAgenda

    ''' <summary>
    ''' Connection owned by this instance: created in either constructor and closed in Dispose, so
    ''' every other method needs an instance that was constructed and not yet disposed.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' SQL text of the statement being built; each public method rebuilds it from its first
    ''' assignment before running it, so no text carries over between calls.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' List produced by the latest query method; each query reassigns it, either from
    ''' fnMontaRetorno or as a new empty list, and then returns it to the caller.
    ''' </summary>
    Private Retorno As List(Of basAgenda)

#Region "Construtores e Destrutores"
    ''' <summary>
    ''' Opens the connection with whatever settings the parameterless Dados constructor uses; any
    ''' error from it propagates to the caller.
    ''' </summary>
    Public Sub New()
        Try
            Me.objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the connection from an explicit server, database, user and password, always with the
    ''' SQL Server database type, plus a connection id that is forwarded unchanged.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Try
            Me.objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SQLSERVER, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Closes the connection held by objDados; it is the only member here that calls sbFechaBanco,
    ''' and any error from closing is swallowed.
    ''' </summary>
    Public Sub Dispose() Implements IAgenda.Dispose
        Try
            Me.objDados.sbFechaBanco()
        Catch ex As Exception
            ' Nao gera mensagem, pois está fechando o programa, não é mais necessário informar
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Recupera todos os dados da tabela TBCLIAG
    ''' </summary>
    ''' <returns>Lista de objetos basAgenda</returns>
    ''' <remarks>
    ''' Esta função retorna a lista de todos os registros da tabela TBCLIAG
    ''' </remarks>
    Public Function fnConsultaTodos() As System.Collections.Generic.List(Of basAgenda) Implements IAgenda.fnConsultaTodos
        Try
            ' fnMontaRetorno reads these columns by name, so a column dropped from this SELECT
            ' makes the lookup for that name fail when the rows are mapped.
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODCLIENTE," & vbNewLine
            Comando &= " DTAGE," & vbNewLine
            Comando &= " HRAGE," & vbNewLine
            Comando &= " NOMERESP," & vbNewLine
            Comando &= " AGENDA," & vbNewLine
            Comando &= " DTSOL," & vbNewLine
            Comando &= " TPSOL," & vbNewLine
            Comando &= " HORASOL," & vbNewLine
            Comando &= " OP_SOL," & vbNewLine
            Comando &= " OP_AGE," & vbNewLine
            Comando &= " CODHIST," & vbNewLine
            Comando &= " DESCHIST," & vbNewLine
            Comando &= " DTAVISO," & vbNewLine
            Comando &= " HORAAVISO," & vbNewLine
            Comando &= " CXAPOSTAL," & vbNewLine
            Comando &= " CODSER," & vbNewLine
            Comando &= " NUMCONTR," & vbNewLine
            Comando &= " LOGIN," & vbNewLine
            Comando &= " DTINC," & vbNewLine
            Comando &= " HORAINC," & vbNewLine
            Comando &= " TIPO," & vbNewLine
            Comando &= " STATUSAVISO," & vbNewLine
            Comando &= " STATUSPROCE," & vbNewLine
            Comando &= " QTDPERIODOS," & vbNewLine
            Comando &= " PERIODO," & vbNewLine
            Comando &= " DTULTENVIO," & vbNewLine
            Comando &= " QTDENVIOS," & vbNewLine
            Comando &= " CODDEP," & vbNewLine
            Comando &= " DTTERMINO," & vbNewLine
            Comando &= " ID" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBCLIAG"
            ' Runs the query and maps the first table of the resulting DataSet into basAgenda
            ' objects; with no WHERE clause every row of the table is returned.
            Retorno = fnMontaRetorno(Me.objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            ' A "record not found" code from the database layer counts as a normal outcome and
            ' yields an empty list, so callers see zero rows instead of an exception.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basAgenda)
            Else
                ' Any other database error is rethrown as a plain Exception whose message is the
                ' code converted with CStr, then " - ", then the layer's message; the
                ' ExcecaoBancoDados type itself is not passed on.
                Throw New Exception(CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch excErro As Exception
            Throw excErro
        End Try
        ' Returns the Retorno field, which at this point holds either the mapped rows or the empty
        ' list set in the catch.
        Return Retorno
    End Function
    ''' <summary>
    ''' Recupera todos os dados da tabela TBCLIAG
    ''' </summary>
    ''' <returns>Lista de objetos basAgenda</returns>
    ''' <remarks>
    ''' Esta função retorna a lista de todos os registros da tabela TBCLIAG, com limite de registros
    ''' </remarks>
    Public Function fnConsultaTodos(p_intLimite As Integer) As System.Collections.Generic.List(Of basAgenda) Implements IAgenda.fnConsultaTodos
        Try
            ' The limit is concatenated straight into the statement: 50 makes it start "Select Top
            ' 50". No ORDER BY is added, so SQL Server decides which rows fall inside the limit; a
            ' negative value makes the statement invalid for SQL Server.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODCLIENTE," & vbNewLine
            Comando &= " DTAGE," & vbNewLine
            Comando &= " HRAGE," & vbNewLine
            Comando &= " NOMERESP," & vbNewLine
            Comando &= " AGENDA," & vbNewLine
            Comando &= " DTSOL," & vbNewLine
            Comando &= " TPSOL," & vbNewLine
            Comando &= " HORASOL," & vbNewLine
            Comando &= " OP_SOL," & vbNewLine
            Comando &= " OP_AGE," & vbNewLine
            Comando &= " CODHIST," & vbNewLine
            Comando &= " DESCHIST," & vbNewLine
            Comando &= " DTAVISO," & vbNewLine
            Comando &= " HORAAVISO," & vbNewLine
            Comando &= " CXAPOSTAL," & vbNewLine
            Comando &= " CODSER," & vbNewLine
            Comando &= " NUMCONTR," & vbNewLine
            Comando &= " LOGIN," & vbNewLine
            Comando &= " DTINC," & vbNewLine
            Comando &= " HORAINC," & vbNewLine
            Comando &= " TIPO," & vbNewLine
            Comando &= " STATUSAVISO," & vbNewLine
            Comando &= " STATUSPROCE," & vbNewLine
            Comando &= " QTDPERIODOS," & vbNewLine
            Comando &= " PERIODO," & vbNewLine
            Comando &= " DTULTENVIO," & vbNewLine
            Comando &= " QTDENVIOS," & vbNewLine
            Comando &= " CODDEP," & vbNewLine
            Comando &= " DTTERMINO," & vbNewLine
            Comando &= " ID" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBCLIAG"
            ' Same execution and error handling as the version without a limit; only the number of
            ' rows can differ.
            Retorno = fnMontaRetorno(Me.objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basAgenda)
            Else
                Throw New Exception(CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch excErro As Exception
            Throw excErro
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns every row whose EMPRESA equals the given number, with the same column list and error
    ''' handling as fnConsultaTodos.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As System.Collections.Generic.List(Of basAgenda) Implements IAgenda.fnConsultaEmpresa
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODCLIENTE," & vbNewLine
            Comando &= " DTAGE," & vbNewLine
            Comando &= " HRAGE," & vbNewLine
            Comando &= " NOMERESP," & vbNewLine
            Comando &= " AGENDA," & vbNewLine
            Comando &= " DTSOL," & vbNewLine
            Comando &= " TPSOL," & vbNewLine
            Comando &= " HORASOL," & vbNewLine
            Comando &= " OP_SOL," & vbNewLine
            Comando &= " OP_AGE," & vbNewLine
            Comando &= " CODHIST," & vbNewLine
            Comando &= " DESCHIST," & vbNewLine
            Comando &= " DTAVISO," & vbNewLine
            Comando &= " HORAAVISO," & vbNewLine
            Comando &= " CXAPOSTAL," & vbNewLine
            Comando &= " CODSER," & vbNewLine
            Comando &= " NUMCONTR," & vbNewLine
            Comando &= " LOGIN," & vbNewLine
            Comando &= " DTINC," & vbNewLine
            Comando &= " HORAINC," & vbNewLine
            Comando &= " TIPO," & vbNewLine
            Comando &= " STATUSAVISO," & vbNewLine
            Comando &= " STATUSPROCE," & vbNewLine
            Comando &= " QTDPERIODOS," & vbNewLine
            Comando &= " PERIODO," & vbNewLine
            Comando &= " DTULTENVIO," & vbNewLine
            Comando &= " QTDENVIOS," & vbNewLine
            Comando &= " CODDEP," & vbNewLine
            Comando &= " DTTERMINO," & vbNewLine
            Comando &= " ID" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBCLIAG" & vbNewLine
            ' The integer is concatenated without quotes, so 3 gives " Where Empresa = 3".
            Comando &= " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(Me.objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basAgenda)
            Else
                Throw New Exception(CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch excErro As Exception
            Throw excErro
        End Try
        Return Retorno
    End Function
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As System.Collections.Generic.List(Of basAgenda) Implements IAgenda.fnConsultaEmpresa
        Try
            ' Combines the TOP limit with the company filter below, so limit 10 and company 3 give
            ' "Select Top 10" at the start and "Where Empresa = 3" at the end.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODCLIENTE," & vbNewLine
            Comando &= " DTAGE," & vbNewLine
            Comando &= " HRAGE," & vbNewLine
            Comando &= " NOMERESP," & vbNewLine
            Comando &= " AGENDA," & vbNewLine
            Comando &= " DTSOL," & vbNewLine
            Comando &= " TPSOL," & vbNewLine
            Comando &= " HORASOL," & vbNewLine
            Comando &= " OP_SOL," & vbNewLine
            Comando &= " OP_AGE," & vbNewLine
            Comando &= " CODHIST," & vbNewLine
            Comando &= " DESCHIST," & vbNewLine
            Comando &= " DTAVISO," & vbNewLine
            Comando &= " HORAAVISO," & vbNewLine
            Comando &= " CXAPOSTAL," & vbNewLine
            Comando &= " CODSER," & vbNewLine
            Comando &= " NUMCONTR," & vbNewLine
            Comando &= " LOGIN," & vbNewLine
            Comando &= " DTINC," & vbNewLine
            Comando &= " HORAINC," & vbNewLine
            Comando &= " TIPO," & vbNewLine
            Comando &= " STATUSAVISO," & vbNewLine
            Comando &= " STATUSPROCE," & vbNewLine
            Comando &= " QTDPERIODOS," & vbNewLine
            Comando &= " PERIODO," & vbNewLine
            Comando &= " DTULTENVIO," & vbNewLine
            Comando &= " QTDENVIOS," & vbNewLine
            Comando &= " CODDEP," & vbNewLine
            Comando &= " DTTERMINO," & vbNewLine
            Comando &= " ID" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBCLIAG" & vbNewLine
            Comando &= " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(Me.objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basAgenda)
            Else
                Throw New Exception(CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch excErro As Exception
            Throw excErro
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Recupera registro específico da tabela TBCLIAG
    ''' </summary>
    ''' <returns>Lista de objetos basAgenda</returns>
    ''' <remarks>
    ''' Esta função retorna a lista de objetos basAgenda com o registro do banco de dados
    ''' </remarks>
    Public Function fnConsulta01(p_intEmpresa As Integer, ByVal p_intCodcliente As Integer, ByVal p_strDtage As String, ByVal p_strHrage As String) As System.Collections.Generic.List(Of basAgenda) Implements IAgenda.fnConsulta01
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODCLIENTE," & vbNewLine
            Comando &= " DTAGE," & vbNewLine
            Comando &= " HRAGE," & vbNewLine
            Comando &= " NOMERESP," & vbNewLine
            Comando &= " AGENDA," & vbNewLine
            Comando &= " DTSOL," & vbNewLine
            Comando &= " TPSOL," & vbNewLine
            Comando &= " HORASOL," & vbNewLine
            Comando &= " OP_SOL," & vbNewLine
            Comando &= " OP_AGE," & vbNewLine
            Comando &= " CODHIST," & vbNewLine
            Comando &= " DESCHIST," & vbNewLine
            Comando &= " DTAVISO," & vbNewLine
            Comando &= " HORAAVISO," & vbNewLine
            Comando &= " CXAPOSTAL," & vbNewLine
            Comando &= " CODSER," & vbNewLine
            Comando &= " NUMCONTR," & vbNewLine
            Comando &= " LOGIN," & vbNewLine
            Comando &= " DTINC," & vbNewLine
            Comando &= " HORAINC," & vbNewLine
            Comando &= " TIPO," & vbNewLine
            Comando &= " STATUSAVISO," & vbNewLine
            Comando &= " STATUSPROCE," & vbNewLine
            Comando &= " QTDPERIODOS," & vbNewLine
            Comando &= " PERIODO," & vbNewLine
            Comando &= " DTULTENVIO," & vbNewLine
            Comando &= " QTDENVIOS," & vbNewLine
            Comando &= " CODDEP," & vbNewLine
            Comando &= " DTTERMINO," & vbNewLine
            Comando &= " ID" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBCLIAG" & vbNewLine
            Comando &= " Where" & vbNewLine
            ' These four conditions form the same key that sbAlterar and sbExcluir use in their
            ' WHERE clauses; the two integers go in bare, while date and time go in as quoted
            ' text.
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            Comando &= " And CODCLIENTE = " & p_intCodcliente & vbNewLine
            ' Date and time arrive as strings and are compared as text literals, so the caller
            ' supplies them in a format the DTAGE and HRAGE columns accept.
            Comando &= " And DTAGE = '" & fnTextoSql(p_strDtage) & "'" & vbNewLine
            Comando &= " And HRAGE = '" & fnTextoSql(p_strHrage) & "'" & vbNewLine
            Retorno = fnMontaRetorno(Me.objDados.fnExecutaComando(Comando))
        Catch p_Erro As ExcecaoBancoDados
            ' As in the other queries, no matching row gives an empty list rather than an error,
            ' so an empty result means the key was not found.
            If p_Erro.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basAgenda)
            Else
                Throw New Exception(CStr(p_Erro.Codigo) & " - " & p_Erro.Mensagem)
            End If
        Catch p_Erro As Exception
            Throw p_Erro
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Altera registro na tabela TBCLIAG
    ''' </summary>
    ''' <remarks>
    ''' Esta função altera um registro na tabela TBCLIAG de acordo com os parametros preenchidos na classe basAgenda
    ''' </remarks>
    Public Sub sbAlterar(p_Agenda As basAgenda) Implements IAgenda.sbAlterar
        ' Rewrites every non-key column plus ID from p_Agenda; the four key columns appear only in
        ' the WHERE clause, so this method never moves a row to a different key.
        Comando = "Update TBCLIAG SET"
        Comando &= " NOMERESP = '" & fnTextoSql(p_Agenda.Nomeresp) & "',"
        Comando &= " AGENDA = '" & fnTextoSql(p_Agenda.Agenda) & "',"
        Comando &= " DTSOL = '" & fnTextoSql(p_Agenda.Dtsol) & "',"
        ' Numeric properties are concatenated bare and text properties are quoted after
        ' fnTextoSql; moving a column from one form to the other changes how SQL Server reads its
        ' value.
        Comando &= " TPSOL = " & p_Agenda.Tpsol & ","
        Comando &= " HORASOL = '" & fnTextoSql(p_Agenda.Horasol) & "',"
        Comando &= " OP_SOL = '" & fnTextoSql(p_Agenda.Op_sol) & "',"
        Comando &= " OP_AGE = '" & fnTextoSql(p_Agenda.Op_age) & "',"
        Comando &= " CODHIST = '" & fnTextoSql(p_Agenda.Codhist) & "',"
        Comando &= " DESCHIST = '" & fnTextoSql(p_Agenda.Deschist) & "',"
        Comando &= " DTAVISO = '" & fnTextoSql(p_Agenda.Dtaviso) & "',"
        Comando &= " HORAAVISO = '" & fnTextoSql(p_Agenda.Horaaviso) & "',"
        Comando &= " CXAPOSTAL = '" & fnTextoSql(p_Agenda.Cxapostal) & "',"
        Comando &= " CODSER = '" & fnTextoSql(p_Agenda.Codser) & "',"
        Comando &= " NUMCONTR = '" & fnTextoSql(p_Agenda.Numcontr) & "',"
        Comando &= " LOGIN = '" & fnTextoSql(p_Agenda.Login) & "',"
        Comando &= " DTINC = '" & fnTextoSql(p_Agenda.Dtinc) & "',"
        Comando &= " HORAINC = '" & fnTextoSql(p_Agenda.Horainc) & "',"
        Comando &= " TIPO = " & p_Agenda.Tipo & ","
        Comando &= " STATUSAVISO = " & p_Agenda.Statusaviso & ","
        Comando &= " STATUSPROCE = " & p_Agenda.Statusproce & ","
        Comando &= " QTDPERIODOS = " & p_Agenda.Qtdperiodos & ","
        Comando &= " PERIODO = '" & fnTextoSql(p_Agenda.Periodo) & "',"
        Comando &= " DTULTENVIO = '" & fnTextoSql(p_Agenda.Dtultenvio) & "',"
        Comando &= " QTDENVIOS = " & p_Agenda.Qtdenvios & ","
        Comando &= " CODDEP = " & p_Agenda.Coddep & ","
        Comando &= " DTTERMINO = '" & fnTextoSql(p_Agenda.Dttermino) & "',"
        ' Each SET item ends with a comma, and the next line cuts the last character, turning "ID
        ' = 7," into "ID = 7" before the WHERE is appended.
        Comando &= " ID = " & p_Agenda.Id & ","
        ' Retira a vírgula do último item
        Comando = Comando.Substring(0, Comando.Length - 1)
        ' The WHERE uses the same four key columns as fnConsulta01; when no row matches, the
        ' UPDATE statement itself affects no rows.
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_Agenda.Empresa
        Comando &= " And CODCLIENTE = " & p_Agenda.Codcliente
        Comando &= " And DTAGE = '" & fnTextoSql(p_Agenda.Dtage) & "'"
        Comando &= " And HRAGE = '" & fnTextoSql(p_Agenda.Hrage) & "'"
        Try
            ' The commit runs only after the statement succeeds; if sbExecutaComando throws,
            ' sbFazCommit is skipped and the error goes to the catch below.
            Me.objDados.sbExecutaComando(Comando)
            Me.objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            ' Database errors are rethrown as a plain Exception with the code and message joined
            ' by "/", where the query methods use " - ".
            Throw New Exception(CStr(ex.Codigo) & "/" & ex.Mensagem)
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub
    ''' <summary>
    ''' Insere registro na tabela TBCLIAG
    ''' </summary>
    ''' <remarks>
    ''' Esta função insere um registro na tabela TBCLIAG de acordo com os parametros preenchidos na classe basAgenda
    ''' </remarks>
    Public Sub sbInserir(p_Agenda As basAgenda) Implements IAgenda.sbInserir
        ' Lists the 31 columns in the same order as the values further down; the n-th column
        ' receives the n-th value, so adding or moving a column means changing both lists
        ' together.
        Comando = "Insert Into TBCLIAG ("
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " DTAGE,"
        Comando &= " HRAGE,"
        Comando &= " NOMERESP,"
        Comando &= " AGENDA,"
        Comando &= " DTSOL,"
        Comando &= " TPSOL,"
        Comando &= " HORASOL,"
        Comando &= " OP_SOL,"
        Comando &= " OP_AGE,"
        Comando &= " CODHIST,"
        Comando &= " DESCHIST,"
        Comando &= " DTAVISO,"
        Comando &= " HORAAVISO,"
        Comando &= " CXAPOSTAL,"
        Comando &= " CODSER,"
        Comando &= " NUMCONTR,"
        Comando &= " LOGIN,"
        Comando &= " DTINC,"
        Comando &= " HORAINC,"
        Comando &= " TIPO,"
        Comando &= " STATUSAVISO,"
        Comando &= " STATUSPROCE,"
        Comando &= " QTDPERIODOS,"
        Comando &= " PERIODO,"
        Comando &= " DTULTENVIO,"
        Comando &= " QTDENVIOS,"
        Comando &= " CODDEP,"
        Comando &= " DTTERMINO,"
        ' The next line cuts the trailing comma after ID and adds the closing parenthesis in one
        ' step, so the list ends "DTTERMINO, ID)".
        Comando &= " ID,"
        ' Retira a vírgula do último item
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        ' EMPRESA and CODCLIENTE, like the other numeric fields, are concatenated without quotes;
        ' text fields are wrapped in single quotes after fnTextoSql.
        Comando &= p_Agenda.Empresa & ","
        Comando &= p_Agenda.Codcliente & ","
        Comando &= "'" & fnTextoSql(p_Agenda.Dtage) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Hrage) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Nomeresp) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Agenda) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Dtsol) & "',"
        Comando &= p_Agenda.Tpsol & ","
        Comando &= "'" & fnTextoSql(p_Agenda.Horasol) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Op_sol) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Op_age) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Codhist) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Deschist) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Dtaviso) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Horaaviso) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Cxapostal) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Codser) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Numcontr) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Login) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Dtinc) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Horainc) & "',"
        Comando &= p_Agenda.Tipo & ","
        Comando &= p_Agenda.Statusaviso & ","
        Comando &= p_Agenda.Statusproce & ","
        Comando &= p_Agenda.Qtdperiodos & ","
        Comando &= "'" & fnTextoSql(p_Agenda.Periodo) & "',"
        Comando &= "'" & fnTextoSql(p_Agenda.Dtultenvio) & "',"
        Comando &= p_Agenda.Qtdenvios & ","
        Comando &= p_Agenda.Coddep & ","
        Comando &= "'" & fnTextoSql(p_Agenda.Dttermino) & "',"
        ' As with the column list, the next line cuts the last comma and appends ")", so with Id
        ' 12 the statement ends ",12)".
        Comando &= p_Agenda.Id & ","
        ' Retira a vírgula do último item
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        ' Same execute-then-commit sequence as sbAlterar; any failure from the database layer
        ' reaches the caller as an Exception with the code and message joined by "/".
        Try
            Me.objDados.sbExecutaComando(Comando)
            Me.objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            Throw New Exception(CStr(ex.Codigo) & "/" & ex.Mensagem)
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub
    ''' <summary>
    ''' Exclui registro da tabela TBCLIAG
    ''' </summary>
    ''' <remarks>
    ''' Esta função exclui um registro da tabela TBCLIAG de acordo com os parametros preenchidos na classe basAgenda
    ''' </remarks>
    Public Sub sbExcluir(p_Agenda As basAgenda) Implements IAgenda.sbExcluir
        ' Deletes by the same four key columns used in sbAlterar and fnConsulta01; only these four
        ' properties of p_Agenda are read.
        Comando = "DELETE FROM TBCLIAG WHERE"
        ' Here EMPRESA and CODCLIENTE go between quotes, so company 3 is written as EMPRESA = '3'
        ' and reaches SQL Server as a text literal compared against the column.
        Comando &= " EMPRESA = '" & p_Agenda.Empresa & "'"
        Comando &= " AND CODCLIENTE = '" & p_Agenda.Codcliente & "'"
        Comando &= " AND DTAGE = '" & fnTextoSql(p_Agenda.Dtage) & "'"
        Comando &= " AND HRAGE = '" & fnTextoSql(p_Agenda.Hrage) & "'"
        ' Execute then commit, with the same error conversion as the other write methods.
        Try
            Me.objDados.sbExecutaComando(Comando)
            Me.objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            Throw New Exception(CStr(ex.Codigo) & "/" & ex.Mensagem)
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub

#Region "Métodos Privados"
    ''' <summary>
    ''' Converts each row of the DataSet's first table into one basAgenda, so an empty table gives
    ''' an empty list; columns are read by name, so their order in the SELECT does not matter.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basAgenda)
        Try
            ' For numeric properties, a null column reads as an empty string through ToString and
            ' IIf substitutes 0; otherwise the column's text is assigned. A null TIPO therefore
            ' gives 0. Text properties take ToString directly, so a null becomes an empty string.
            ' IIf evaluates both branches, which only reads the row twice.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows).
                Select(Function(Registro As DataRow) New basAgenda With {
                           .Empresa = IIf(Registro.Item("EMPRESA").ToString <> "", Registro.Item("EMPRESA").ToString, 0),
                           .Codcliente = IIf(Registro.Item("CODCLIENTE").ToString <> "", Registro.Item("CODCLIENTE").ToString, 0),
                           .Dtage = Registro.Item("DTAGE").ToString,
                           .Hrage = Registro.Item("HRAGE").ToString,
                           .Nomeresp = Registro.Item("NOMERESP").ToString,
                           .Agenda = Registro.Item("AGENDA").ToString,
                           .Dtsol = Registro.Item("DTSOL").ToString,
                           .Tpsol = IIf(Registro.Item("TPSOL").ToString <> "", Registro.Item("TPSOL").ToString, 0),
                           .Horasol = Registro.Item("HORASOL").ToString,
                           .Op_sol = Registro.Item("OP_SOL").ToString,
                           .Op_age = Registro.Item("OP_AGE").ToString,
                           .Codhist = Registro.Item("CODHIST").ToString,
                           .Deschist = Registro.Item("DESCHIST").ToString,
                           .Dtaviso = Registro.Item("DTAVISO").ToString,
                           .Horaaviso = Registro.Item("HORAAVISO").ToString,
                           .Cxapostal = Registro.Item("CXAPOSTAL").ToString,
                           .Codser = Registro.Item("CODSER").ToString,
                           .Numcontr = Registro.Item("NUMCONTR").ToString,
                           .Login = Registro.Item("LOGIN").ToString,
                           .Dtinc = Registro.Item("DTINC").ToString,
                           .Horainc = Registro.Item("HORAINC").ToString,
                           .Tipo = IIf(Registro.Item("TIPO").ToString <> "", Registro.Item("TIPO").ToString, 0),
                           .Statusaviso = IIf(Registro.Item("STATUSAVISO").ToString <> "", Registro.Item("STATUSAVISO").ToString, 0),
                           .Statusproce = IIf(Registro.Item("STATUSPROCE").ToString <> "", Registro.Item("STATUSPROCE").ToString, 0),
                           .Qtdperiodos = IIf(Registro.Item("QTDPERIODOS").ToString <> "", Registro.Item("QTDPERIODOS").ToString, 0),
                           .Periodo = Registro.Item("PERIODO").ToString,
                           .Dtultenvio = Registro.Item("DTULTENVIO").ToString,
                           .Qtdenvios = IIf(Registro.Item("QTDENVIOS").ToString <> "", Registro.Item("QTDENVIOS").ToString, 0),
                           .Coddep = IIf(Registro.Item("CODDEP").ToString <> "", Registro.Item("CODDEP").ToString, 0),
                           .Dttermino = Registro.Item("DTTERMINO").ToString,
                           .Id = IIf(Registro.Item("ID").ToString <> "", Registro.Item("ID").ToString, 0)
                       }).ToList
        Catch ex As Exception
            ' Mapping errors, such as a column name absent from the result or a value the property
            ' cannot take, go back to the calling query method, whose general catch rethrows them.
            Throw ex
        End Try
    End Function
    ' Duplica os apóstrofos para uso do texto entre aspas simples no comando SQL
    Private Function fnTextoSql(p_strValor As String) As String
        ' Doubling each apostrophe lets the value sit inside a SQL string literal: "it's" becomes
        ' "it''s", which SQL Server reads back as "it's".
        Return Replace(p_strValor, "'", "''")
    End Function
#End Region

End Class
