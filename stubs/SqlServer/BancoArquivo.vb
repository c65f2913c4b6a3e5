' Stand-in for SQL Server (stubs/SqlServer): one database, the SQLite file <folder>/<database>.db, opened
' once in the process and shared by every connection to it (SQL Server lets several connections write at
' once; separate SQLite connections would lock each other out). A database that doesn't exist yet is
' created from the .sql files (in name order) of the schema folder: the environment variable
' SQLSERVER_STANDIN_SCHEMA, else the first folder named "database" beside or above the program.
' sysobjects and syscolumns are views over SQLite's catalog.
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Public Class BancoArquivo

    Private Shared ReadOnly dicBancos As New Dictionary(Of String, BancoArquivo)

    Private Shared ReadOnly VisoesCatalogo As String() = {
        "CREATE TEMP VIEW sysobjects AS SELECT rowid AS id, name COLLATE NOCASE AS name," &
        " CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'TR' END AS xtype, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'TR' END AS type" &
        " FROM main.sqlite_master WHERE type IN ('table', 'view', 'trigger') AND name NOT LIKE 'sqlite%'",
        "CREATE TEMP VIEW syscolumns AS SELECT o.id AS id, p.name COLLATE NOCASE AS name, p.type AS type," &
        " CASE WHEN instr(p.type, '(') > 0 THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) ELSE 4 END AS length" &
        " FROM sysobjects o JOIN pragma_table_info(o.name) p WHERE o.xtype IN ('U', 'V')"}

    Private ReadOnly objConexao As SqliteConnection
    ''' <summary>Number of the open SQLite transaction (0: none).</summary>
    Private intGeracao As Integer
    Private intUltimaGeracao As Integer
    ''' <summary>The batches run with no transaction while the SQLite transaction is open (see sbSemTransacao).</summary>
    Private ReadOnly lstSemTransacao As New List(Of Tuple(Of String, DbParameterCollection))
    ''' <summary>Column name -> True when text in every table that has it, False when in none (cache; Nothing after DDL).</summary>
    Private dicColunasTexto As Dictionary(Of String, Boolean)

    Shared Sub New()
        FuncoesTSql.sbRegistrar()
    End Sub

    Private Sub New(ByVal p_strArquivo As String)
        objConexao = New SqliteConnection("Data Source=" & p_strArquivo & ";Version=3;Default Timeout=30")
        objConexao.Open()
        For Each strVisao As String In VisoesCatalogo
            sbSqlite(strVisao)
        Next
    End Sub

    ''' <summary>The database p_strBanco in the folder p_strPasta, created when it doesn't exist yet.</summary>
    Public Shared Function fnObter(ByVal p_strPasta As String, ByVal p_strBanco As String) As BancoArquivo
        Dim strArquivo As String = Path.GetFullPath(Path.Combine(p_strPasta, p_strBanco & ".db"))
        SyncLock dicBancos
            Dim objBanco As BancoArquivo = Nothing
            If Not dicBancos.TryGetValue(strArquivo, objBanco) Then
                If Not File.Exists(strArquivo) Then sbCriar(strArquivo)
                objBanco = New BancoArquivo(strArquivo)
                dicBancos.Add(strArquivo, objBanco)
            End If
            Return objBanco
        End SyncLock
    End Function

    Private Shared Sub sbCriar(ByVal p_strArquivo As String)
        Directory.CreateDirectory(Path.GetDirectoryName(p_strArquivo))
        Dim strNovo As String = p_strArquivo & ".novo"
        If File.Exists(strNovo) Then File.Delete(strNovo)
        Dim objBanco As New BancoArquivo(strNovo)
        Try
            Dim strPasta As String = fnPastaEsquema()
            objBanco.sbSqlite("BEGIN")
            If strPasta <> "" Then
                For Each strSql As String In Directory.GetFiles(strPasta, "*.sql").OrderBy(Function(s) s, StringComparer.Ordinal)
                    Try
                        objBanco.fnExecutar(File.ReadAllText(strSql), Nothing)
                    Catch ex As SqlServerException
                        Throw New SqlServerException(ex.Number, Path.GetFileName(strSql) & ": " & ex.Message, ex)
                    End Try
                Next
            End If
            objBanco.sbSqlite("COMMIT")
        Finally
            objBanco.objConexao.Dispose()
        End Try
        File.Move(strNovo, p_strArquivo)
    End Sub

    Private Shared Function fnPastaEsquema() As String
        Dim strPasta As String = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_SCHEMA")
        If Not String.IsNullOrEmpty(strPasta) Then Return strPasta
        Dim objPasta As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do While objPasta IsNot Nothing
            If Directory.Exists(Path.Combine(objPasta.FullName, "database")) Then Return Path.Combine(objPasta.FullName, "database")
            objPasta = objPasta.Parent
        Loop
        Return ""
    End Function

#Region "Transactions"

    ''' <summary>The transaction takes part in the open SQLite transaction, which begins when none is open.</summary>
    Friend Sub sbParticipar(ByVal p_objTransacao As SqlServerTransaction)
        SyncLock Me
            If intGeracao = 0 Then
                sbSqlite("BEGIN")
                intUltimaGeracao += 1
                intGeracao = intUltimaGeracao
            End If
            p_objTransacao.Geracao = intGeracao
        End SyncLock
    End Sub

    ''' <summary>Commits or rolls back the open SQLite transaction, when the transaction takes part in it.</summary>
    Friend Sub sbEncerrarTransacao(ByVal p_objTransacao As SqlServerTransaction, ByVal p_blnConfirmar As Boolean)
        SyncLock Me
            If intGeracao = 0 OrElse p_objTransacao.Geracao <> intGeracao Then Return
            intGeracao = 0
            sbSqlite(If(p_blnConfirmar, "COMMIT", "ROLLBACK"))
            Dim lstRefazer As List(Of Tuple(Of String, DbParameterCollection)) = If(p_blnConfirmar, New List(Of Tuple(Of String, DbParameterCollection)), lstSemTransacao.ToList)
            lstSemTransacao.Clear()
            For Each objLote As Tuple(Of String, DbParameterCollection) In lstRefazer
                fnExecutar(objLote.Item1, objLote.Item2)
            Next
        End SyncLock
    End Sub

    ''' <summary>A batch run with no transaction commits on its own, as on SQL Server; run while the SQLite transaction
    ''' is open it lands in it, so it is kept here and a rollback runs it again.</summary>
    Friend Sub sbSemTransacao(ByVal p_strLote As String, ByVal p_objParametros As DbParameterCollection)
        SyncLock Me
            If intGeracao <> 0 AndAlso Not p_strLote.TrimStart.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then lstSemTransacao.Add(Tuple.Create(p_strLote, p_objParametros))
        End SyncLock
    End Sub

#End Region

#Region "Execution"

    Private Sub sbSqlite(ByVal p_strComando As String)
        Using objComando As New SqliteCommand(p_strComando, objConexao)
            objComando.ExecuteNonQuery()
        End Using
    End Sub

    Private Function fnComando(ByVal p_strComando As String, ByVal p_objParametros As DbParameterCollection) As SqliteCommand
        Dim objComando As New SqliteCommand(p_strComando, objConexao)
        If p_objParametros IsNot Nothing Then
            For Each objParametro As DbParameter In p_objParametros
                If p_strComando.IndexOf(objParametro.ParameterName, StringComparison.OrdinalIgnoreCase) >= 0 Then objComando.Parameters.Add(New SqliteParameter(objParametro.ParameterName, objParametro.Value))
            Next
        End If
        Return objComando
    End Function

    ''' <summary>Runs a T-SQL batch; returns the rows its INSERT/UPDATE/DELETE statements touched, -1 when it has none.</summary>
    Public Function fnExecutar(ByVal p_strLote As String, ByVal p_objParametros As DbParameterCollection) As Integer
        SyncLock Me
            If LoteTSql.fnEhLote(p_strLote) Then Return fnExecutarLote(p_strLote, p_objParametros)
            Return fnExecutar(fnTraduzir(p_strLote), p_objParametros)
        End SyncLock
    End Function

    Private Function fnExecutar(ByVal p_lstComandos As IEnumerable(Of String), ByVal p_objParametros As DbParameterCollection) As Integer
        Dim intLinhas As Integer = -1
        SyncLock Me
            For Each strComando As String In p_lstComandos
                Try
                    Using objComando As SqliteCommand = fnComando(strComando, p_objParametros)
                        objComando.ExecuteNonQuery()
                    End Using
                    If fnAltera(strComando) Then
                        Using objComando As New SqliteCommand("SELECT changes()", objConexao)
                            intLinhas = Math.Max(intLinhas, 0) + CInt(objComando.ExecuteScalar)
                        End Using
                    End If
                Catch ex As SqliteException
                    Throw fnErro(ex, strComando)
                End Try
                If Not fnAltera(strComando) AndAlso Not strComando.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then dicColunasTexto = Nothing
            Next
        End SyncLock
        Return intLinhas
    End Function

    ''' <summary>Runs a T-SQL batch and returns the reader of its last statement.</summary>
    Public Function fnLer(ByVal p_strLote As String, ByVal p_objParametros As DbParameterCollection) As DbDataReader
        SyncLock Me
            Dim lstComandos As List(Of String) = fnTraduzir(p_strLote)
            If lstComandos.Count = 0 Then Return New DataTable().CreateDataReader
            fnExecutar(lstComandos.Take(lstComandos.Count - 1), p_objParametros)
            Dim strComando As String = lstComandos.Last
            Try
                Return fnComando(strComando, p_objParametros).ExecuteReader()
            Catch ex As SqliteException
                Throw fnErro(ex, strComando)
            End Try
        End SyncLock
    End Function

    Private Function fnTraduzir(ByVal p_strLote As String) As List(Of String)
        Return Tradutor.fnTraduzir(p_strLote, Me)
    End Function

    Private Shared Function fnAltera(ByVal p_strComando As String) As Boolean
        Dim strInicio As String = p_strComando.TrimStart.Split(" "c, "("c)(0).ToUpperInvariant
        Return strInicio = "INSERT" OrElse strInicio = "UPDATE" OrElse strInicio = "DELETE"
    End Function

    ''' <summary>SQL Server's error number and text for a SQLite error.</summary>
    Private Shared Function fnErro(ByVal ex As SqliteException, ByVal p_strComando As String) As SqlServerException
        Dim strMotivo As String = ex.Message.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Last.Trim
        Dim strNome As String = strMotivo.Substring(strMotivo.IndexOf(":"c) + 1).Trim
        Dim intNumero As Integer
        Dim strMensagem As String
        If strMotivo.Contains("UNIQUE constraint failed") Then
            intNumero = 2627
            strMensagem = "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" & strNome & ")."
        ElseIf strMotivo.Contains("no such table") Then
            intNumero = 208
            strMensagem = "Invalid object name '" & strNome & "'."
        ElseIf strMotivo.Contains("no such column") Then
            intNumero = 207
            strMensagem = "Invalid column name '" & strNome & "'."
        ElseIf strMotivo.Contains("NOT NULL constraint failed") Then
            intNumero = 515
            strMensagem = "Cannot insert the value NULL into column '" & strNome & "'."
        ElseIf strMotivo.Contains("syntax error") Then
            intNumero = 102
            strMensagem = "Incorrect syntax: " & strMotivo & "."
        Else
            intNumero = 50000
            strMensagem = strMotivo & "."
        End If
        Return New SqlServerException(intNumero, strMensagem & " [SQLite: " & p_strComando & "]", ex)
    End Function

#End Region

    ''' <summary>Whether a column of this name is text in every table/view that has it (Nothing: unknown or mixed).</summary>
    Public Function fnColunaTexto(ByVal p_strColuna As String) As Boolean?
        SyncLock Me
            If dicColunasTexto Is Nothing Then
                Dim dicTipos As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
                Dim lstMisturadas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Try
                    Using objComando As New SqliteCommand("SELECT p.name, p.type FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table', 'view') AND p.type <> ''", objConexao),
                          objLeitor As SqliteDataReader = objComando.ExecuteReader
                        Do While objLeitor.Read
                            Dim blnTexto As Boolean = Tradutor.fnTipoTexto(objLeitor.GetString(1))
                            Dim blnAnterior As Boolean
                            If dicTipos.TryGetValue(objLeitor.GetString(0), blnAnterior) AndAlso blnAnterior <> blnTexto Then lstMisturadas.Add(objLeitor.GetString(0))
                            dicTipos(objLeitor.GetString(0)) = blnTexto
                        Loop
                    End Using
                Catch ex As SqliteException
                End Try
                For Each strColuna As String In lstMisturadas
                    dicTipos.Remove(strColuna)
                Next
                dicColunasTexto = dicTipos
            End If
            Dim blnColuna As Boolean
            If dicColunasTexto.TryGetValue(p_strColuna, blnColuna) Then Return blnColuna
            Return Nothing
        End SyncLock
    End Function

End Class
