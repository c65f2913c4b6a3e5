' Stand-in for SQL Server (stubs/SqlServer): the procedural side of a T-SQL batch. It splits the batch
' into statements (T-SQL needs no ";"), runs IF/ELSE, BEGIN...END, WHILE, DECLARE/SET/SELECT @variable,
' cursors and EXEC itself, hands CREATE/ALTER/DROP/sp_rename to DdlTSql and every other statement, with
' its variables written in as literals, to the provider's translator.
Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

Friend Class TokenTSql
    ''' <summary>P word or [name], V @variable, S 'text', N number, O operator.</summary>
    Public Tipo As Char
    Public Texto As String
    Public Inicio As Integer
    Public Fim As Integer

    Public Function fnEh(ByVal ParamArray p_strPalavras() As String) As Boolean
        If Tipo <> "P"c OrElse Texto.StartsWith("[") OrElse Texto.StartsWith("""") Then Return False
        For Each strPalavra As String In p_strPalavras
            If String.Equals(Texto, strPalavra, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>The name without [ ] or quotes.</summary>
    Public ReadOnly Property Nome As String
        Get
            If Texto.Length >= 2 AndAlso (Texto.StartsWith("[") OrElse Texto.StartsWith("""")) Then Return Texto.Substring(1, Texto.Length - 2)
            Return Texto
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Texto
    End Function
End Class

Friend Class ComandoTSql
    ''' <summary>IF, WHILE, BLOCO or SIMPLES.</summary>
    Public Tipo As String
    Public Condicao As List(Of TokenTSql)
    Public Entao As ComandoTSql
    Public Senao As ComandoTSql
    Public Itens As New List(Of ComandoTSql)
    Public Tokens As List(Of TokenTSql)
End Class

Friend Class LoteTSql

    Private Shared ReadOnly strInicios As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "EXEC", "EXECUTE", "SET", "PRINT", "IF",
        "DECLARE", "WHILE", "BEGIN", "OPEN", "FETCH", "CLOSE", "DEALLOCATE", "RETURN", "TRUNCATE", "RAISERROR",
        "COMMIT", "ROLLBACK", "GO"}

    Private ReadOnly objConexao As SqliteConnection
    Private ReadOnly fnExecutaDml As Func(Of String, Integer)
    Private ReadOnly fnConsultaDml As Func(Of String, DataTable)
    Private ReadOnly fnTraduzDml As Func(Of String, String)
    Private ReadOnly sbAposDdlLote As Action
    Private ReadOnly dicVariaveis As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly dicCursores As New Dictionary(Of String, List(Of TokenTSql))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly dicAbertos As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly dicPosicao As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private blnRetorna As Boolean
    Private intAfetadas As Integer = -1

    ''' <param name="p_fnExecuta">Runs one T-SQL DML statement through the provider's translator; rows affected.</param>
    ''' <param name="p_fnConsulta">Runs one T-SQL SELECT through the provider's translator.</param>
    ''' <param name="p_fnTraduz">The SQLite text of one T-SQL statement.</param>
    ''' <param name="p_sbAposDdl">Called after each DDL statement (the schema changed).</param>
    Public Sub New(ByVal p_objConexao As SqliteConnection, ByVal p_fnExecuta As Func(Of String, Integer), ByVal p_fnConsulta As Func(Of String, DataTable),
                   ByVal p_fnTraduz As Func(Of String, String), ByVal p_sbAposDdl As Action)
        objConexao = p_objConexao
        fnExecutaDml = p_fnExecuta
        fnConsultaDml = p_fnConsulta
        fnTraduzDml = p_fnTraduz
        sbAposDdlLote = p_sbAposDdl
        dicVariaveis("@@FETCH_STATUS") = -1
    End Sub

#Region " Tokens "

    Public Shared Function fnTokens(ByVal p_strSql As String) As List(Of TokenTSql)
        Dim lst As New List(Of TokenTSql)
        Dim s As String = p_strSql
        Dim n As Integer = s.Length
        Dim i As Integer = 0
        While i < n
            Dim c As Char = s(i)
            Dim c2 As Char = If(i + 1 < n, s(i + 1), ChrW(0))
            Dim intInicio As Integer = i
            Dim chrTipo As Char
            If Char.IsWhiteSpace(c) Then
                i += 1 : Continue While
            ElseIf c = "-"c AndAlso c2 = "-"c Then
                While i < n AndAlso s(i) <> vbLf : i += 1 : End While
                Continue While
            ElseIf c = "/"c AndAlso c2 = "*"c Then
                Dim intFim As Integer = s.IndexOf("*/", i + 2)
                i = If(intFim < 0, n, intFim + 2)
                Continue While
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso c2 = "'"c) Then
                chrTipo = "S"c
                i += If(c = "'"c, 1, 2)
                While i < n
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then i += 2 : Continue While
                        Exit While
                    End If
                    i += 1
                End While
                i += 1
            ElseIf c = "["c Then
                chrTipo = "P"c
                ' A bracketed name ends at the first ] here, so SQL Server's escaped ]] inside a
                ' name is not kept.
                While i < n AndAlso s(i) <> "]"c : i += 1 : End While
                i += 1
            ElseIf c = """"c Then
                chrTipo = "P"c
                i += 1
                While i < n AndAlso s(i) <> """"c : i += 1 : End While
                i += 1
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                chrTipo = "P"c
                While i < n AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "#"c OrElse s(i) = "$"c OrElse s(i) = "@"c) : i += 1 : End While
            ElseIf c = "@"c Then
                chrTipo = "V"c
                i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "@"c OrElse s(i) = "#"c) : i += 1 : End While
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(c2)) Then
                chrTipo = "N"c
                While i < n AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c) : i += 1 : End While
            Else
                chrTipo = "O"c
                Dim strDois As String = If(i + 1 < n, s.Substring(i, 2), "")
                i += If(strDois = "<=" OrElse strDois = ">=" OrElse strDois = "<>" OrElse strDois = "!=" OrElse strDois = "||", 2, 1)
            End If
            If i > n Then i = n
            lst.Add(New TokenTSql With {.Tipo = chrTipo, .Texto = s.Substring(intInicio, i - intInicio), .Inicio = intInicio, .Fim = i})
        End While
        Return lst
    End Function

    ''' <summary>The text of the tokens, with the batch's variables written in as literals.</summary>
    Public Function fnTexto(ByVal p_lstTokens As IList(Of TokenTSql)) As String
        ' An @variable that was never declared is passed on as written, where SQL Server stops the
        ' batch with error 137.
        Return fnJunta(p_lstTokens, Function(t As TokenTSql) If(t.Tipo = "V"c AndAlso dicVariaveis.ContainsKey(t.Texto), fnLiteral(dicVariaveis(t.Texto)), Nothing))
    End Function

    ''' <summary>Joins tokens with one blank where the source had a gap; p_fnTroca may replace a token.</summary>
    Public Shared Function fnJunta(ByVal p_lstTokens As IList(Of TokenTSql), Optional ByVal p_fnTroca As Func(Of TokenTSql, String) = Nothing) As String
        Dim sb As New StringBuilder
        For k As Integer = 0 To p_lstTokens.Count - 1
            Dim t As TokenTSql = p_lstTokens(k)
            If k > 0 AndAlso t.Inicio <> p_lstTokens(k - 1).Fim Then sb.Append(" "c)
            Dim strTroca As String = If(p_fnTroca Is Nothing, Nothing, p_fnTroca(t))
            sb.Append(If(strTroca, t.Texto))
        Next
        Return sb.ToString
    End Function

    Public Shared Function fnLiteral(ByVal p_objValor As Object) As String
        If p_objValor Is Nothing OrElse IsDBNull(p_objValor) Then Return "NULL"
        If TypeOf p_objValor Is String Then Return "'" & CStr(p_objValor).Replace("'", "''") & "'"
        ' Dates are written without fractions of a second, so a datetime variable loses its
        ' milliseconds when used in a statement, unlike SQL Server.
        If TypeOf p_objValor Is Date Then Return "'" & CDate(p_objValor).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        If TypeOf p_objValor Is Boolean Then Return If(CBool(p_objValor), "1", "0")
        Return Convert.ToString(p_objValor, CultureInfo.InvariantCulture)
    End Function

#End Region

#Region " Análise "

    ''' <summary>True when the text needs this interpreter: procedural statements, DDL, or more than one statement.</summary>
    Public Shared Function fnEhLote(ByVal p_strSql As String) As Boolean
        Dim lst As List(Of TokenTSql) = fnTokens(p_strSql)
        If lst.Count = 0 Then Return False
        If lst(0).fnEh("IF", "BEGIN", "DECLARE", "WHILE", "EXEC", "EXECUTE", "CREATE", "ALTER", "DROP", "PRINT", "SET", "TRUNCATE", "RAISERROR") Then Return True
        If lst.Exists(Function(t) t.fnEh("INTO")) AndAlso lst(0).fnEh("SELECT") Then Return True
        Return fnAnalisa(lst).Count > 1
    End Function

    Public Shared Function fnAnalisa(ByVal p_lstTokens As List(Of TokenTSql)) As List(Of ComandoTSql)
        Dim lst As New List(Of ComandoTSql)
        Dim intPos As Integer = 0
        While intPos < p_lstTokens.Count
            ' GO is a client tool separator that SQL Server itself rejects as a syntax error; here
            ' it is skipped, and variables and cursors carry on past it.
            If p_lstTokens(intPos).Texto = ";" OrElse p_lstTokens(intPos).fnEh("GO") Then intPos += 1 : Continue While
            lst.Add(fnComando(p_lstTokens, intPos))
        End While
        Return lst
    End Function

    Private Shared Function fnComando(ByVal t As List(Of TokenTSql), ByRef p As Integer) As ComandoTSql
        Dim objComando As New ComandoTSql
        If t(p).fnEh("IF", "WHILE") Then
            objComando.Tipo = t(p).Texto.ToUpperInvariant
            p += 1
            objComando.Condicao = New List(Of TokenTSql)
            Dim intNivel As Integer = 0
            While p < t.Count
                If intNivel = 0 AndAlso objComando.Condicao.Count > 0 AndAlso t(p).Tipo = "P"c AndAlso strInicios.Contains(t(p).Texto) Then Exit While
                If t(p).Texto = "(" Then intNivel += 1
                If t(p).Texto = ")" Then intNivel -= 1
                objComando.Condicao.Add(t(p))
                p += 1
            End While
            If p >= t.Count Then Throw New SqlServerException(102, "Incorrect syntax near the end of the batch.")
            objComando.Entao = fnComando(t, p)
            While p < t.Count AndAlso t(p).Texto = ";" : p += 1 : End While
            If objComando.Tipo = "IF" AndAlso p < t.Count AndAlso t(p).fnEh("ELSE") Then
                p += 1
                objComando.Senao = fnComando(t, p)
            End If
        ElseIf t(p).fnEh("BEGIN") AndAlso Not (p + 1 < t.Count AndAlso t(p + 1).fnEh("TRAN", "TRANSACTION", "DISTRIBUTED")) Then
            objComando.Tipo = "BLOCO"
            p += 1
            While p < t.Count AndAlso Not t(p).fnEh("END")
                If t(p).Texto = ";" Then p += 1 : Continue While
                objComando.Itens.Add(fnComando(t, p))
            End While
            p += 1
        Else
            objComando.Tipo = "SIMPLES"
            objComando.Tokens = fnSimples(t, p)
        End If
        Return objComando
    End Function

    Private Shared Function fnSimples(ByVal t As List(Of TokenTSql), ByRef p As Integer) As List(Of TokenTSql)
        Dim intInicio As Integer = p
        Dim objPrimeiro As TokenTSql = t(p)
        p += 1
        ' CREATE VIEW/TRIGGER/PROCEDURE take the rest of the batch, as on SQL Server.
        If objPrimeiro.fnEh("CREATE", "ALTER") AndAlso p < t.Count AndAlso t(p).fnEh("VIEW", "TRIGGER", "PROCEDURE", "PROC", "FUNCTION") Then
            p = t.Count
            Return t.GetRange(intInicio, p - intInicio)
        End If
        Dim intNivel As Integer = 0, intCase As Integer = 0
        Dim blnValues As Boolean = False, blnSet As Boolean = False
        While p < t.Count
            Dim x As TokenTSql = t(p)
            If x.Texto = "(" Then
                intNivel += 1
            ElseIf x.Texto = ")" Then
                intNivel -= 1
            ElseIf intNivel = 0 Then
                If x.Texto = ";" Then Exit While
                If x.fnEh("CASE") Then
                    intCase += 1
                ElseIf x.fnEh("END") Then
                    If intCase = 0 Then Exit While
                    intCase -= 1
                ElseIf intCase = 0 AndAlso x.fnEh("ELSE") Then
                    Exit While
                ElseIf x.fnEh("VALUES") Then
                    blnValues = True
                ElseIf intCase = 0 AndAlso x.Tipo = "P"c AndAlso strInicios.Contains(x.Texto) Then
                    Dim objAnterior As TokenTSql = t(p - 1)
                    Dim objProximo As TokenTSql = If(p + 1 < t.Count, t(p + 1), Nothing)
                    Dim blnContinua As Boolean = False
                    If x.fnEh("SELECT") Then
                        blnContinua = (objPrimeiro.fnEh("INSERT") AndAlso Not blnValues) OrElse objAnterior.fnEh("UNION", "ALL", "AS", "EXCEPT", "INTERSECT", "FOR")
                    ElseIf x.fnEh("SET") Then
                        blnContinua = objPrimeiro.fnEh("UPDATE") AndAlso Not blnSet
                        blnSet = True
                    ElseIf x.fnEh("INSERT", "UPDATE", "DELETE") Then
                        blnContinua = objAnterior.fnEh("ON", "FOR", "AFTER", "OF") OrElse objAnterior.Texto = ","
                    ElseIf x.fnEh("ALTER") Then
                        blnContinua = objProximo IsNot Nothing AndAlso objProximo.fnEh("COLUMN")
                    ElseIf x.fnEh("DROP") Then
                        ' ALTER TABLE t DROP CONSTRAINT / COLUMN / c (right after the table name).
                        blnContinua = (objProximo IsNot Nothing AndAlso objProximo.fnEh("CONSTRAINT", "COLUMN")) OrElse (objPrimeiro.fnEh("ALTER") AndAlso p - intInicio <= 5)
                    ElseIf x.fnEh("OPEN", "CLOSE", "DEALLOCATE", "FETCH") Then
                        blnContinua = objProximo Is Nothing OrElse objProximo.Tipo <> "P"c OrElse objAnterior.Texto = "," OrElse objAnterior.Texto = "."
                    End If
                    If Not blnContinua Then Exit While
                End If
            End If
            p += 1
        End While
        Dim lst As List(Of TokenTSql) = t.GetRange(intInicio, p - intInicio)
        If p < t.Count AndAlso t(p).Texto = ";" Then p += 1
        Return lst
    End Function

#End Region

#Region " Execução "

    ''' <summary>Runs the batch; returns the rows its INSERT/UPDATE/DELETE statements touched (-1: it ran none).</summary>
    Public Function fnExecuta(ByVal p_strSql As String) As Integer
        For Each objComando As ComandoTSql In fnAnalisa(fnTokens(p_strSql))
            If blnRetorna Then Exit For
            sbExecuta(objComando)
        Next
        Return intAfetadas
    End Function

    Private Sub sbExecuta(ByVal p_objComando As ComandoTSql)
        If blnRetorna Then Return
        Select Case p_objComando.Tipo
            Case "IF"
                If fnCondicao(p_objComando.Condicao) Then
                    sbExecuta(p_objComando.Entao)
                ElseIf p_objComando.Senao IsNot Nothing Then
                    sbExecuta(p_objComando.Senao)
                End If
            Case "WHILE"
                Dim intVoltas As Integer = 0
                While Not blnRetorna AndAlso fnCondicao(p_objComando.Condicao)
                    intVoltas += 1
                    ' SQL Server puts no limit on WHILE passes; this stub stops with error 50000
                    ' after 1000000 of them.
                    If intVoltas > 1000000 Then Throw New SqlServerException(50000, "WHILE loop did not end.")
                    sbExecuta(p_objComando.Entao)
                End While
            Case "BLOCO"
                For Each objItem As ComandoTSql In p_objComando.Itens
                    sbExecuta(objItem)
                Next
            Case Else
                sbSimples(p_objComando.Tokens)
        End Select
    End Sub

    Private Function fnCondicao(ByVal p_lstCondicao As List(Of TokenTSql)) As Boolean
        Dim objValor As Object = fnEscalar("CASE WHEN " & fnTexto(p_lstCondicao) & " THEN 1 ELSE 0 END")
        Return Convert.ToInt32(objValor) = 1
    End Function

    ''' <summary>The value of a T-SQL expression (SELECT expr).</summary>
    Private Function fnEscalar(ByVal p_strExpressao As String) As Object
        Dim dt As DataTable = fnConsultaDml(CatalogoTSql.fnReescreve(objConexao, "SELECT " & p_strExpressao))
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)(0)
    End Function

    Private Sub sbSimples(ByVal t As List(Of TokenTSql))
        Dim x As TokenTSql = t(0)
        If x.fnEh("DECLARE") Then
            sbDeclara(t)
        ElseIf x.fnEh("SET") Then
            ' Only SET @variable = expression is handled; SET options such as NOCOUNT and compound
            ' forms such as SET @i += 1 do nothing here, while SQL Server applies them.
            If t.Count > 2 AndAlso t(1).Tipo = "V"c AndAlso t(2).Texto = "=" Then dicVariaveis(t(1).Texto) = fnEscalar(fnTexto(t.GetRange(3, t.Count - 3)))
        ElseIf x.fnEh("SELECT") AndAlso t.Count > 2 AndAlso t(1).Tipo = "V"c AndAlso t(2).Texto = "=" Then
            sbSelecionaVariaveis(t)
        ElseIf x.fnEh("OPEN") Then
            Dim strCursor As String = t(1).Nome
            ' All the cursor's rows are read at OPEN, so later table changes are not seen while
            ' fetching, as with a STATIC cursor; SQL Server's default cursors can see them.
            dicAbertos(strCursor) = fnConsultaDml(CatalogoTSql.fnReescreve(objConexao, fnTexto(dicCursores(strCursor))))
            dicPosicao(strCursor) = 0
        ElseIf x.fnEh("FETCH") Then
            Dim intInto As Integer = t.FindIndex(Function(k) k.fnEh("INTO"))
            Dim strCursor As String = t(intInto - 1).Nome
            Dim dt As DataTable = dicAbertos(strCursor)
            Dim intLinha As Integer = dicPosicao(strCursor)
            If intLinha < dt.Rows.Count Then
                Dim intColuna As Integer = 0
                ' Variables take the first columns in order, and extra columns or variables are
                ' skipped silently, where SQL Server raises an error when the counts differ; every
                ' FETCH form moves to the next row here.
                For Each v As TokenTSql In t.Skip(intInto + 1).Where(Function(k) k.Tipo = "V"c)
                    dicVariaveis(v.Texto) = dt.Rows(intLinha)(intColuna)
                    intColuna += 1
                Next
                dicPosicao(strCursor) = intLinha + 1
                dicVariaveis("@@FETCH_STATUS") = 0
            Else
                dicVariaveis("@@FETCH_STATUS") = -1
            End If
        ElseIf x.fnEh("CLOSE", "DEALLOCATE") Then
            ' DEALLOCATE only closes here and the declaration stays, so the cursor can be opened
            ' again, which SQL Server refuses after DEALLOCATE.
            dicAbertos.Remove(t(t.Count - 1).Nome)
        ElseIf x.fnEh("EXEC", "EXECUTE") Then
            sbExec(t)
        ElseIf x.fnEh("RETURN") Then
            blnRetorna = True
        ElseIf x.fnEh("RAISERROR") Then
            Dim strMensagem As String = If(t.Count > 2 AndAlso t(2).Tipo = "S"c, t(2).Texto.Trim("'"c), "RAISERROR")
            ' Every RAISERROR throws here, with its text as given (no % substitution, doubled
            ' quotes left doubled); in SQL Server a severity of 10 or less only sends a message.
            Throw New SqlServerException(50000, strMensagem)
        ElseIf x.fnEh("PRINT", "BEGIN", "COMMIT", "ROLLBACK", "GO") Then
            ' Messages and transactions written inside the script: the batch already runs in the caller's.
        ElseIf DdlTSql.fnEhDdl(t) Then
            Dim objDdl As New DdlTSql(objConexao, Me)
            objDdl.sbExecuta(t)
            sbAposDdlLote()
        Else
            Dim intLinhas As Integer = fnExecutaDml(CatalogoTSql.fnReescreve(objConexao, fnTexto(t)))
            If x.fnEh("INSERT", "UPDATE", "DELETE", "MERGE") Then intAfetadas = Math.Max(intAfetadas, 0) + Math.Max(intLinhas, 0)
        End If
    End Sub

    Private Sub sbDeclara(ByVal t As List(Of TokenTSql))
        Dim intCursor As Integer = t.FindIndex(Function(k) k.fnEh("CURSOR"))
        If intCursor > 0 AndAlso t(1).Tipo = "P"c Then
            Dim intFor As Integer = t.FindIndex(intCursor, Function(k) k.fnEh("FOR"))
            dicCursores(t(1).Nome) = t.GetRange(intFor + 1, t.Count - intFor - 1)
            Return
        End If
        For Each lstItem As List(Of TokenTSql) In fnDivide(t.GetRange(1, t.Count - 1))
            Dim intIgual As Integer = lstItem.FindIndex(Function(k) k.Texto = "=")
            ' The value keeps the type the expression gave and the declared type is not applied,
            ' where SQL Server converts to it (DECLARE @i int = 2.7 holds 2 there).
            dicVariaveis(lstItem(0).Texto) = If(intIgual > 0, fnEscalar(fnTexto(lstItem.GetRange(intIgual + 1, lstItem.Count - intIgual - 1))), Nothing)
        Next
    End Sub

    ''' <summary>SELECT @a = expr, @b = expr FROM ...: the last row's values, or nothing changed when no row.</summary>
    Private Sub sbSelecionaVariaveis(ByVal t As List(Of TokenTSql))
        Dim lstVariaveis As New List(Of String)
        Dim lstSaida As New List(Of TokenTSql)(t)
        Dim intNivel As Integer = 0
        Dim blnItem As Boolean = True
        Dim k As Integer = 1
        While k < lstSaida.Count
            Dim x As TokenTSql = lstSaida(k)
            If x.Texto = "(" Then intNivel += 1
            If x.Texto = ")" Then intNivel -= 1
            If intNivel = 0 AndAlso x.fnEh("FROM", "WHERE", "ORDER", "GROUP") Then Exit While
            If intNivel = 0 AndAlso blnItem AndAlso x.Tipo = "V"c AndAlso k + 1 < lstSaida.Count AndAlso lstSaida(k + 1).Texto = "=" Then
                lstVariaveis.Add(x.Texto)
                lstSaida.RemoveRange(k, 2)
                blnItem = False
                Continue While
            End If
            blnItem = (intNivel = 0 AndAlso x.Texto = ",")
            k += 1
        End While
        Dim dt As DataTable = fnConsultaDml(CatalogoTSql.fnReescreve(objConexao, fnTexto(lstSaida)))
        If dt.Rows.Count = 0 Then Return
        Dim objLinha As DataRow = dt.Rows(dt.Rows.Count - 1)
        For i As Integer = 0 To lstVariaveis.Count - 1
            dicVariaveis(lstVariaveis(i)) = objLinha(i)
        Next
    End Sub

    Private Sub sbExec(ByVal t As List(Of TokenTSql))
        If t(1).Texto = "(" Then
            sbExecutaTexto(CStr(fnEscalar(fnTexto(t.GetRange(1, t.Count - 1)))))
            Return
        End If
        Dim strProcedimento As String = t(1).Nome
        If strProcedimento.Contains(".") OrElse (t.Count > 3 AndAlso t(2).Texto = ".") Then strProcedimento = t(If(t(2).Texto = ".", 3, 1)).Nome
        Dim intArgumentos As Integer = If(t(2).Texto = ".", 4, 2)
        Dim lstArgumentos As New List(Of Object)
        If intArgumentos < t.Count Then
            For Each lstItem As List(Of TokenTSql) In fnDivide(t.GetRange(intArgumentos, t.Count - intArgumentos))
                lstArgumentos.Add(fnEscalar(fnTexto(lstItem)))
            Next
        End If
        Select Case strProcedimento.ToLowerInvariant
            Case "sp_rename"
                Dim objDdl As New DdlTSql(objConexao, Me)
                objDdl.sbRenomeia(CStr(lstArgumentos(0)), CStr(lstArgumentos(1)), If(lstArgumentos.Count > 2, CStr(lstArgumentos(2)), ""))
            Case "sp_sqlexec", "sp_executesql"
                ' Only the first argument is run; the parameter list and values of sp_executesql
                ' are not bound, so its @parameters are not set as on SQL Server.
                sbExecutaTexto(CStr(lstArgumentos(0)))
            Case Else
                Throw New SqlServerException(2812, "Could not find stored procedure '" & strProcedimento & "'.")
        End Select
    End Sub

    ''' <summary>Dynamic SQL: a batch of its own that shares nothing but the connection.</summary>
    Private Sub sbExecutaTexto(ByVal p_strSql As String)
        Dim objLote As New LoteTSql(objConexao, fnExecutaDml, fnConsultaDml, fnTraduzDml, sbAposDdlLote)
        objLote.fnExecuta(p_strSql)
    End Sub

    ''' <summary>Splits tokens at the commas outside parentheses.</summary>
    Public Shared Function fnDivide(ByVal p_lstTokens As List(Of TokenTSql)) As List(Of List(Of TokenTSql))
        Dim lst As New List(Of List(Of TokenTSql))
        Dim lstAtual As New List(Of TokenTSql)
        Dim intNivel As Integer = 0
        For Each x As TokenTSql In p_lstTokens
            If x.Texto = "(" Then intNivel += 1
            If x.Texto = ")" Then intNivel -= 1
            If intNivel = 0 AndAlso x.Texto = "," Then
                lst.Add(lstAtual)
                lstAtual = New List(Of TokenTSql)
            Else
                lstAtual.Add(x)
            End If
        Next
        If lstAtual.Count > 0 Then lst.Add(lstAtual)
        Return lst
    End Function

    Friend ReadOnly Property Executa As Func(Of String, Integer)
        Get
            Return fnExecutaDml
        End Get
    End Property

    Friend ReadOnly Property Traduz As Func(Of String, String)
        Get
            Return fnTraduzDml
        End Get
    End Property

#End Region

End Class
