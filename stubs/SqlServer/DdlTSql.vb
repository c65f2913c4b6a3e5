' Stand-in for SQL Server (stubs/SqlServer): T-SQL DDL on SQLite. CREATE TABLE keeps SQL Server's type
' names (Mono.Data.Sqlite maps them to the same CLR types), text columns compare without case as under
' SQL Server's default collation (TSQL), IDENTITY becomes INTEGER PRIMARY KEY AUTOINCREMENT (a composite primary
' key then stands as UNIQUE) and every constraint's name and kind goes to sys_restricoes for the catalog.
' What SQLite cannot alter in place (ALTER COLUMN, ADD/DROP CONSTRAINT, a NOT NULL column without default)
' rebuilds the table with its rows, indexes and triggers, so types, nullability and checks are SQL Server's.
' Views take "alias = expr"; triggers are compiled per event into SQLite row triggers.
Imports Mono.Data.Sqlite

Friend Class ColunaTSql
    Public Nome As String
    Public Tipo As String
    Public NaoNulo As Boolean
    Public Identidade As Boolean
    ''' <summary>SQLite default expression, or Nothing.</summary>
    Public Padrao As String
End Class

Friend Class RestricaoTSql
    Public Nome As String
    ''' <summary>PK, UQ, C (check), F (foreign key) or D (default).</summary>
    Public Tipo As String
    Public Colunas As New List(Of String)
    Public Definicao As String
End Class

Friend Class TabelaTSql
    Public Nome As String
    Public Colunas As New List(Of ColunaTSql)
    Public Restricoes As New List(Of RestricaoTSql)

    Public Function fnColuna(ByVal p_strNome As String) As ColunaTSql
        Return Colunas.Find(Function(c) c.Nome.Equals(p_strNome, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function fnRestricao(ByVal p_strNome As String) As RestricaoTSql
        Return Restricoes.Find(Function(r) r.Nome.Equals(p_strNome, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

Friend Class DdlTSql

    Private Shared ReadOnly strTextos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname"}

    Private ReadOnly objConexao As SqliteConnection
    Private ReadOnly objLote As LoteTSql

    Public Sub New(ByVal p_objConexao As SqliteConnection, ByVal p_objLote As LoteTSql)
        objConexao = p_objConexao
        objLote = p_objLote
        CatalogoTSql.sbGarante(objConexao)
    End Sub

    Public Shared Function fnEhDdl(ByVal t As List(Of TokenTSql)) As Boolean
        If t(0).fnEh("CREATE", "ALTER", "DROP", "TRUNCATE") Then Return True
        If Not t(0).fnEh("SELECT") Then Return False
        Dim intNivel As Integer = 0
        For Each x As TokenTSql In t
            If x.Texto = "(" Then intNivel += 1
            If x.Texto = ")" Then intNivel -= 1
            If intNivel = 0 AndAlso x.fnEh("FROM") Then Return False
            If intNivel = 0 AndAlso x.fnEh("INTO") Then Return True
        Next
        Return False
    End Function

    Public Sub sbExecuta(ByVal t As List(Of TokenTSql))
        Dim i As Integer = 1
        While i < t.Count AndAlso t(i).fnEh("UNIQUE", "CLUSTERED", "NONCLUSTERED") : i += 1 : End While
        Dim strObjeto As String = If(i < t.Count, t(i).Texto.ToUpperInvariant, "")
        If t(0).fnEh("SELECT") Then
            sbSelecionaEm(t)
        ElseIf t(0).fnEh("TRUNCATE") Then
            ' Rows go through DELETE, so the identity counter keeps counting, unlike SQL Server's
            ' TRUNCATE TABLE, which resets it to the seed.
            objLote.Executa.Invoke("DELETE FROM " & fnAspas(fnNomeReal("table", fnNomeEm(t, 2))))
        ElseIf t(0).fnEh("CREATE") Then
            Select Case strObjeto
                Case "TABLE" : sbCriaTabela(t)
                Case "INDEX" : sbCriaIndice(t, i)
                Case "VIEW" : sbCriaVisao(t)
                Case "TRIGGER" : sbCriaGatilho(t)
                Case Else : Throw New SqlServerException(50000, "CREATE " & strObjeto & " is not supported by the SQL Server stand-in.")
            End Select
        ElseIf t(0).fnEh("ALTER") Then
            Select Case strObjeto
                Case "TABLE" : sbAlteraTabela(t)
                Case "VIEW", "TRIGGER"
                    sbDescarta(strObjeto, t(2).Nome, "")
                    Dim lst As New List(Of TokenTSql)(t)
                    lst(0) = New TokenTSql With {.Tipo = "P"c, .Texto = "CREATE", .Inicio = t(0).Inicio, .Fim = t(0).Fim}
                    sbExecuta(lst)
                Case Else : Throw New SqlServerException(50000, "ALTER " & strObjeto & " is not supported by the SQL Server stand-in.")
            End Select
        Else
            ' DROP TABLE a, b / DROP INDEX t.i / DROP INDEX i ON t
            For Each lstItem As List(Of TokenTSql) In LoteTSql.fnDivide(t.GetRange(2, t.Count - 2))
                Dim intOn As Integer = lstItem.FindIndex(Function(x) x.fnEh("ON"))
                If intOn > 0 Then
                    sbDescarta(strObjeto, lstItem(intOn - 1).Nome, fnNomeEm(lstItem, intOn + 1))
                ElseIf strObjeto = "INDEX" AndAlso lstItem.Count >= 3 Then
                    sbDescarta(strObjeto, lstItem(lstItem.Count - 1).Nome, lstItem(lstItem.Count - 3).Nome)
                Else
                    sbDescarta(strObjeto, fnNomeEm(lstItem, 0), "")
                End If
            Next
        End If
    End Sub

#Region " Nomes e consultas "

    ''' <summary>The last part of [db].[schema].[name] starting at i; i ends after it.</summary>
    Private Shared Function fnNome(ByVal t As List(Of TokenTSql), ByRef i As Integer) As String
        Dim strNome As String = t(i).Nome
        i += 1
        While i + 1 < t.Count AndAlso t(i).Texto = "."
            strNome = t(i + 1).Nome
            i += 2
        End While
        Return strNome
    End Function

    Private Shared Function fnNomeEm(ByVal t As List(Of TokenTSql), ByVal p_intPosicao As Integer) As String
        Return fnNome(t, p_intPosicao)
    End Function

    ''' <summary>The name as [name]: SQLite would take a "name" that matches no column for a text.</summary>
    Public Shared Function fnAspas(ByVal p_strNome As String) As String
        Return "[" & p_strNome & "]"
    End Function

    Private Function fnTabela(ByVal p_strSql As String, ParamArray p_objValores() As Object) As DataTable
        Using cmd As SqliteCommand = objConexao.CreateCommand()
            cmd.CommandText = p_strSql
            For k As Integer = 0 To p_objValores.Length - 1
                cmd.Parameters.Add(New SqliteParameter("@p" & k, p_objValores(k)))
            Next
            Dim dt As New DataTable
            Using objLeitor As SqliteDataReader = cmd.ExecuteReader()
                For c As Integer = 0 To objLeitor.FieldCount - 1
                    dt.Columns.Add(objLeitor.GetName(c), GetType(Object))
                Next
                While objLeitor.Read()
                    Dim objValores(objLeitor.FieldCount - 1) As Object
                    For c As Integer = 0 To objLeitor.FieldCount - 1
                        objValores(c) = objLeitor.GetValue(c)
                    Next
                    dt.Rows.Add(objValores)
                End While
            End Using
            Return dt
        End Using
    End Function

    Private Sub sbSqlite(ByVal p_strSql As String, ParamArray p_objValores() As Object)
        Using cmd As SqliteCommand = objConexao.CreateCommand()
            cmd.CommandText = p_strSql
            For k As Integer = 0 To p_objValores.Length - 1
                cmd.Parameters.Add(New SqliteParameter("@p" & k, p_objValores(k)))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The name as SQLite keeps it, or Nothing.</summary>
    Private Function fnNomeReal(ByVal p_strTipo As String, ByVal p_strNome As String, Optional ByVal p_blnExige As Boolean = True) As String
        Dim dt As DataTable = fnTabela("SELECT name FROM sqlite_master WHERE type = @p0 AND name = @p1 COLLATE NOCASE", p_strTipo, p_strNome)
        If dt.Rows.Count > 0 Then Return CStr(dt.Rows(0)(0))
        If p_blnExige Then Throw New SqlServerException(4902, "Cannot find the object """ & p_strNome & """ because it does not exist or you do not have permissions.")
        Return Nothing
    End Function

    Private Function fnExiste(ByVal p_strNome As String) As Boolean
        Return fnTabela("SELECT 1 FROM sysobjects WHERE name = @p0", p_strNome).Rows.Count > 0
    End Function

#End Region

#Region " Definição de tabela "

    ''' <summary>Reads a column definition or a table constraint of CREATE TABLE / ALTER TABLE ADD into p_objTabela.</summary>
    Private Sub sbElemento(ByVal p_objTabela As TabelaTSql, ByVal e As List(Of TokenTSql))
        If e.Count = 0 Then Return
        If e(0).fnEh("CONSTRAINT") Then
            sbRestricao(p_objTabela, e(1).Nome, e, 2, Nothing)
            Return
        ElseIf e(0).fnEh("PRIMARY", "UNIQUE", "CHECK", "FOREIGN", "DEFAULT") Then
            sbRestricao(p_objTabela, Nothing, e, 0, Nothing)
            Return
        ElseIf e(0).fnEh("INDEX") Then
            Return
        End If
        Dim objColuna As New ColunaTSql With {.Nome = e(0).Nome}
        Dim k As Integer = 1
        Dim strTipo As String = e(k).Nome
        k += 1
        If k < e.Count AndAlso e(k).Texto = "(" Then
            Dim intFim As Integer = CatalogoTSql.fnFecha(e, k)
            strTipo &= "(" & LoteTSql.fnJunta(e.GetRange(k + 1, intFim - k - 1)).Replace(" ", "") & ")"
            k = intFim + 1
        End If
        objColuna.Tipo = fnTipo(strTipo)
        p_objTabela.Colunas.Add(objColuna)
        Dim strNomeRestricao As String = Nothing
        While k < e.Count
            Dim x As TokenTSql = e(k)
            If x.fnEh("IDENTITY") Then
                objColuna.Identidade = True
                k += 1
                ' Seed and increment are skipped: the column counts from 1 by 1 as SQLite's
                ' AUTOINCREMENT does, unlike SQL Server, which starts at the seed and steps by the
                ' increment.
                If k < e.Count AndAlso e(k).Texto = "(" Then k = CatalogoTSql.fnFecha(e, k) + 1
            ElseIf x.fnEh("NOT") AndAlso k + 1 < e.Count AndAlso e(k + 1).fnEh("NULL") Then
                objColuna.NaoNulo = True
                k += 2
            ElseIf x.fnEh("CONSTRAINT") Then
                strNomeRestricao = e(k + 1).Nome
                k += 2
            ElseIf x.fnEh("DEFAULT", "PRIMARY", "UNIQUE", "CHECK", "REFERENCES") Then
                k = sbRestricao(p_objTabela, strNomeRestricao, e, k, objColuna)
                strNomeRestricao = Nothing
            ElseIf x.fnEh("COLLATE") Then
                ' A column's own collation is dropped and every text column gets TSQL, so a
                ' case-sensitive collation named here still compares without case, unlike SQL
                ' Server.
                k += 2
            ElseIf x.fnEh("WITH") Then
                k += 1
                If k < e.Count AndAlso e(k).Texto = "(" Then k = CatalogoTSql.fnFecha(e, k) + 1
            ElseIf x.fnEh("ON") Then
                k += 2
            ElseIf x.fnEh("NULL", "ROWGUIDCOL", "SPARSE", "FOREIGN", "KEY", "CLUSTERED", "NONCLUSTERED", "ASC", "DESC") Then
                k += 1
            Else
                Throw New SqlServerException(102, "Incorrect syntax near '" & x.Texto & "'.")
            End If
        End While
    End Sub

    ''' <summary>Reads one constraint starting at e(k); returns the index after it.</summary>
    Private Function sbRestricao(ByVal p_objTabela As TabelaTSql, ByVal p_strNome As String, ByVal e As List(Of TokenTSql), ByVal k As Integer, ByVal p_objColuna As ColunaTSql) As Integer
        Dim objRestricao As New RestricaoTSql With {.Nome = p_strNome}
        Dim x As TokenTSql = e(k)
        If x.fnEh("DEFAULT") Then
            objRestricao.Tipo = "D"
            k += 1
            Dim intInicio As Integer = k
            If e(k).Texto = "(" Then
                k = CatalogoTSql.fnFecha(e, k) + 1
            ElseIf e(k).Texto = "-" OrElse e(k).Texto = "+" Then
                k += 2
            ElseIf k + 1 < e.Count AndAlso e(k + 1).Texto = "(" Then
                k = CatalogoTSql.fnFecha(e, k + 1) + 1
            Else
                k += 1
            End If
            objRestricao.Definicao = fnPadrao(e.GetRange(intInicio, k - intInicio))
            If k < e.Count AndAlso e(k).fnEh("FOR") Then
                p_objColuna = p_objTabela.fnColuna(e(k + 1).Nome)
                If p_objColuna Is Nothing Then Throw New SqlServerException(1752, "Column '" & e(k + 1).Nome & "' in table '" & p_objTabela.Nome & "' is invalid for creating a default constraint.")
                k += 2
            End If
            p_objColuna.Padrao = objRestricao.Definicao
            objRestricao.Colunas.Add(p_objColuna.Nome)
        ElseIf x.fnEh("PRIMARY", "UNIQUE") Then
            objRestricao.Tipo = If(x.fnEh("PRIMARY"), "PK", "UQ")
            k += If(x.fnEh("PRIMARY"), 2, 1)
            While k < e.Count AndAlso e(k).fnEh("CLUSTERED", "NONCLUSTERED") : k += 1 : End While
            If k < e.Count AndAlso e(k).Texto = "(" Then
                Dim intFim As Integer = CatalogoTSql.fnFecha(e, k)
                For Each lstColuna As List(Of TokenTSql) In LoteTSql.fnDivide(e.GetRange(k + 1, intFim - k - 1))
                    objRestricao.Colunas.Add(lstColuna(0).Nome)
                Next
                k = intFim + 1
            Else
                objRestricao.Colunas.Add(p_objColuna.Nome)
            End If
            For Each strColuna As String In objRestricao.Colunas
                Dim objColuna As ColunaTSql = p_objTabela.fnColuna(strColuna)
                If objColuna IsNot Nothing AndAlso objRestricao.Tipo = "PK" Then objColuna.NaoNulo = True
            Next
        ElseIf x.fnEh("CHECK") Then
            objRestricao.Tipo = "C"
            k += 1
            While e(k).Texto <> "(" : k += 1 : End While
            Dim intFim As Integer = CatalogoTSql.fnFecha(e, k)
            objRestricao.Definicao = LoteTSql.fnJunta(e.GetRange(k + 1, intFim - k - 1))
            ' The columns the check names, as SQL Server lists them in INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE.
            objRestricao.Colunas.AddRange(p_objTabela.Colunas.Where(Function(c) e.GetRange(k + 1, intFim - k - 1).Exists(Function(t) t.Nome.Equals(c.Nome, StringComparison.OrdinalIgnoreCase))).Select(Function(c) c.Nome))
            k = intFim + 1
        Else
            ' FOREIGN KEY (a, b) REFERENCES t (c, d) [ON DELETE ...] / REFERENCES t (c)
            objRestricao.Tipo = "F"
            If x.fnEh("FOREIGN") Then
                k += 2
                Dim intFim As Integer = CatalogoTSql.fnFecha(e, k)
                For Each lstColuna As List(Of TokenTSql) In LoteTSql.fnDivide(e.GetRange(k + 1, intFim - k - 1))
                    objRestricao.Colunas.Add(lstColuna(0).Nome)
                Next
                k = intFim + 1
            Else
                objRestricao.Colunas.Add(p_objColuna.Nome)
            End If
            k += 1
            Dim strReferencia As String = "REFERENCES " & fnAspas(fnNome(e, k))
            If k < e.Count AndAlso e(k).Texto = "(" Then
                Dim intFim As Integer = CatalogoTSql.fnFecha(e, k)
                strReferencia &= " (" & String.Join(", ", LoteTSql.fnDivide(e.GetRange(k + 1, intFim - k - 1)).Select(Function(c) fnAspas(c(0).Nome))) & ")"
                k = intFim + 1
            End If
            While k + 2 < e.Count AndAlso e(k).fnEh("ON") AndAlso e(k + 1).fnEh("DELETE", "UPDATE")
                Dim strAcao As String = If(e(k + 2).fnEh("NO"), "NO ACTION", If(e(k + 2).fnEh("SET"), "SET " & e(k + 3).Texto.ToUpperInvariant, e(k + 2).Texto.ToUpperInvariant))
                strReferencia &= " ON " & e(k + 1).Texto.ToUpperInvariant & " " & strAcao
                k += If(e(k + 2).fnEh("NO", "SET"), 4, 3)
            End While
            objRestricao.Definicao = strReferencia
        End If
        If objRestricao.Nome Is Nothing Then
            ' Names made here are prefix__table__first column, plus __2, __3 when taken, unlike
            ' SQL Server's system names, which end in a generated hexadecimal suffix.
            Dim strPrefixo As String = If(objRestricao.Tipo = "C", "CK", If(objRestricao.Tipo = "F", "FK", If(objRestricao.Tipo = "D", "DF", objRestricao.Tipo)))
            objRestricao.Nome = strPrefixo & "__" & p_objTabela.Nome & If(objRestricao.Colunas.Count > 0, "__" & objRestricao.Colunas(0), "")
            Dim intNumero As Integer = 1
            While p_objTabela.fnRestricao(objRestricao.Nome & If(intNumero = 1, "", "__" & intNumero)) IsNot Nothing : intNumero += 1 : End While
            If intNumero > 1 Then objRestricao.Nome &= "__" & intNumero
        End If
        ' Only this table's constraints are checked, while SQL Server refuses a constraint name
        ' that any object in the schema already uses.
        If p_objTabela.fnRestricao(objRestricao.Nome) IsNot Nothing Then
            Throw New SqlServerException(2714, "There is already an object named '" & objRestricao.Nome & "' in the database.")
        End If
        If objRestricao.Tipo = "PK" AndAlso p_objTabela.Restricoes.Exists(Function(r) r.Tipo = "PK") Then
            Throw New SqlServerException(1779, "Table '" & p_objTabela.Nome & "' already has a primary key defined on it.")
        End If
        p_objTabela.Restricoes.Add(objRestricao)
        Return k
    End Function

    ''' <summary>SQL Server type text as SQLite keeps it: (max) sizes dropped, timestamp as rowversion.</summary>
    Private Shared Function fnTipo(ByVal p_strTipo As String) As String
        Dim strTipo As String = p_strTipo.ToLowerInvariant
        If strTipo.EndsWith("(max)") Then strTipo = strTipo.Substring(0, strTipo.Length - 5)
        If strTipo = "timestamp" Then strTipo = "rowversion"
        If strTipo = "sysname" Then strTipo = "nvarchar(128)"
        Return strTipo
    End Function

    Private Shared Function fnBase(ByVal p_strTipo As String) As String
        Dim intParentese As Integer = p_strTipo.IndexOf("("c)
        Return If(intParentese < 0, p_strTipo, p_strTipo.Substring(0, intParentese)).Trim
    End Function

    ''' <summary>A T-SQL default as a SQLite expression in parentheses.</summary>
    Private Shared Function fnPadrao(ByVal p_lstTokens As List(Of TokenTSql)) As String
        Dim strTexto As String = LoteTSql.fnJunta(p_lstTokens, Function(x)
                                                                   If x.Tipo = "S"c AndAlso (x.Texto.StartsWith("N") OrElse x.Texto.StartsWith("n")) Then Return x.Texto.Substring(1)
                                                                   ' NEWID becomes 32 lowercase hex digits without
                                                                   ' hyphens, unlike SQL Server's uniqueidentifier,
                                                                   ' which shows as uppercase hex in hyphenated groups.
                                                                   If x.fnEh("newid") Then Return "lower(hex(randomblob(16)))"
                                                                   Return Nothing
                                                               End Function)
        strTexto = strTexto.Replace("lower(hex(randomblob(16)))()", "lower(hex(randomblob(16)))")
        Return "(" & strTexto & ")"
    End Function

    ''' <summary>The table as SQLite and sys_restricoes hold it.</summary>
    Private Function fnDefinicao(ByVal p_strNome As String) As TabelaTSql
        Dim strNome As String = fnNomeReal("table", p_strNome)
        Dim objTabela As New TabelaTSql With {.Nome = strNome}
        Dim strSql As String = CStr(fnTabela("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @p0", strNome).Rows(0)(0))
        For Each objLinha As DataRow In fnTabela("SELECT name, type, ""notnull"", dflt_value, pk FROM pragma_table_info(@p0) ORDER BY cid", strNome).Rows
            objTabela.Colunas.Add(New ColunaTSql With {
                .Nome = CStr(objLinha(0)), .Tipo = CStr(objLinha(1)), .NaoNulo = Convert.ToInt64(objLinha(2)) = 1,
                .Padrao = If(IsDBNull(objLinha(3)), Nothing, "(" & CStr(objLinha(3)) & ")"),
                .Identidade = Convert.ToInt64(objLinha(4)) > 0 AndAlso CStr(objLinha(1)).ToUpperInvariant = "INTEGER" AndAlso strSql.ToUpperInvariant.Contains("AUTOINCREMENT")})
        Next
        For Each objLinha As DataRow In fnTabela("SELECT nome, tipo, coluna, definicao FROM sys_restricoes WHERE tabela = @p0 ORDER BY id", strNome).Rows
            Dim objRestricao As RestricaoTSql = objTabela.fnRestricao(CStr(objLinha(0)))
            If objRestricao Is Nothing Then
                objRestricao = New RestricaoTSql With {.Nome = CStr(objLinha(0)), .Tipo = CStr(objLinha(1)), .Definicao = If(IsDBNull(objLinha(3)), Nothing, CStr(objLinha(3)))}
                objTabela.Restricoes.Add(objRestricao)
            End If
            If Not IsDBNull(objLinha(2)) Then objRestricao.Colunas.Add(CStr(objLinha(2)))
        Next
        Return objTabela
    End Function

    Private Shared Function fnSqlCriacao(ByVal p_objTabela As TabelaTSql, ByVal p_strNome As String) As String
        Dim lst As New List(Of String)
        Dim objIdentidade As ColunaTSql = p_objTabela.Colunas.Find(Function(c) c.Identidade)
        Dim objChave As RestricaoTSql = p_objTabela.Restricoes.Find(Function(r) r.Tipo = "PK")
        For Each objColuna As ColunaTSql In p_objTabela.Colunas
            Dim strColuna As String = fnAspas(objColuna.Nome)
            If objColuna Is objIdentidade Then
                Dim blnChave As Boolean = objChave IsNot Nothing AndAlso objChave.Colunas.Count = 1 AndAlso objChave.Colunas(0).Equals(objColuna.Nome, StringComparison.OrdinalIgnoreCase)
                strColuna &= " INTEGER" & If(blnChave, " CONSTRAINT " & fnAspas(If(blnChave, objChave.Nome, "")), "") & " PRIMARY KEY AUTOINCREMENT"
            Else
                strColuna &= " " & objColuna.Tipo
                If strTextos.Contains(fnBase(objColuna.Tipo)) Then strColuna &= " COLLATE TSQL"
                If objColuna.NaoNulo Then strColuna &= " NOT NULL"
                If objColuna.Padrao IsNot Nothing Then
                    Dim objPadrao As RestricaoTSql = p_objTabela.Restricoes.Find(Function(r) r.Tipo = "D" AndAlso r.Colunas.Count > 0 AndAlso r.Colunas(0).Equals(objColuna.Nome, StringComparison.OrdinalIgnoreCase))
                    strColuna &= If(objPadrao Is Nothing, "", " CONSTRAINT " & fnAspas(objPadrao.Nome)) & " DEFAULT " & objColuna.Padrao
                End If
            End If
            lst.Add(strColuna)
        Next
        For Each objRestricao As RestricaoTSql In p_objTabela.Restricoes
            Dim strColunas As String = "(" & String.Join(", ", objRestricao.Colunas.Select(Function(c) fnAspas(c))) & ")"
            Select Case objRestricao.Tipo
                Case "PK"
                    If objIdentidade IsNot Nothing AndAlso objRestricao.Colunas.Count = 1 AndAlso objRestricao.Colunas(0).Equals(objIdentidade.Nome, StringComparison.OrdinalIgnoreCase) Then Continue For
                    lst.Add("CONSTRAINT " & fnAspas(objRestricao.Nome) & If(objIdentidade Is Nothing, " PRIMARY KEY ", " UNIQUE ") & strColunas)
                Case "UQ" : lst.Add("CONSTRAINT " & fnAspas(objRestricao.Nome) & " UNIQUE " & strColunas)
                Case "C" : lst.Add("CONSTRAINT " & fnAspas(objRestricao.Nome) & " CHECK (" & objRestricao.Definicao & ")")
                Case "F" : lst.Add("CONSTRAINT " & fnAspas(objRestricao.Nome) & " FOREIGN KEY " & strColunas & " " & objRestricao.Definicao)
            End Select
        Next
        Return "CREATE TABLE " & fnAspas(p_strNome) & " (" & vbLf & "    " & String.Join("," & vbLf & "    ", lst) & vbLf & ")"
    End Function

    Private Sub sbGravaRestricoes(ByVal p_objTabela As TabelaTSql)
        sbSqlite("DELETE FROM sys_restricoes WHERE tabela = @p0", p_objTabela.Nome)
        For Each objRestricao As RestricaoTSql In p_objTabela.Restricoes
            If objRestricao.Colunas.Count = 0 Then
                sbSqlite("INSERT INTO sys_restricoes (tabela, nome, tipo, coluna, ordem, definicao) VALUES (@p0, @p1, @p2, NULL, 0, @p3)", p_objTabela.Nome, objRestricao.Nome, objRestricao.Tipo, objRestricao.Definicao)
            End If
            For k As Integer = 0 To objRestricao.Colunas.Count - 1
                sbSqlite("INSERT INTO sys_restricoes (tabela, nome, tipo, coluna, ordem, definicao) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", p_objTabela.Nome, objRestricao.Nome, objRestricao.Tipo, objRestricao.Colunas(k), k + 1, objRestricao.Definicao)
            Next
        Next
    End Sub

#End Region

#Region " Tabelas "

    Private Sub sbCriaTabela(ByVal t As List(Of TokenTSql))
        Dim i As Integer = 2
        Dim objTabela As New TabelaTSql With {.Nome = fnNome(t, i)}
        If fnExiste(objTabela.Nome) Then Throw New SqlServerException(2714, "There is already an object named '" & objTabela.Nome & "' in the database.")
        Dim intFim As Integer = CatalogoTSql.fnFecha(t, i)
        For Each e As List(Of TokenTSql) In LoteTSql.fnDivide(t.GetRange(i + 1, intFim - i - 1))
            sbElemento(objTabela, e)
        Next
        sbSqlite(fnSqlCriacao(objTabela, objTabela.Nome))
        sbGravaRestricoes(objTabela)
        sbUnicosComNulos(objTabela)
    End Sub

    ''' <summary>SELECT ... INTO new FROM ...: the new table from the query's columns and rows.</summary>
    Private Sub sbSelecionaEm(ByVal t As List(Of TokenTSql))
        Dim intInto As Integer = t.FindIndex(Function(x) x.fnEh("INTO"))
        Dim intFim As Integer = intInto + 1
        Dim strNome As String = fnNome(t, intFim)
        If fnExiste(strNome) Then Throw New SqlServerException(2714, "There is already an object named '" & strNome & "' in the database.")
        Dim lst As New List(Of TokenTSql)(t)
        lst.RemoveRange(intInto, intFim - intInto)
        ' CREATE TABLE AS gives the columns only SQLite affinity names (INT, TEXT, NUM, REAL or
        ' none), with no NOT NULL, identity, TSQL collation or sys_restricoes rows. SQL Server's
        ' SELECT INTO copies each column's type, nullability and identity.
        sbSqlite("CREATE TABLE " & fnAspas(strNome) & " AS " & objLote.Traduz.Invoke(CatalogoTSql.fnReescreve(objConexao, objLote.fnTexto(lst))))
    End Sub

    Private Sub sbAlteraTabela(ByVal t As List(Of TokenTSql))
        Dim i As Integer = 2
        Dim strNome As String = fnNomeReal("table", fnNome(t, i))
        Dim blnSemVerificar As Boolean = False
        While i < t.Count AndAlso t(i).fnEh("WITH")
            blnSemVerificar = t(i + 1).fnEh("NOCHECK")
            i += 2
        End While
        Dim x As TokenTSql = t(i)
        If x.fnEh("ADD") Then
            Dim lstElementos = LoteTSql.fnDivide(t.GetRange(i + 1, t.Count - i - 1))
            For Each e As List(Of TokenTSql) In lstElementos
                sbAdiciona(strNome, e, blnSemVerificar)
            Next
        ElseIf x.fnEh("ALTER") Then
            Dim objNova As New TabelaTSql With {.Nome = strNome}
            sbElemento(objNova, t.GetRange(i + 2, t.Count - i - 2))
            Dim objNovaColuna As ColunaTSql = objNova.Colunas(0)
            sbVerificaValores(strNome, objNovaColuna)
            sbRecria(strNome, Sub(objTabela)
                                  Dim objColuna As ColunaTSql = objTabela.fnColuna(objNovaColuna.Nome)
                                  If objColuna Is Nothing Then Throw New SqlServerException(4924, "ALTER TABLE ALTER COLUMN failed because column '" & objNovaColuna.Nome & "' does not exist in table '" & strNome & "'.")
                                  If Not objColuna.Identidade Then objColuna.Tipo = objNovaColuna.Tipo
                                  objColuna.NaoNulo = objNovaColuna.NaoNulo OrElse objColuna.Identidade
                              End Sub, False)
        ElseIf x.fnEh("DROP") Then
            Dim blnColuna As Boolean = t(i + 1).fnEh("COLUMN")
            Dim intInicio As Integer = i + If(t(i + 1).fnEh("COLUMN", "CONSTRAINT"), 2, 1)
            Dim lstNomes As List(Of String) = LoteTSql.fnDivide(t.GetRange(intInicio, t.Count - intInicio)).Select(Function(e) e(0).Nome).ToList
            sbRecria(strNome, Sub(objTabela)
                                  For Each strItem As String In lstNomes
                                      If blnColuna Then
                                          Dim objColuna As ColunaTSql = objTabela.fnColuna(strItem)
                                          If objColuna Is Nothing Then Throw New SqlServerException(4924, "ALTER TABLE DROP COLUMN failed because column '" & strItem & "' does not exist in table '" & strNome & "'.")
                                          Dim objDependente As RestricaoTSql = objTabela.Restricoes.Find(Function(r) r.Colunas.Exists(Function(c) c.Equals(strItem, StringComparison.OrdinalIgnoreCase)))
                                          If objDependente IsNot Nothing Then Throw New SqlServerException(5074, "The object '" & objDependente.Nome & "' is dependent on column '" & strItem & "'.")
                                          objTabela.Colunas.Remove(objColuna)
                                      Else
                                          Dim objRestricao As RestricaoTSql = objTabela.fnRestricao(strItem)
                                          If objRestricao Is Nothing Then Throw New SqlServerException(3728, "'" & strItem & "' is not a constraint.")
                                          objTabela.Restricoes.Remove(objRestricao)
                                          If objRestricao.Tipo = "D" Then objTabela.fnColuna(objRestricao.Colunas(0)).Padrao = Nothing
                                      End If
                                  Next
                              End Sub, True)
        End If
        ' CHECK / NOCHECK CONSTRAINT, ENABLE / DISABLE TRIGGER: SQLite keeps every constraint and trigger on.
    End Sub

    ''' <summary>ALTER COLUMN to a shorter text or a smaller decimal fails, as on SQL Server, when a stored value
    ''' does not fit (8152 truncation, 8115 overflow).</summary>
    Private Sub sbVerificaValores(ByVal p_strTabela As String, ByVal p_objColuna As ColunaTSql)
        Dim strBase As String = fnBase(p_objColuna.Tipo)
        Dim strTamanho() As String = If(p_objColuna.Tipo.Contains("("), p_objColuna.Tipo.Substring(p_objColuna.Tipo.IndexOf("(") + 1).TrimEnd(")"c).Split(","c), {})
        If fnDefinicao(p_strTabela).fnColuna(p_objColuna.Nome) Is Nothing OrElse strTamanho.Length = 0 Then Return
        Dim strColuna As String = fnAspas(p_objColuna.Nome)
        Dim strTeste As String = Nothing
        If strTextos.Contains(strBase) Then
            strTeste = "length(" & strColuna & ") > " & CInt(strTamanho(0))
        ElseIf strBase = "decimal" OrElse strBase = "numeric" Then
            strTeste = "abs(" & strColuna & ") >= 1e" & (CInt(strTamanho(0)) - If(strTamanho.Length > 1, CInt(strTamanho(1)), 0))
        End If
        If strTeste Is Nothing OrElse fnTabela("SELECT 1 FROM " & fnAspas(p_strTabela) & " WHERE " & strTeste & " LIMIT 1").Rows.Count = 0 Then Return
        If strTextos.Contains(strBase) Then Throw New SqlServerException(8152, "String or binary data would be truncated.")
        Throw New SqlServerException(8115, "Arithmetic overflow error converting numeric to data type numeric.")
    End Sub

    Private Sub sbAdiciona(ByVal p_strTabela As String, ByVal e As List(Of TokenTSql), ByVal p_blnSemVerificar As Boolean)
        Dim objAtual As TabelaTSql = fnDefinicao(p_strTabela)
        Dim intAntes As Integer = objAtual.Restricoes.Count
        If e(0).fnEh("CONSTRAINT", "PRIMARY", "UNIQUE", "CHECK", "FOREIGN", "DEFAULT") Then
            sbRecria(p_strTabela, Sub(objTabela) sbElemento(objTabela, e), Not p_blnSemVerificar)
            Return
        End If
        If objAtual.fnColuna(e(0).Nome) IsNot Nothing Then
            Throw New SqlServerException(2705, "Column names in each table must be unique. Column name '" & e(0).Nome & "' in table '" & p_strTabela & "' is specified more than once.")
        End If
        sbElemento(objAtual, e)
        Dim objColuna As ColunaTSql = objAtual.Colunas(objAtual.Colunas.Count - 1)
        Dim lstNovas As List(Of RestricaoTSql) = objAtual.Restricoes.Skip(intAntes).ToList
        Dim blnVazia As Boolean = fnTabela("SELECT 1 FROM " & fnAspas(p_strTabela) & " LIMIT 1").Rows.Count = 0
        If objColuna.NaoNulo AndAlso objColuna.Padrao Is Nothing AndAlso Not objColuna.Identidade AndAlso Not blnVazia Then
            Throw New SqlServerException(4901, "ALTER TABLE only allows columns to be added that can contain nulls, or have a DEFAULT definition specified, or the column being added is an identity or timestamp column, or alternatively if none of the previous conditions are satisfied the table must be empty to allow addition of this column. Column '" & objColuna.Nome & "' cannot be added to non-empty table '" & p_strTabela & "' because it does not satisfy these conditions.")
        End If
        If Not objColuna.Identidade AndAlso Not (objColuna.NaoNulo AndAlso objColuna.Padrao Is Nothing) AndAlso lstNovas.TrueForAll(Function(r) r.Tipo = "D") Then
            Dim objSo As New TabelaTSql With {.Nome = p_strTabela}
            objSo.Colunas.Add(objColuna)
            objSo.Restricoes.AddRange(lstNovas)
            Dim strDefinicao As String = fnSqlCriacao(objSo, "x")
            strDefinicao = strDefinicao.Substring(strDefinicao.IndexOf("(") + 1).Trim
            strDefinicao = strDefinicao.Substring(0, strDefinicao.Length - 1).Trim
            Try
                ' Existing rows read the new column's default in SQLite, whereas SQL Server leaves
                ' a nullable added column NULL in them unless WITH VALUES is given.
                sbSqlite("ALTER TABLE " & fnAspas(p_strTabela) & " ADD COLUMN " & strDefinicao)
                sbGravaRestricoes(objAtual)
                Return
            Catch ex As SqliteException
                ' A default SQLite cannot add in place (not constant): rebuild below.
            End Try
        End If
        sbRecria(p_strTabela, Sub(objTabela) sbElemento(objTabela, e), True)
    End Sub

    ''' <summary>Rebuilds a table after p_sbAltera changed its definition: rows, indexes and triggers move over.</summary>
    Private Sub sbRecria(ByVal p_strTabela As String, ByVal p_sbAltera As Action(Of TabelaTSql), ByVal p_blnVerifica As Boolean)
        Dim objTabela As TabelaTSql = fnDefinicao(p_strTabela)
        Dim lstAntigas As List(Of String) = objTabela.Colunas.Select(Function(c) c.Nome).ToList
        p_sbAltera(objTabela)
        Dim lstComuns As List(Of String) = objTabela.Colunas.Select(Function(c) c.Nome).Where(Function(c) lstAntigas.Exists(Function(a) a.Equals(c, StringComparison.OrdinalIgnoreCase))).ToList
        Dim dtDependentes As DataTable = fnTabela("SELECT sql FROM sqlite_master WHERE type IN ('index', 'trigger') AND tbl_name = @p0 AND sql IS NOT NULL AND name NOT LIKE '%$NU$%' ORDER BY type", objTabela.Nome)
        Dim lstUnicos As List(Of String()) = fnTabela("SELECT m.name, (SELECT group_concat(i.name, ',') FROM pragma_index_info(m.name) i) FROM sqlite_master m WHERE m.type = 'index' AND m.tbl_name = @p0 AND m.sql LIKE 'CREATE UNIQUE%'", objTabela.Nome).Rows.Cast(Of DataRow).Select(Function(r) {CStr(r(0)), If(IsDBNull(r(1)), "", CStr(r(1)))}).ToList
        Dim strNova As String = objTabela.Nome & "$nova"
        Dim strColunas As String = String.Join(", ", lstComuns.Select(Function(c) fnAspas(c)))
        sbSqlite(fnSqlCriacao(objTabela, strNova))
        Try
            If Not p_blnVerifica Then sbSqlite("PRAGMA ignore_check_constraints = ON")
            sbSqlite("INSERT INTO " & fnAspas(strNova) & " (" & strColunas & ") SELECT " & strColunas & " FROM " & fnAspas(objTabela.Nome))
        Catch ex As SqliteException
            sbSqlite("DROP TABLE " & fnAspas(strNova))
            Dim intNumero As Integer = If(ex.Message.Contains("NOT NULL"), 515, If(ex.Message.Contains("UNIQUE"), 1505, 547))
            Throw New SqlServerException(intNumero, "ALTER TABLE on '" & objTabela.Nome & "' failed: " & ex.Message, ex)
        Finally
            sbSqlite("PRAGMA ignore_check_constraints = OFF")
        End Try
        sbSqlite("PRAGMA legacy_alter_table = ON")
        Try
            sbSqlite("DROP TABLE " & fnAspas(objTabela.Nome))
            sbSqlite("ALTER TABLE " & fnAspas(strNova) & " RENAME TO " & fnAspas(objTabela.Nome))
        Finally
            sbSqlite("PRAGMA legacy_alter_table = OFF")
        End Try
        For Each objLinha As DataRow In dtDependentes.Rows
            Try
                ' SQL Server refuses DROP COLUMN while an index uses the column; here the index is
                ' lost instead.
                sbSqlite(CStr(objLinha(0)))
            Catch ex As SqliteException
                ' An index or trigger on a column that is gone goes with it.
            End Try
        Next
        sbGravaRestricoes(objTabela)
        sbUnicosComNulos(objTabela)
        For Each strUnico As String() In lstUnicos
            If fnNomeReal("index", strUnico(0), False) IsNot Nothing Then sbUnicoComNulos(objTabela.Nome, strUnico(0), strUnico(1).Split(","c).ToList)
        Next
    End Sub

    ''' <summary>sp_rename. SQLite checks every view and trigger when a name changes; SQL Server leaves them as
    ''' written, so they are set aside and put back unchanged.</summary>
    Public Sub sbRenomeia(ByVal p_strObjeto As String, ByVal p_strNovo As String, ByVal p_strTipo As String)
        Dim dtDependentes As DataTable = fnTabela("SELECT type, name, sql FROM sqlite_master WHERE type IN ('view', 'trigger') AND name NOT IN (SELECT name FROM sqlite_master WHERE sql LIKE '%sys_restricoes%' OR name LIKE 'sys%' OR name LIKE 'INFORMATION_SCHEMA%') ORDER BY type DESC")
        For Each objLinha As DataRow In dtDependentes.Rows
            sbSqlite("DROP " & CStr(objLinha(0)).ToUpperInvariant & " " & fnAspas(CStr(objLinha(1))))
        Next
        Try
            sbRenomeiaObjeto(p_strObjeto, p_strNovo, p_strTipo)
        Finally
            For Each objLinha As DataRow In dtDependentes.Rows
                Try
                    ' A renamed table's triggers still name the old table, so they fail here and
                    ' are lost, whereas SQL Server keeps a table's triggers through sp_rename.
                    sbSqlite(CStr(objLinha(2)))
                Catch ex As SqliteException
                    ' A trigger whose table is gone goes with it.
                End Try
            Next
        End Try
    End Sub

    Private Sub sbRenomeiaObjeto(ByVal p_strObjeto As String, ByVal p_strNovo As String, ByVal p_strTipo As String)
        Dim strPartes() As String = p_strObjeto.Split("."c).Select(Function(s) s.Trim("["c, "]"c)).ToArray
        If p_strTipo.Equals("COLUMN", StringComparison.OrdinalIgnoreCase) Then
            Dim strTabela As String = fnNomeReal("table", strPartes(strPartes.Length - 2))
            Dim strColuna As String = strPartes(strPartes.Length - 1)
            If fnDefinicao(strTabela).fnColuna(strColuna) Is Nothing Then Throw New SqlServerException(15248, "Either the parameter @objname is ambiguous or the claimed @objtype (COLUMN) is wrong.")
            sbSqlite("ALTER TABLE " & fnAspas(strTabela) & " RENAME COLUMN " & fnAspas(strColuna) & " TO " & fnAspas(p_strNovo))
            sbSqlite("UPDATE sys_restricoes SET coluna = @p0 WHERE tabela = @p1 AND coluna = @p2", p_strNovo, strTabela, strColuna)
        Else
            Dim strNome As String = strPartes(strPartes.Length - 1)
            Dim strTabela As String = fnNomeReal("table", strNome, False)
            If strTabela IsNot Nothing Then
                sbSqlite("ALTER TABLE " & fnAspas(strTabela) & " RENAME TO " & fnAspas(p_strNovo))
                sbSqlite("UPDATE sys_restricoes SET tabela = @p0 WHERE tabela = @p1", p_strNovo, strTabela)
            ElseIf fnTabela("SELECT 1 FROM sys_restricoes WHERE nome = @p0", strNome).Rows.Count > 0 Then
                sbSqlite("UPDATE sys_restricoes SET nome = @p0 WHERE nome = @p1", p_strNovo, strNome)
            Else
                ' Indexes, views and triggers reach this error, unlike SQL Server, whose sp_rename
                ' renames them too.
                Throw New SqlServerException(15248, "Either the parameter @objname is ambiguous or the claimed @objtype (" & p_strTipo & ") is wrong.")
            End If
        End If
    End Sub

    Private Sub sbDescarta(ByVal p_strObjeto As String, ByVal p_strNome As String, ByVal p_strTabela As String)
        Dim strTipo As String = p_strObjeto.ToLowerInvariant
        Select Case strTipo
            Case "table", "view"
                Dim strNome As String = fnNomeReal(strTipo, p_strNome, False)
                If strNome Is Nothing Then Throw New SqlServerException(3701, "Cannot drop the " & strTipo & " '" & p_strNome & "', because it does not exist or you do not have permission.")
                sbSqlite("DROP " & strTipo.ToUpperInvariant & " " & fnAspas(strNome))
                If strTipo = "table" Then sbSqlite("DELETE FROM sys_restricoes WHERE tabela = @p0", strNome)
            Case "trigger", "index"
                Dim dt As DataTable = fnTabela("SELECT name FROM sqlite_master WHERE type = @p0 AND (name = @p1 COLLATE NOCASE OR name LIKE @p1 || '$%') AND (@p2 = '' OR tbl_name = @p2 COLLATE NOCASE)", strTipo, p_strNome, p_strTabela)
                If dt.Rows.Count = 0 Then Throw New SqlServerException(3701, "Cannot drop the " & strTipo & " '" & If(p_strTabela = "", "", p_strTabela & ".") & p_strNome & "', because it does not exist or you do not have permission.")
                For Each objLinha As DataRow In dt.Rows
                    sbSqlite("DROP " & strTipo.ToUpperInvariant & " " & fnAspas(CStr(objLinha(0))))
                    sbSqlite("DROP TRIGGER IF EXISTS " & fnAspas(CStr(objLinha(0)) & "$NU$I"))
                    sbSqlite("DROP TRIGGER IF EXISTS " & fnAspas(CStr(objLinha(0)) & "$NU$U"))
                Next
            Case Else
                ' Any other object kind, a procedure or function among them, gets 3701 as though
                ' absent, where SQL Server would drop it.
                Throw New SqlServerException(3701, "Cannot drop the " & strTipo & " '" & p_strNome & "', because it does not exist or you do not have permission.")
        End Select
    End Sub

#End Region

#Region " Índices e visões "

    Private Sub sbCriaIndice(ByVal t As List(Of TokenTSql), ByVal i As Integer)
        Dim blnUnico As Boolean = t.Take(i).Any(Function(x) x.fnEh("UNIQUE"))
        Dim strIndice As String = t(i + 1).Nome
        i += 3
        Dim strTabela As String = fnNomeReal("table", fnNome(t, i))
        Dim intFim As Integer = CatalogoTSql.fnFecha(t, i)
        Dim lstColunas As New List(Of String)
        For Each e As List(Of TokenTSql) In LoteTSql.fnDivide(t.GetRange(i + 1, intFim - i - 1))
            lstColunas.Add(fnAspas(e(0).Nome) & If(e.Count > 1 AndAlso e(1).fnEh("DESC"), " DESC", ""))
        Next
        Dim dt As DataTable = fnTabela("SELECT tbl_name FROM sqlite_master WHERE type = 'index' AND (name = @p0 COLLATE NOCASE OR name LIKE @p0 || '$%')", strIndice)
        Dim strFisico As String = strIndice
        For Each objLinha As DataRow In dt.Rows
            If CStr(objLinha(0)).Equals(strTabela, StringComparison.OrdinalIgnoreCase) Then
                Throw New SqlServerException(1913, "The operation failed because an index or statistics with name '" & strIndice & "' already exists on table '" & strTabela & "'.")
            End If
            strFisico = strIndice & "$" & strTabela
        Next
        Try
            ' Anything after the column list, such as INCLUDE or a filter WHERE, is left out, so a
            ' filtered unique index covers every row here, unlike SQL Server.
            sbSqlite("CREATE " & If(blnUnico, "UNIQUE ", "") & "INDEX " & fnAspas(strFisico) & " ON " & fnAspas(strTabela) & " (" & String.Join(", ", lstColunas) & ")")
            If blnUnico Then sbUnicoComNulos(strTabela, strFisico, LoteTSql.fnDivide(t.GetRange(i + 1, intFim - i - 1)).Select(Function(e) e(0).Nome).ToList)
        Catch ex As SqliteException When ex.Message.Contains("UNIQUE")
            Throw New SqlServerException(1505, "The CREATE UNIQUE INDEX statement terminated because a duplicate key was found for the object name 'dbo." & strTabela & "' and the index name '" & strIndice & "'.", ex)
        End Try
    End Sub

    Private Sub sbUnicosComNulos(ByVal p_objTabela As TabelaTSql)
        For Each objRestricao As RestricaoTSql In p_objTabela.Restricoes.Where(Function(r) r.Tipo = "UQ")
            sbUnicoComNulos(p_objTabela.Nome, objRestricao.Nome, objRestricao.Colunas)
        Next
    End Sub

    ''' <summary>
    ''' SQL Server's unique keys take NULL as one value (a second row with the same NULLs is a duplicate); SQLite's
    ''' take every NULL as new. A key with a nullable column gets row triggers ([key]$NU$I, $U) that refuse such a
    ''' row with SQLite's own duplicate-key text.
    ''' </summary>
    Private Sub sbUnicoComNulos(ByVal p_strTabela As String, ByVal p_strChave As String, ByVal p_lstColunas As List(Of String))
        Dim lstNulas As List(Of String) = fnDefinicao(p_strTabela).Colunas.Where(Function(c) Not c.NaoNulo AndAlso p_lstColunas.Exists(Function(n) n.Equals(c.Nome, StringComparison.OrdinalIgnoreCase))).Select(Function(c) c.Nome).ToList
        If lstNulas.Count = 0 Then Return
        Dim strIgual As String = String.Join(" AND ", p_lstColunas.Select(Function(c) "x." & fnAspas(c) & " IS NEW." & fnAspas(c)))
        Dim strNula As String = String.Join(" OR ", lstNulas.Select(Function(c) "NEW." & fnAspas(c) & " IS NULL"))
        Dim strErro As String = "SELECT RAISE(ABORT, 'UNIQUE constraint failed: " & (p_strTabela & "." & String.Join(", " & p_strTabela & ".", p_lstColunas)).Replace("'", "''") & "'); END"
        sbSqlite("CREATE TRIGGER IF NOT EXISTS " & fnAspas(p_strChave & "$NU$I") & " BEFORE INSERT ON " & fnAspas(p_strTabela) & " WHEN (" & strNula & ") AND EXISTS (SELECT 1 FROM " & fnAspas(p_strTabela) & " x WHERE " & strIgual & ") BEGIN " & strErro)
        sbSqlite("CREATE TRIGGER IF NOT EXISTS " & fnAspas(p_strChave & "$NU$U") & " BEFORE UPDATE ON " & fnAspas(p_strTabela) & " WHEN (" & strNula & ") AND EXISTS (SELECT 1 FROM " & fnAspas(p_strTabela) & " x WHERE " & strIgual & " AND x.rowid <> OLD.rowid) BEGIN " & strErro)
    End Sub

    Private Sub sbCriaVisao(ByVal t As List(Of TokenTSql))
        Dim i As Integer = 2
        Dim strNome As String = fnNome(t, i)
        If fnExiste(strNome) Then Throw New SqlServerException(2714, "There is already an object named '" & strNome & "' in the database.")
        Dim strColunas As String = ""
        If t(i).Texto = "(" Then
            Dim intFim As Integer = CatalogoTSql.fnFecha(t, i)
            strColunas = " (" & LoteTSql.fnJunta(t.GetRange(i + 1, intFim - i - 1)) & ")"
            i = intFim + 1
        End If
        Dim lstCorpo As List(Of TokenTSql) = fnAliasIgual(t.GetRange(i + 1, t.Count - i - 1))
        sbSqlite("CREATE VIEW " & fnAspas(strNome) & strColunas & " AS " & objLote.Traduz.Invoke(CatalogoTSql.fnReescreve(objConexao, LoteTSql.fnJunta(lstCorpo))))
        ' SQL Server checks the view's columns when it is created; SQLite only when it is read.
        Try
            sbSqlite("SELECT * FROM " & fnAspas(strNome) & " LIMIT 0")
        Catch ex As SqliteException
            sbSqlite("DROP VIEW " & fnAspas(strNome))
            Throw
        End Try
    End Sub

    ''' <summary>Every select list item "alias = expr" becomes "expr AS alias".</summary>
    Private Shared Function fnAliasIgual(ByVal t As List(Of TokenTSql)) As List(Of TokenTSql)
        Dim lst As New List(Of TokenTSql)
        Dim k As Integer = 0
        While k < t.Count
            lst.Add(t(k))
            If Not t(k).fnEh("SELECT") Then k += 1 : Continue While
            k += 1
            If k < t.Count AndAlso t(k).fnEh("DISTINCT", "ALL") Then lst.Add(t(k)) : k += 1
            If k < t.Count AndAlso t(k).fnEh("TOP") Then lst.Add(t(k)) : lst.Add(t(k + 1)) : k += 2
            Dim blnItem As Boolean = True
            Dim intNivel As Integer = 0
            While k < t.Count
                Dim x As TokenTSql = t(k)
                If intNivel = 0 AndAlso (x.Texto = ")" OrElse x.fnEh("FROM", "INTO", "WHERE", "UNION", "GROUP", "ORDER", "SELECT")) Then Exit While
                If blnItem AndAlso intNivel = 0 AndAlso (x.Tipo = "P"c OrElse x.Tipo = "S"c) AndAlso k + 2 < t.Count AndAlso t(k + 1).Texto = "=" Then
                    ' alias = expr: copy the expression, then AS alias.
                    Dim intFim As Integer = k + 2
                    Dim intNivelItem As Integer = 0
                    While intFim < t.Count
                        If t(intFim).Texto = "(" Then intNivelItem += 1
                        If t(intFim).Texto = ")" Then
                            If intNivelItem = 0 Then Exit While
                            intNivelItem -= 1
                        End If
                        If intNivelItem = 0 AndAlso (t(intFim).Texto = "," OrElse t(intFim).fnEh("FROM", "INTO", "WHERE", "UNION", "GROUP", "ORDER")) Then Exit While
                        intFim += 1
                    End While
                    lst.AddRange(fnAliasIgual(t.GetRange(k + 2, intFim - k - 2)))
                    lst.Add(New TokenTSql With {.Tipo = "P"c, .Texto = "AS", .Inicio = -2, .Fim = -3})
                    lst.Add(New TokenTSql With {.Tipo = "P"c, .Texto = fnAspas(x.Nome.Trim("'"c)), .Inicio = -2, .Fim = -3})
                    k = intFim
                    blnItem = False
                    Continue While
                End If
                If x.Texto = "(" Then intNivel += 1
                If x.Texto = ")" Then intNivel -= 1
                blnItem = intNivel = 0 AndAlso x.Texto = ","
                If x.fnEh("SELECT") Then
                    Dim intFim As Integer = k + 1
                    Dim intNivelSub As Integer = 0
                    While intFim < t.Count AndAlso Not (intNivelSub = 0 AndAlso t(intFim).Texto = ")")
                        If t(intFim).Texto = "(" Then intNivelSub += 1
                        If t(intFim).Texto = ")" Then intNivelSub -= 1
                        intFim += 1
                    End While
                    lst.AddRange(fnAliasIgual(t.GetRange(k, intFim - k)))
                    k = intFim
                    Continue While
                End If
                lst.Add(x)
                k += 1
            End While
        End While
        Return lst
    End Function

#End Region

#Region " Gatilhos "

    ''' <summary>
    ''' CREATE TRIGGER t ON x {FOR|AFTER} INSERT, UPDATE, DELETE AS body: the body is followed once per
    ''' event, with inserted/deleted read as NEW/OLD of the row, @variables as the expressions they hold and
    ''' IF as a condition added to each statement under it; each event with statements gives one SQLite
    ''' row trigger (named t, t$U, t$D).
    ''' </summary>
    Private Sub sbCriaGatilho(ByVal t As List(Of TokenTSql))
        Dim i As Integer = 2
        Dim strNome As String = fnNome(t, i)
        If fnExiste(strNome) Then Throw New SqlServerException(2714, "There is already an object named '" & strNome & "' in the database.")
        i += 1
        Dim strTabela As String = fnNomeReal("table", fnNome(t, i))
        If t(i).fnEh("INSTEAD") Then Throw New SqlServerException(50000, "INSTEAD OF triggers are not supported by the SQL Server stand-in.")
        Dim intAs As Integer = t.FindIndex(i, Function(x) x.fnEh("AS"))
        Dim lstEventos As List(Of String) = t.GetRange(i + 1, intAs - i - 1).Where(Function(x) x.Tipo = "P"c).Select(Function(x) x.Texto.ToUpperInvariant).ToList
        Dim lstCorpo As List(Of ComandoTSql) = LoteTSql.fnAnalisa(t.GetRange(intAs + 1, t.Count - intAs - 1))
        Dim lstColunas As List(Of String) = fnDefinicao(strTabela).Colunas.Select(Function(c) c.Nome).ToList
        Dim strFisico As String = Nothing
        For Each strEvento As String In {"INSERT", "UPDATE", "DELETE"}
            If Not lstEventos.Contains(strEvento) Then Continue For
            Dim lstSaida As New List(Of String)
            Dim dicValores As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            sbSimbolico(lstCorpo, strEvento, lstColunas, dicValores, "", lstSaida)
            If lstSaida.Count = 0 Then Continue For
            strFisico = If(strFisico Is Nothing, strNome, strNome & "$" & strEvento.Substring(0, 1))
            ' Fires once for each row, whereas a SQL Server trigger fires once per statement, even
            ' for a statement that touches no rows.
            sbSqlite("CREATE TRIGGER " & fnAspas(strFisico) & " AFTER " & strEvento & " ON " & fnAspas(strTabela) & " FOR EACH ROW BEGIN " & String.Join("; ", lstSaida.Select(Function(c) objLote.Traduz.Invoke(c))) & "; END")
        Next
    End Sub

    Private Sub sbSimbolico(ByVal p_lstComandos As List(Of ComandoTSql), ByVal p_strEvento As String, ByVal p_lstColunas As List(Of String),
                            ByVal p_dicValores As Dictionary(Of String, String), ByVal p_strCondicao As String, ByVal p_lstSaida As List(Of String))
        Dim fnTroca As Func(Of TokenTSql, String) = Function(x) If(x.Tipo = "V"c AndAlso p_dicValores.ContainsKey(x.Texto), p_dicValores(x.Texto), Nothing)
        For Each c As ComandoTSql In p_lstComandos
            Select Case c.Tipo
                Case "BLOCO"
                    sbSimbolico(c.Itens, p_strEvento, p_lstColunas, p_dicValores, p_strCondicao, p_lstSaida)
                Case "IF"
                    Dim strTeste As String = String.Concat(c.Condicao.Select(Function(x) x.Texto.ToUpperInvariant))
                    Dim blnNao As Boolean = strTeste.StartsWith("NOT")
                    If blnNao Then strTeste = strTeste.Substring(3)
                    Dim lstThen As New List(Of ComandoTSql) From {c.Entao}
                    Dim lstElse As New List(Of ComandoTSql)
                    If c.Senao IsNot Nothing Then lstElse.Add(c.Senao)
                    If strTeste = "EXISTS(SELECT*FROMDELETED)" OrElse strTeste = "EXISTS(SELECT*FROMINSERTED)" Then
                        Dim blnHa As Boolean = If(strTeste.Contains("DELETED"), p_strEvento <> "INSERT", p_strEvento <> "DELETE") Xor blnNao
                        sbSimbolico(If(blnHa, lstThen, lstElse), p_strEvento, p_lstColunas, p_dicValores, p_strCondicao, p_lstSaida)
                    Else
                        Dim strCondicao As String = "IFNULL((" & LoteTSql.fnJunta(c.Condicao, fnTroca) & "), 0)"
                        sbSimbolico(lstThen, p_strEvento, p_lstColunas, p_dicValores, fnE(p_strCondicao, strCondicao), p_lstSaida)
                        sbSimbolico(lstElse, p_strEvento, p_lstColunas, p_dicValores, fnE(p_strCondicao, "NOT " & strCondicao), p_lstSaida)
                    End If
                Case "WHILE"
                    Throw New SqlServerException(50000, "WHILE in a trigger is not supported by the SQL Server stand-in.")
                Case Else
                    Dim t As List(Of TokenTSql) = c.Tokens
                    If t(0).fnEh("DECLARE") Then
                        For Each e As List(Of TokenTSql) In LoteTSql.fnDivide(t.GetRange(1, t.Count - 1))
                            ' The declared type is dropped, so a variable holds its expression as
                            ' written, with none of the conversion or truncation SQL Server
                            ' applies on assignment.
                            p_dicValores(e(0).Texto) = "NULL"
                        Next
                    ElseIf t(0).fnEh("SET") AndAlso t.Count > 2 AndAlso t(1).Tipo = "V"c Then
                        sbAtribui(p_dicValores, t(1).Texto, "(" & LoteTSql.fnJunta(t.GetRange(3, t.Count - 3), fnTroca) & ")", p_strCondicao)
                    ElseIf t(0).fnEh("SELECT") AndAlso t.Count > 2 AndAlso t(1).Tipo = "V"c Then
                        Dim intFrom As Integer = t.FindIndex(Function(x) x.fnEh("FROM"))
                        Dim strOrigem As String = t(intFrom + 1).Texto.ToUpperInvariant
                        Dim strPrefixo As String = If(strOrigem = "INSERTED" AndAlso p_strEvento <> "DELETE", "NEW.", If(strOrigem = "DELETED" AndAlso p_strEvento <> "INSERT", "OLD.", Nothing))
                        If strOrigem <> "INSERTED" AndAlso strOrigem <> "DELETED" Then Throw New SqlServerException(50000, "A trigger may read variables only from inserted or deleted in the SQL Server stand-in.")
                        If strPrefixo Is Nothing Then Continue For
                        For Each e As List(Of TokenTSql) In LoteTSql.fnDivide(t.GetRange(1, intFrom - 1))
                            Dim strValor As String = LoteTSql.fnJunta(e.GetRange(2, e.Count - 2), Function(x) If(x.Tipo = "P"c AndAlso p_lstColunas.Exists(Function(n) n.Equals(x.Nome, StringComparison.OrdinalIgnoreCase)), strPrefixo & fnAspas(x.Nome), fnTroca(x)))
                            sbAtribui(p_dicValores, e(0).Texto, strValor, p_strCondicao)
                        Next
                    ElseIf t(0).fnEh("INSERT") AndAlso t.Count > 3 AndAlso t(t.Count - 2).fnEh("FROM") AndAlso t(t.Count - 1).fnEh("INSERTED", "DELETED") AndAlso Not t.GetRange(0, t.Count - 1).Exists(Function(x) x.fnEh("INSERTED", "DELETED")) Then
                        ' INSERT ... SELECT columns FROM inserted/deleted: each row writes one row, its columns read as NEW/OLD.
                        Dim blnNovo As Boolean = t(t.Count - 1).fnEh("INSERTED")
                        If p_strEvento = If(blnNovo, "DELETE", "INSERT") Then Continue For
                        Dim strPrefixo As String = If(blnNovo, "NEW.", "OLD.")
                        p_lstSaida.Add(fnGuarda(t.GetRange(0, t.Count - 2), Function(x) If(x.Tipo = "P"c AndAlso p_lstColunas.Exists(Function(n) n.Equals(x.Nome, StringComparison.OrdinalIgnoreCase)), strPrefixo & fnAspas(x.Nome), fnTroca(x)), p_strCondicao))
                    ElseIf t(0).fnEh("INSERT", "UPDATE", "DELETE") Then
                        If t.Exists(Function(x) x.fnEh("INSERTED", "DELETED")) Then Throw New SqlServerException(50000, "A trigger statement over inserted/deleted is not supported by the SQL Server stand-in.")
                        p_lstSaida.Add(fnGuarda(t, fnTroca, p_strCondicao))
                    ElseIf Not t(0).fnEh("SET", "PRINT", "BEGIN", "COMMIT") Then
                        Throw New SqlServerException(50000, "'" & t(0).Texto & "' in a trigger is not supported by the SQL Server stand-in.")
                    End If
            End Select
        Next
    End Sub

    Private Shared Sub sbAtribui(ByVal p_dicValores As Dictionary(Of String, String), ByVal p_strVariavel As String, ByVal p_strValor As String, ByVal p_strCondicao As String)
        Dim strAnterior As String = If(p_dicValores.ContainsKey(p_strVariavel), p_dicValores(p_strVariavel), "NULL")
        p_dicValores(p_strVariavel) = If(p_strCondicao = "", p_strValor, "(CASE WHEN " & p_strCondicao & " THEN " & p_strValor & " ELSE " & strAnterior & " END)")
    End Sub

    Private Shared Function fnE(ByVal p_strA As String, ByVal p_strB As String) As String
        Return If(p_strA = "", p_strB, p_strA & " AND " & p_strB)
    End Function

    ''' <summary>A trigger statement with its variables replaced and the IF conditions above it as a filter.</summary>
    Private Function fnGuarda(ByVal t As List(Of TokenTSql), ByVal p_fnTroca As Func(Of TokenTSql, String), ByVal p_strCondicao As String) As String
        If t(0).fnEh("INSERT") Then
            Dim i As Integer = If(t(1).fnEh("INTO"), 2, 1)
            Dim strTabela As String = fnNomeReal("table", fnNome(t, i))
            Dim strColunas As String = ""
            If t(i).Texto = "(" Then
                Dim intFim As Integer = CatalogoTSql.fnFecha(t, i)
                strColunas = LoteTSql.fnJunta(t.GetRange(i, intFim - i + 1))
                i = intFim + 1
            Else
                ' Positional VALUES leave the identity column out, as SQL Server does.
                strColunas = "(" & String.Join(", ", fnDefinicao(strTabela).Colunas.Where(Function(c) Not c.Identidade).Select(Function(c) fnAspas(c.Nome))) & ")"
            End If
            Dim strOrigem As String
            If t(i).fnEh("VALUES") Then
                ' Only the first parenthesized row of VALUES is taken, while SQL Server inserts
                ' every row of a multi-row VALUES.
                Dim intFim As Integer = CatalogoTSql.fnFecha(t, i + 1)
                strOrigem = "SELECT " & LoteTSql.fnJunta(t.GetRange(i + 2, intFim - i - 2), p_fnTroca) & If(p_strCondicao = "", "", " WHERE " & p_strCondicao)
            Else
                strOrigem = "SELECT * FROM (" & LoteTSql.fnJunta(t.GetRange(i, t.Count - i), p_fnTroca) & ")" & If(p_strCondicao = "", "", " WHERE " & p_strCondicao)
            End If
            Return "INSERT INTO " & fnAspas(strTabela) & " " & strColunas & " " & strOrigem
        End If
        Dim strTexto As String = LoteTSql.fnJunta(t, p_fnTroca)
        If p_strCondicao = "" Then Return strTexto
        Dim intWhere As Integer = t.FindIndex(Function(x) x.fnEh("WHERE"))
        If intWhere < 0 Then Return strTexto & " WHERE " & p_strCondicao
        Return LoteTSql.fnJunta(t.GetRange(0, intWhere + 1), p_fnTroca) & " (" & LoteTSql.fnJunta(t.GetRange(intWhere + 1, t.Count - intWhere - 1), p_fnTroca) & ") AND " & p_strCondicao
    End Function

#End Region

End Class
