' Stand-in for SQL Server (stubs/SqlServer): SQL Server's catalog over SQLite's. sysobjects, syscolumns,
' sysindexes, sysindexkeys, sysconstraints, systypes, sys.indexes, sys.index_columns, sys.check_constraints
' and INFORMATION_SCHEMA.TABLE_CONSTRAINTS / CONSTRAINT_COLUMN_USAGE are views over sqlite_master, the
' pragma functions and sys_restricoes (the constraint names and kinds DdlTSql records, which SQLite keeps
' nowhere). fnReescreve points a statement at them: dbo. dropped, sys.x -> sys_x, OBJECT_ID(...) and
' OBJECTPROPERTY(...) -> lookups in sysobjects. Names compare with the TSQL collation (ColacaoTSql).
Imports Mono.Data.Sqlite

''' <summary>SQL Server's default comparison of text: without case, and without trailing blanks.</summary>
<SqliteFunction(Name:="TSQL", FuncType:=FunctionType.Collation)>
Public Class ColacaoTSql
    Inherits SqliteFunction

    ''' <summary>
    ''' Order here is by upper-cased code points, so accented letters sort after Z. SQL Server's
    ''' case-insensitive Latin collations use dictionary order, placing them near their base
    ''' letters.
    ''' </summary>
    Public Overrides Function Compare(ByVal p_strA As String, ByVal p_strB As String) As Integer
        Return String.Compare(p_strA.TrimEnd(" "c), p_strB.TrimEnd(" "c), StringComparison.OrdinalIgnoreCase)
    End Function
End Class

Friend NotInheritable Class CatalogoTSql

    Private Shared ReadOnly objProntas As New HashSet(Of SqliteConnection)

    ''' <summary>SQLite type text -> base name (b), first (a1) and second (a2) number of its size.</summary>
    Private Const strColunas As String =
        "SELECT m.rowid AS id, p.cid, p.name, p.""notnull"" AS nn, " &
        "lower(trim(CASE WHEN instr(p.type, '(') > 0 THEN substr(p.type, 1, instr(p.type, '(') - 1) ELSE p.type END)) AS b, " &
        "CASE WHEN instr(p.type, '(') > 0 AND lower(p.type) NOT LIKE '%(max)%' THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) END AS a1, " &
        "CASE WHEN instr(p.type, ',') > 0 THEN CAST(substr(p.type, instr(p.type, ',') + 1) AS INTEGER) ELSE 0 END AS a2 " &
        "FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table', 'view')"

    ''' <summary>
    ''' Any base type not named in this CASE, such as datetimeoffset or sql_variant, reports 167
    ''' (varchar) as xtype and xusertype, where SQL Server gives each type its own code.
    ''' </summary>
    Private Const strTipo As String =
        "CASE b WHEN 'int' THEN 56 WHEN 'integer' THEN 56 WHEN 'smallint' THEN 52 WHEN 'tinyint' THEN 48 WHEN 'bigint' THEN 127 " &
        "WHEN 'bit' THEN 104 WHEN 'decimal' THEN 106 WHEN 'numeric' THEN 108 WHEN 'float' THEN 62 WHEN 'real' THEN 59 " &
        "WHEN 'money' THEN 60 WHEN 'smallmoney' THEN 122 WHEN 'datetime' THEN 61 WHEN 'smalldatetime' THEN 58 WHEN 'date' THEN 40 " &
        "WHEN 'time' THEN 41 WHEN 'datetime2' THEN 42 WHEN 'char' THEN 175 WHEN 'nchar' THEN 239 WHEN 'nvarchar' THEN 231 " &
        "WHEN 'text' THEN 35 WHEN 'ntext' THEN 99 WHEN 'image' THEN 34 WHEN 'binary' THEN 173 WHEN 'varbinary' THEN 165 " &
        "WHEN 'uniqueidentifier' THEN 36 WHEN 'xml' THEN 241 WHEN 'rowversion' THEN 189 ELSE 167 END"

    Private Const strTamanho As String =
        "CASE WHEN b IN ('char', 'varchar', 'binary', 'varbinary') THEN IFNULL(a1, -1) WHEN b IN ('nchar', 'nvarchar') THEN IFNULL(a1 * 2, -1) " &
        "WHEN b IN ('int', 'integer', 'real', 'smallmoney', 'smalldatetime') THEN 4 WHEN b IN ('bigint', 'float', 'money', 'datetime', 'rowversion', 'datetime2') THEN 8 " &
        "WHEN b = 'smallint' THEN 2 WHEN b IN ('tinyint', 'bit') THEN 1 WHEN b = 'date' THEN 3 WHEN b = 'time' THEN 5 " &
        "WHEN b IN ('decimal', 'numeric') THEN CASE WHEN IFNULL(a1, 18) <= 9 THEN 5 WHEN IFNULL(a1, 18) <= 19 THEN 9 WHEN a1 <= 28 THEN 13 ELSE 17 END " &
        "WHEN b IN ('text', 'ntext', 'image', 'uniqueidentifier') THEN 16 ELSE -1 END"

    Private Const strRestricao As String =
        "SELECT MIN(r.id) + 100000000 AS id, r.nome, r.tipo, r.definicao, r.tabela, t.rowid AS tabela_id " &
        "FROM sys_restricoes r JOIN sqlite_master t ON t.type = 'table' AND t.name = r.tabela COLLATE NOCASE GROUP BY r.tabela, r.nome"

    Private Const strIndice As String =
        "SELECT t.rowid AS tabela_id, i.rowid AS indid, i.name AS sqlite_nome, " &
        "CASE WHEN instr(i.name, '$') > 0 THEN substr(i.name, 1, instr(i.name, '$') - 1) ELSE i.name END AS nome, t.name AS tabela " &
        "FROM sqlite_master i JOIN sqlite_master t ON t.type = 'table' AND t.name = i.tbl_name WHERE i.type = 'index'"

    ''' <summary>
    ''' Here any table whose name begins with sys, sys_restricoes included, gets type S, where SQL
    ''' Server marks only its own system tables so. Every index reports type 2 with its SQLite rowid
    ''' as index_id, with no clustered or heap entry. sysconstraints gives colid 0 for every
    ''' constraint, where SQL Server gives the column of a column-level one. Object ids are SQLite
    ''' rowids, and a constraint's id is its lowest sys_restricoes id plus 100000000.
    ''' </summary>
    Private Shared ReadOnly strCatalogo() As String = {
        "CREATE TABLE sys_restricoes (id INTEGER PRIMARY KEY AUTOINCREMENT, tabela varchar COLLATE TSQL, nome varchar COLLATE TSQL, tipo varchar, coluna varchar COLLATE TSQL, ordem int, definicao varchar)",
        "CREATE VIEW sysobjects AS " &
            "SELECT m.rowid AS id, m.name COLLATE TSQL AS name, CASE WHEN m.type = 'view' THEN 'V' WHEN m.name LIKE 'sys%' THEN 'S' ELSE 'U' END AS xtype, " &
            "CASE WHEN m.type = 'view' THEN 'V' WHEN m.name LIKE 'sys%' THEN 'S' ELSE 'U' END AS type, 0 AS parent_obj, 1 AS uid, 0 AS category " &
            "FROM sqlite_master m WHERE m.type IN ('table', 'view') AND m.name NOT LIKE 'sqlite%' " &
            "UNION ALL SELECT MIN(m.rowid), CASE WHEN instr(m.name, '$') > 0 THEN substr(m.name, 1, instr(m.name, '$') - 1) ELSE m.name END, 'TR', 'TR', " &
            "(SELECT t.rowid FROM sqlite_master t WHERE t.type = 'table' AND t.name = m.tbl_name), 1, 0 FROM sqlite_master m WHERE m.type = 'trigger' AND m.name NOT LIKE '%$NU$%' GROUP BY 2 " &
            "UNION ALL SELECT id, nome, tipo, CASE WHEN tipo IN ('PK', 'UQ') THEN 'K' ELSE tipo END, tabela_id, 1, 0 FROM (" & strRestricao & ")",
        "CREATE VIEW syscolumns AS SELECT id, name COLLATE TSQL AS name, cid + 1 AS colid, cid + 1 AS colorder, " & strTipo & " AS xtype, " & strTipo & " AS xusertype, " &
            strTamanho & " AS length, CASE WHEN b IN ('decimal', 'numeric') THEN IFNULL(a1, 18) WHEN b = 'float' THEN 53 WHEN b IN ('int', 'integer') THEN 10 WHEN b = 'smallint' THEN 5 ELSE 0 END AS xprec, " &
            "CASE WHEN b IN ('decimal', 'numeric') THEN a2 ELSE 0 END AS xscale, CASE WHEN nn THEN 0 ELSE 1 END AS isnullable FROM (" & strColunas & ")",
        "CREATE VIEW systypes AS SELECT 'int' AS name, 56 AS xtype, 56 AS xusertype UNION ALL SELECT 'smallint', 52, 52 UNION ALL SELECT 'tinyint', 48, 48 " &
            "UNION ALL SELECT 'bigint', 127, 127 UNION ALL SELECT 'bit', 104, 104 UNION ALL SELECT 'decimal', 106, 106 UNION ALL SELECT 'numeric', 108, 108 " &
            "UNION ALL SELECT 'float', 62, 62 UNION ALL SELECT 'real', 59, 59 UNION ALL SELECT 'money', 60, 60 UNION ALL SELECT 'datetime', 61, 61 " &
            "UNION ALL SELECT 'smalldatetime', 58, 58 UNION ALL SELECT 'date', 40, 40 UNION ALL SELECT 'time', 41, 41 UNION ALL SELECT 'char', 175, 175 " &
            "UNION ALL SELECT 'varchar', 167, 167 UNION ALL SELECT 'nchar', 239, 239 UNION ALL SELECT 'nvarchar', 231, 231 UNION ALL SELECT 'text', 35, 35 " &
            "UNION ALL SELECT 'ntext', 99, 99 UNION ALL SELECT 'image', 34, 34 UNION ALL SELECT 'varbinary', 165, 165 UNION ALL SELECT 'binary', 173, 173 " &
            "UNION ALL SELECT 'uniqueidentifier', 36, 36 UNION ALL SELECT 'xml', 241, 241 UNION ALL SELECT 'timestamp', 189, 189",
        "CREATE VIEW sysindexes AS SELECT tabela_id AS id, nome COLLATE TSQL AS name, indid FROM (" & strIndice & ")",
        "CREATE VIEW sys_indexes AS SELECT tabela_id AS object_id, nome COLLATE TSQL AS name, indid AS index_id, " &
            "(SELECT l.""unique"" FROM pragma_index_list(tabela) l WHERE l.name = sqlite_nome) AS is_unique, " &
            "(SELECT CASE WHEN l.origin = 'pk' THEN 1 ELSE 0 END FROM pragma_index_list(tabela) l WHERE l.name = sqlite_nome) AS is_primary_key, 2 AS type FROM (" & strIndice & ")",
        "CREATE VIEW sysindexkeys AS SELECT x.tabela_id AS id, x.indid, c.cid + 1 AS colid, k.seqno + 1 AS keyno " &
            "FROM (" & strIndice & ") x JOIN pragma_index_info(x.sqlite_nome) k JOIN pragma_table_info(x.tabela) c ON c.cid = k.cid",
        "CREATE VIEW sys_index_columns AS SELECT id AS object_id, indid AS index_id, colid AS column_id, keyno AS key_ordinal, keyno AS index_column_id FROM sysindexkeys",
        "CREATE VIEW sysconstraints AS SELECT id AS constid, tabela_id AS id, 0 AS colid FROM (" & strRestricao & ")",
        "CREATE VIEW sys_check_constraints AS SELECT id AS object_id, nome COLLATE TSQL AS name, tabela_id AS parent_object_id, definicao AS definition, 'C' AS type FROM (" & strRestricao & ") WHERE tipo = 'C'",
        "CREATE VIEW INFORMATION_SCHEMA_TABLE_CONSTRAINTS AS SELECT 'dbo' AS CONSTRAINT_SCHEMA, nome COLLATE TSQL AS CONSTRAINT_NAME, 'dbo' AS TABLE_SCHEMA, tabela COLLATE TSQL AS TABLE_NAME, " &
            "CASE tipo WHEN 'PK' THEN 'PRIMARY KEY' WHEN 'UQ' THEN 'UNIQUE' WHEN 'C' THEN 'CHECK' ELSE 'FOREIGN KEY' END AS CONSTRAINT_TYPE FROM (" & strRestricao & ") WHERE tipo <> 'D'",
        "CREATE VIEW INFORMATION_SCHEMA_CONSTRAINT_COLUMN_USAGE AS SELECT 'dbo' AS TABLE_SCHEMA, tabela COLLATE TSQL AS TABLE_NAME, coluna COLLATE TSQL AS COLUMN_NAME, nome COLLATE TSQL AS CONSTRAINT_NAME " &
            "FROM sys_restricoes WHERE coluna IS NOT NULL AND tipo <> 'D'"}

    ''' <summary>Creates the catalog views in the database once.</summary>
    Public Shared Sub sbGarante(ByVal p_objConexao As SqliteConnection)
        SyncLock objProntas
            If objProntas.Contains(p_objConexao) Then Return
            Using cmd As SqliteCommand = p_objConexao.CreateCommand()
                ' Simpler temporary views of the same names would hide these.
                cmd.CommandText = "DROP VIEW IF EXISTS temp.sysobjects; DROP VIEW IF EXISTS temp.syscolumns"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "SELECT COUNT(*) FROM sqlite_master WHERE name = 'sys_restricoes'"
                If Convert.ToInt32(cmd.ExecuteScalar()) = 0 Then
                    For Each strSql As String In strCatalogo
                        cmd.CommandText = strSql
                        cmd.ExecuteNonQuery()
                    Next
                End If
            End Using
            objProntas.Add(p_objConexao)
        End SyncLock
    End Sub

    ''' <summary>Points a statement at the catalog views; text without catalog names comes back as it was.</summary>
    Public Shared Function fnReescreve(ByVal p_objConexao As SqliteConnection, ByVal p_strSql As String) As String
        Dim t As List(Of TokenTSql) = LoteTSql.fnTokens(p_strSql)
        If Not t.Exists(Function(x) x.fnEh("dbo", "sys", "INFORMATION_SCHEMA", "OBJECT_ID", "OBJECTPROPERTY") OrElse x.Nome.ToLowerInvariant = "dbo" OrElse x.Nome.ToLowerInvariant.StartsWith("sys")) Then Return p_strSql
        sbGarante(p_objConexao)
        Dim lst As New List(Of TokenTSql)
        Dim i As Integer = 0
        While i < t.Count
            Dim x As TokenTSql = t(i)
            Dim blnPonto As Boolean = i + 2 < t.Count AndAlso t(i + 1).Texto = "."
            If blnPonto AndAlso x.Nome.Equals("dbo", StringComparison.OrdinalIgnoreCase) Then
                i += 2 : Continue While
            End If
            If blnPonto AndAlso (x.fnEh("sys", "INFORMATION_SCHEMA")) Then
                Dim strNome As String = t(i + 2).Nome
                If Not (x.fnEh("sys") AndAlso strNome.StartsWith("sys", StringComparison.OrdinalIgnoreCase)) Then strNome = x.Texto & "_" & strNome
                lst.Add(New TokenTSql With {.Tipo = "P"c, .Texto = strNome, .Inicio = x.Inicio, .Fim = t(i + 2).Fim})
                i += 3 : Continue While
            End If
            If x.fnEh("OBJECT_ID", "OBJECTPROPERTY") AndAlso i + 1 < t.Count AndAlso t(i + 1).Texto = "(" Then
                Dim intFim As Integer = fnFecha(t, i + 1)
                Dim lstArgumentos = LoteTSql.fnDivide(t.GetRange(i + 2, intFim - i - 2))
                Dim strTexto As String
                If x.fnEh("OBJECT_ID") Then
                    strTexto = "(SELECT id FROM sysobjects WHERE name = " & fnNomeLiteral(lstArgumentos(0)) &
                        If(lstArgumentos.Count > 1, " AND xtype = " & LoteTSql.fnJunta(lstArgumentos(1)).TrimStart("N"c, "n"c), "") & ")"
                Else
                    Dim strPropriedade As String = lstArgumentos(1)(0).Texto.TrimStart("N"c, "n"c).Trim("'"c).ToLowerInvariant
                    Dim strTipos As String = Nothing
                    Select Case strPropriedade
                        Case "isusertable" : strTipos = "'U'"
                        Case "istable" : strTipos = "'U', 'S'"
                        Case "isview" : strTipos = "'V'"
                        Case "istrigger" : strTipos = "'TR'"
                        Case "isprocedure" : strTipos = "'P'"
                    End Select
                    ' The id stays outside the subquery, so a bare "id" is the caller's column.
                    strTexto = If(strTipos Is Nothing, "NULL", "(CASE WHEN (" & fnReescreve(p_objConexao, LoteTSql.fnJunta(lstArgumentos(0))) & ") IN (SELECT id FROM sysobjects WHERE xtype IN (" & strTipos & ")) THEN 1 ELSE 0 END)")
                End If
                lst.Add(New TokenTSql With {.Tipo = "P"c, .Texto = strTexto, .Inicio = x.Inicio, .Fim = t(intFim).Fim})
                i = intFim + 1 : Continue While
            End If
            lst.Add(x)
            i += 1
        End While
        Return LoteTSql.fnJunta(lst)
    End Function

    ''' <summary>The object name of N'[dbo].[X]' as a SQLite literal 'X'.</summary>
    Private Shared Function fnNomeLiteral(ByVal p_lstTokens As List(Of TokenTSql)) As String
        If p_lstTokens.Count <> 1 OrElse p_lstTokens(0).Tipo <> "S"c Then Return LoteTSql.fnJunta(p_lstTokens)
        Dim strNome As String = p_lstTokens(0).Texto.TrimStart("N"c, "n"c)
        strNome = strNome.Substring(1, strNome.Length - 2).Replace("''", "'")
        ' Schema and database parts are dropped before the bare name is looked up, so
        ' OBJECT_ID('other.X') finds a table X. SQL Server instead resolves the name in the schema
        ' it is given.
        strNome = strNome.Substring(strNome.LastIndexOf("."c) + 1).Trim("["c, "]"c, """"c)
        Return LoteTSql.fnLiteral(strNome)
    End Function

    ''' <summary>The index of the ")" that closes the "(" at p_intAbre.</summary>
    Public Shared Function fnFecha(ByVal t As List(Of TokenTSql), ByVal p_intAbre As Integer) As Integer
        Dim intNivel As Integer = 0
        For k As Integer = p_intAbre To t.Count - 1
            If t(k).Texto = "(" Then intNivel += 1
            If t(k).Texto = ")" Then
                intNivel -= 1
                If intNivel = 0 Then Return k
            End If
        Next
        Return t.Count - 1
    End Function

End Class
