' Stand-in for SQL Server (stubs/SqlServer): the T-SQL -> SQLite translator. A batch is cut into tokens
' (fnTokens), split into statements (fnSepararComandos), and each statement passes through the steps of
' Passos, in order: a step returns the statement's tokens, changed, or Nothing to drop the statement.
' Further T-SQL (the updater's DDL, ...) gets steps of its own, in files of their own, added to Passos.
Imports System.Text

Public Class Tradutor

    Public Delegate Function PassoTraducao(ByVal p_lstComando As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)

    ''' <summary>The rewrite steps every statement passes through, in this order.</summary>
    Public Shared ReadOnly Passos As New List(Of PassoTraducao) From {
        AddressOf fnSemDono,
        AddressOf fnSemNoLock,
        AddressOf fnSemNoCheck,
        AddressOf fnFuncoes,
        AddressOf fnConvert,
        AddressOf fnDeleteSemFrom,
        AddressOf fnInsertColunas,
        AddressOf fnTop,
        AddressOf fnOutput,
        AddressOf fnBrancoNumerico,
        AddressOf fnCreateTable,
        AddressOf fnConcatenacao,
        AddressOf fnComparacaoNumerica}

    ''' <summary>Words that start a new statement in a batch written without separators.</summary>
    Public Shared ReadOnly InicioComando As New List(Of String) From {"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "TRUNCATE"}

    Private Shared ReadOnly TiposTexto As String() = {"VARCHAR", "NVARCHAR", "CHAR", "NCHAR", "TEXT", "NTEXT", "XML", "SYSNAME"}
    Private Shared ReadOnly FuncoesTexto As String() = {"RTRIM", "LTRIM", "SUBSTRING", "SUBSTR", "REPLICATE", "UPPER", "LOWER", "REPLACE", "TSQL_LEFT", "TSQL_RIGHT", "TRIM"}

#Region "Batch"

    ''' <summary>The SQLite statements of a T-SQL batch.</summary>
    Public Shared Function fnTraduzir(ByVal p_strLote As String, ByVal p_objBanco As BancoArquivo) As List(Of String)
        Dim lstRetorno As New List(Of String)
        For Each lstComando As List(Of Token) In fnSepararComandos(fnTokens(p_strLote))
            For Each objPasso As PassoTraducao In Passos
                lstComando = objPasso(lstComando, p_objBanco)
                If lstComando Is Nothing OrElse lstComando.Count = 0 Then Exit For
            Next
            If lstComando IsNot Nothing AndAlso lstComando.Count > 0 Then lstRetorno.Add(fnMontar(lstComando))
        Next
        Return lstRetorno
    End Function

    Public Shared Function fnTokens(ByVal p_strTexto As String) As List(Of Token)
        Dim lstTokens As New List(Of Token)
        Dim t As String = If(p_strTexto, "")
        Dim i As Integer = 0
        Dim blnEspaco As Boolean = False
        Do While i < t.Length
            Dim c As Char = t(i)
            Dim intInicio As Integer = i
            Dim enmTipo As enmTipoToken
            If Char.IsWhiteSpace(c) Then
                blnEspaco = True
                i += 1
                Continue Do
            ElseIf c = "-"c AndAlso fnCaractere(t, i + 1) = "-"c Then
                i = t.IndexOf(ChrW(10), i)
                If i < 0 Then i = t.Length
                blnEspaco = True
                Continue Do
            ElseIf c = "/"c AndAlso fnCaractere(t, i + 1) = "*"c Then
                i = t.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(i < 0, t.Length, i + 2)
                blnEspaco = True
                Continue Do
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso fnCaractere(t, i + 1) = "'"c) Then
                If c <> "'"c Then
                    i += 1
                    intInicio = i
                End If
                i += 1
                Do While i < t.Length AndAlso Not (t(i) = "'"c AndAlso fnCaractere(t, i + 1) <> "'"c)
                    i += If(t(i) = "'"c, 2, 1)
                Loop
                i += 1
                enmTipo = enmTipoToken.Texto
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(fnCaractere(t, i + 1))) Then
                Do While i < t.Length AndAlso (Char.IsDigit(t(i)) OrElse t(i) = "."c)
                    i += 1
                Loop
                If (fnCaractere(t, i) = "e"c OrElse fnCaractere(t, i) = "E"c) AndAlso (Char.IsDigit(fnCaractere(t, i + 1)) OrElse ("+-".Contains(fnCaractere(t, i + 1)) AndAlso Char.IsDigit(fnCaractere(t, i + 2)))) Then
                    i += 2
                    Do While i < t.Length AndAlso Char.IsDigit(t(i))
                        i += 1
                    Loop
                End If
                enmTipo = enmTipoToken.Numero
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                i += 1
                Do While i < t.Length AndAlso (Char.IsLetterOrDigit(t(i)) OrElse "_@#$".Contains(t(i)))
                    i += 1
                Loop
                enmTipo = If(c = "@"c, enmTipoToken.Variavel, enmTipoToken.Palavra)
            ElseIf c = "["c OrElse c = """"c Then
                i = t.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                i = If(i < 0, t.Length, i + 1)
                enmTipo = enmTipoToken.Palavra
            Else
                i += 1
                If i < t.Length AndAlso {"<>", "<=", ">=", "!=", "||"}.Contains(t.Substring(i - 1, 2)) Then i += 1
                enmTipo = enmTipoToken.Simbolo
            End If
            lstTokens.Add(New Token(enmTipo, t.Substring(intInicio, Math.Min(i, t.Length) - intInicio), blnEspaco))
            blnEspaco = False
        Loop
        Return lstTokens
    End Function

    Private Shared Function fnCaractere(ByVal p_strTexto As String, ByVal p_intPosicao As Integer) As Char
        Return If(p_intPosicao < p_strTexto.Length, p_strTexto(p_intPosicao), ChrW(0))
    End Function

    Public Shared Function fnMontar(ByVal p_lstTokens As IEnumerable(Of Token)) As String
        Dim sbTexto As New StringBuilder
        Dim objAnterior As Token = Nothing
        For Each objToken As Token In p_lstTokens
            If objAnterior IsNot Nothing AndAlso (objToken.EspacoAntes OrElse (fnJunta(objAnterior) AndAlso fnJunta(objToken))) Then sbTexto.Append(" "c)
            sbTexto.Append(objToken.Texto)
            objAnterior = objToken
        Next
        Return sbTexto.ToString
    End Function

    Private Shared Function fnJunta(ByVal p_objToken As Token) As Boolean
        Return p_objToken.Tipo = enmTipoToken.Palavra OrElse p_objToken.Tipo = enmTipoToken.Numero OrElse p_objToken.Tipo = enmTipoToken.Variavel
    End Function

    ''' <summary>Splits a batch at ";", GO, and at the words of InicioComando where a new statement starts.</summary>
    Public Shared Function fnSepararComandos(ByVal p_lstTokens As List(Of Token)) As List(Of List(Of Token))
        Dim lstComandos As New List(Of List(Of Token))
        Dim lstAtual As New List(Of Token)
        Dim intNivel As Integer = 0
        For i As Integer = 0 To p_lstTokens.Count - 1
            Dim objToken As Token = p_lstTokens(i)
            If objToken.fnSimbolo("(") Then intNivel += 1
            If objToken.fnSimbolo(")") Then intNivel -= 1
            ' GO ends a statement here, but SQL Server itself does not treat GO as a separator;
            ' only client tools such as sqlcmd split a batch at it.
            Dim blnSeparador As Boolean = intNivel = 0 AndAlso (objToken.fnSimbolo(";") OrElse objToken.fnE("GO"))
            If lstAtual.Count > 0 AndAlso (blnSeparador OrElse (intNivel = 0 AndAlso fnIniciaComando(p_lstTokens, i, lstAtual))) Then
                lstComandos.Add(lstAtual)
                lstAtual = New List(Of Token)
            End If
            If Not blnSeparador Then lstAtual.Add(objToken)
        Next
        If lstAtual.Count > 0 Then lstComandos.Add(lstAtual)
        Return lstComandos
    End Function

    Private Shared Function fnIniciaComando(ByVal p_lstTokens As List(Of Token), ByVal i As Integer, ByVal p_lstAtual As List(Of Token)) As Boolean
        Dim objToken As Token = p_lstTokens(i)
        If objToken.Tipo <> enmTipoToken.Palavra OrElse Not InicioComando.Contains(objToken.Texto.ToUpperInvariant) Then Return False
        Dim objAnterior As Token = p_lstAtual(p_lstAtual.Count - 1)
        If objAnterior.fnE("FOR", "AFTER", "OF", "ON", "AS", "INSTEAD") OrElse objAnterior.fnSimbolo(",") Then Return False
        If objToken.fnE("SELECT") AndAlso objAnterior.fnE("UNION", "ALL", "EXCEPT", "INTERSECT") Then Return False
        If objToken.fnE("ALTER", "DROP") AndAlso i + 1 < p_lstTokens.Count AndAlso p_lstTokens(i + 1).fnE("COLUMN", "CONSTRAINT") Then Return False
        If objToken.fnE("SELECT") AndAlso p_lstAtual(0).fnE("INSERT", "CREATE") Then Return False
        Return True
    End Function

#End Region

#Region "Helpers"

    ''' <summary>Index of the ")" that closes the "(" at p_intAbre (Count when it is missing).</summary>
    Public Shared Function fnFechamento(ByVal p_lstTokens As List(Of Token), ByVal p_intAbre As Integer) As Integer
        Dim intNivel As Integer = 0
        For i As Integer = p_intAbre To p_lstTokens.Count - 1
            If p_lstTokens(i).fnSimbolo("(") Then intNivel += 1
            If p_lstTokens(i).fnSimbolo(")") Then
                intNivel -= 1
                If intNivel = 0 Then Return i
            End If
        Next
        Return p_lstTokens.Count
    End Function

    ''' <summary>Index of the "(" that the ")" at p_intFecha closes (-1 when it is missing).</summary>
    Public Shared Function fnAbertura(ByVal p_lstTokens As List(Of Token), ByVal p_intFecha As Integer) As Integer
        Dim intNivel As Integer = 0
        For i As Integer = p_intFecha To 0 Step -1
            If p_lstTokens(i).fnSimbolo(")") Then intNivel += 1
            If p_lstTokens(i).fnSimbolo("(") Then
                intNivel -= 1
                If intNivel = 0 Then Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>Whether the declared type (varchar(20), [int], ...) holds text.</summary>
    Public Shared Function fnTipoTexto(ByVal p_strTipo As String) As Boolean
        Dim strTipo As String = p_strTipo.Replace("[", "").Replace("]", "").Trim.ToUpperInvariant
        If strTipo.Contains("(") Then strTipo = strTipo.Substring(0, strTipo.IndexOf("(")).Trim
        Return TiposTexto.Contains(strTipo)
    End Function

    ''' <summary>A column definition (name, type, options) with COLLATE NOCASE on text (SQL Server compares
    ''' text ignoring case) and IDENTITY dropped: an IDENTITY PRIMARY KEY becomes INTEGER PRIMARY KEY AUTOINCREMENT,
    ''' another IDENTITY column loses NOT NULL (CREATE TABLE fills it with a trigger).</summary>
    Public Shared Function fnDefinicaoColuna(ByVal p_lstColuna As List(Of Token)) As List(Of Token)
        Dim lst As New List(Of Token)(p_lstColuna)
        If lst.Count < 2 Then Return lst
        Dim intFimTipo As Integer = 1
        If lst.Count > 2 AndAlso lst(2).fnSimbolo("(") Then intFimTipo = fnFechamento(lst, 2)
        Dim intIdentidade As Integer = lst.FindIndex(Function(t) t.fnE("IDENTITY"))
        If intIdentidade > 0 Then
            Dim intFim As Integer = intIdentidade
            If intIdentidade + 1 < lst.Count AndAlso lst(intIdentidade + 1).fnSimbolo("(") Then intFim = fnFechamento(lst, intIdentidade + 1)
            ' The whole IDENTITY(seed, step) is removed, so numbering starts at 1 and rises by 1,
            ' either through SQLite's AUTOINCREMENT or through the MAX + 1 trigger. SQL Server
            ' instead starts at the seed and adds the step, so IDENTITY(100, 10) gives 100, 110,
            ' 120 there.
            lst.RemoveRange(intIdentidade, Math.Min(intFim, lst.Count - 1) - intIdentidade + 1)
            Dim intChave As Integer = lst.FindIndex(Function(t) t.fnE("KEY"))
            If intChave > 0 AndAlso lst(intChave - 1).fnE("PRIMARY") Then
                lst.Insert(intChave + 1, New Token(enmTipoToken.Palavra, "AUTOINCREMENT"))
                lst.RemoveRange(1, intFimTipo)
                lst.Insert(1, New Token(enmTipoToken.Palavra, "INTEGER"))
                Return lst
            End If
            Dim intNotNull As Integer = lst.FindIndex(Function(t) t.fnE("NOT"))
            If intNotNull > 0 AndAlso intNotNull + 1 < lst.Count AndAlso lst(intNotNull + 1).fnE("NULL") Then lst.RemoveRange(intNotNull, 2)
        End If
        If fnTipoTexto(fnMontar(lst.GetRange(1, intFimTipo))) Then
            Dim intCollate As Integer = lst.FindIndex(Function(t) t.fnE("COLLATE"))
            If intCollate > 0 AndAlso intCollate + 1 < lst.Count Then
                ' Any collation that is written out becomes NOCASE. A column declared with a
                ' case-sensitive collation (one ending in _CS_AS, for example) therefore compares
                ' ignoring case here, unlike on SQL Server. NOCASE also folds only the ASCII
                ' letters A to Z, while SQL Server's case-insensitive collations fold accented
                ' letters as well.
                lst(intCollate + 1) = New Token(enmTipoToken.Palavra, "NOCASE")
            Else
                lst.InsertRange(intFimTipo + 1, {New Token(enmTipoToken.Palavra, "COLLATE"), New Token(enmTipoToken.Palavra, "NOCASE")})
            End If
        End If
        Return lst
    End Function

#End Region

#Region "Steps"

    ''' <summary>dbo.X / [dbo].[X] -> X.</summary>
    Private Shared Function fnSemDono(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        For i As Integer = p_lst.Count - 2 To 0 Step -1
            If p_lst(i).Tipo = enmTipoToken.Palavra AndAlso String.Equals(p_lst(i).Nome, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso p_lst(i + 1).fnSimbolo(".") Then
                If i + 2 < p_lst.Count Then p_lst(i + 2).EspacoAntes = p_lst(i).EspacoAntes
                p_lst.RemoveRange(i, 2)
            End If
        Next
        Return p_lst
    End Function

    ''' <summary>Table hints WITH (NOLOCK) / (NOLOCK) are dropped.</summary>
    Private Shared Function fnSemNoLock(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        For i As Integer = p_lst.Count - 3 To 0 Step -1
            If p_lst(i).fnSimbolo("(") AndAlso p_lst(i + 1).fnE("NOLOCK") AndAlso p_lst(i + 2).fnSimbolo(")") Then
                Dim intInicio As Integer = If(i > 0 AndAlso p_lst(i - 1).fnE("WITH"), i - 1, i)
                p_lst.RemoveRange(intInicio, i + 3 - intInicio)
                i = Math.Min(intInicio, p_lst.Count - 2)
            End If
        Next
        Return p_lst
    End Function

    ''' <summary>ALTER TABLE t NOCHECK CONSTRAINT / WITH CHECK CHECK CONSTRAINT: nothing to do (no foreign keys are enforced).</summary>
    Private Shared Function fnSemNoCheck(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        If Not p_lst(0).fnE("ALTER") Then Return p_lst
        For i As Integer = 1 To p_lst.Count - 2
            If p_lst(i).fnE("NOCHECK") OrElse (p_lst(i).fnE("CHECK") AndAlso p_lst(i + 1).fnE("CONSTRAINT")) Then Return Nothing
        Next
        Return p_lst
    End Function

    ''' <summary>ISNULL( -> IFNULL(; LEFT( / RIGHT( -> TSQL_LEFT( / TSQL_RIGHT( (keywords in SQLite);
    ''' OBJECT_ID('x') -> the id of x in sysobjects.</summary>
    Private Shared Function fnFuncoes(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        For i As Integer = p_lst.Count - 2 To 0 Step -1
            If Not p_lst(i + 1).fnSimbolo("(") Then Continue For
            If p_lst(i).fnE("ISNULL") Then
                ' IFNULL returns the replacement value as it is, while SQL Server's ISNULL
                ' converts it to the first argument's type. For a varchar(3) column c, ISNULL(c,
                ' 'abcdef') gives 'abc' there and 'abcdef' here.
                p_lst(i).Texto = "IFNULL"
            ElseIf p_lst(i).fnE("LEFT", "RIGHT") Then
                p_lst(i).Texto = "TSQL_" & p_lst(i).Texto.ToUpperInvariant
            ElseIf p_lst(i).fnE("OBJECT_ID") AndAlso i + 3 < p_lst.Count AndAlso p_lst(i + 2).Tipo = enmTipoToken.Texto AndAlso p_lst(i + 3).fnSimbolo(")") Then
                Dim strNome As String = p_lst(i + 2).Texto.Replace("[", "").Replace("]", "")
                If strNome.StartsWith("'dbo.", StringComparison.OrdinalIgnoreCase) Then strNome = "'" & strNome.Substring(5)
                Dim lstConsulta As List(Of Token) = fnTokens("(SELECT id FROM sysobjects WHERE name = " & strNome & ")")
                lstConsulta(0).EspacoAntes = p_lst(i).EspacoAntes
                p_lst.RemoveRange(i, 4)
                p_lst.InsertRange(i, lstConsulta)
            End If
        Next
        Return p_lst
    End Function

    ''' <summary>CONVERT(type, x[, style]) -> CONVERT('type', x[, style]) (a function of FuncoesTSql);
    ''' CAST(x AS decimal(p,s)) -> CONVERT('decimal(p,s)', x), which rounds as SQL Server does.</summary>
    Private Shared Function fnConvert(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        For i As Integer = p_lst.Count - 2 To 0 Step -1
            If Not p_lst(i + 1).fnSimbolo("(") Then Continue For
            Dim intFecha As Integer = fnFechamento(p_lst, i + 1)
            If intFecha >= p_lst.Count Then Continue For
            If p_lst(i).fnE("CONVERT") AndAlso p_lst(i + 2).Tipo <> enmTipoToken.Texto Then
                Dim intVirgula As Integer = fnSeparador(p_lst, i + 2, intFecha, Function(t) t.fnSimbolo(","))
                If intVirgula < 0 Then Continue For
                Dim strTipo As String = fnMontar(p_lst.GetRange(i + 2, intVirgula - i - 2))
                p_lst.RemoveRange(i + 2, intVirgula - i - 2)
                p_lst.Insert(i + 2, New Token(enmTipoToken.Texto, "'" & strTipo & "'", False))
                ' A decimal(p,s), summed or not, turned into text keeps its s places as SQL Server writes it ("2.000"): s goes as a fourth argument.
                Dim intDecimal As Integer = If(p_lst(i + 4).fnE("SUM", "MIN", "MAX"), i + 8, i + 6)
                If fnTipoTexto(strTipo) AndAlso intDecimal < p_lst.Count AndAlso p_lst(intDecimal - 2).fnE("CONVERT") AndAlso p_lst(intDecimal).Texto.ToLowerInvariant.StartsWith("'decimal(") AndAlso
                    p_lst(intDecimal).Texto.Contains(",") AndAlso fnSeparador(p_lst, i + 4, fnFechamento(p_lst, i + 1), Function(t) t.fnSimbolo(",")) < 0 Then
                    p_lst.InsertRange(fnFechamento(p_lst, i + 1), fnTokens(", NULL, " & p_lst(intDecimal).Texto.Split(","c)(1).Trim(" "c, ")"c, "'"c)))
                End If
            ElseIf p_lst(i).fnE("CAST") Then
                Dim intAs As Integer = fnSeparador(p_lst, i + 2, intFecha, Function(t) t.fnE("AS"))
                If intAs < 0 OrElse Not p_lst(intAs + 1).fnE("DECIMAL", "NUMERIC") Then Continue For
                Dim strTipo As String = fnMontar(p_lst.GetRange(intAs + 1, intFecha - intAs - 1))
                p_lst.RemoveRange(intAs, intFecha - intAs)
                p_lst(i).Texto = "CONVERT"
                p_lst.InsertRange(i + 2, {New Token(enmTipoToken.Texto, "'" & strTipo & "'", False), New Token(enmTipoToken.Simbolo, ",", False)})
            End If
        Next
        Return p_lst
    End Function

    ''' <summary>Index of the first token between p_intInicio and p_intFim, outside inner parentheses, that fits.</summary>
    Private Shared Function fnSeparador(ByVal p_lst As List(Of Token), ByVal p_intInicio As Integer, ByVal p_intFim As Integer, ByVal p_fnCriterio As Func(Of Token, Boolean)) As Integer
        Dim intNivel As Integer = 0
        For j As Integer = p_intInicio To p_intFim - 1
            If p_lst(j).fnSimbolo("(") Then intNivel += 1
            If p_lst(j).fnSimbolo(")") Then intNivel -= 1
            If intNivel = 0 AndAlso p_fnCriterio(p_lst(j)) Then Return j
        Next
        Return -1
    End Function

    ''' <summary>DELETE t WHERE -> DELETE FROM t WHERE.</summary>
    Private Shared Function fnDeleteSemFrom(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        If p_lst.Count > 1 AndAlso p_lst(0).fnE("DELETE") AndAlso Not p_lst(1).fnE("FROM") Then p_lst.Insert(1, New Token(enmTipoToken.Palavra, "FROM"))
        Return p_lst
    End Function

    ''' <summary>INSERT INTO t (X.col, ...) -> INSERT INTO t (col, ...).</summary>
    Private Shared Function fnInsertColunas(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        If Not p_lst(0).fnE("INSERT") Then Return p_lst
        Dim intAbre As Integer = If(p_lst.Count > 1 AndAlso p_lst(1).fnE("INTO"), 3, 2)
        If intAbre >= p_lst.Count OrElse Not p_lst(intAbre).fnSimbolo("(") Then Return p_lst
        For j As Integer = fnFechamento(p_lst, intAbre) - 2 To intAbre + 1 Step -1
            If p_lst(j).Tipo = enmTipoToken.Palavra AndAlso p_lst(j + 1).fnSimbolo(".") Then p_lst.RemoveRange(j, 2)
        Next
        Return p_lst
    End Function

    ''' <summary>SELECT [DISTINCT] TOP n ... -> SELECT ... LIMIT n, at the end of that SELECT.</summary>
    Private Shared Function fnTop(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        For i As Integer = 1 To p_lst.Count - 2
            If Not (p_lst(i).fnE("TOP") AndAlso p_lst(i - 1).fnE("SELECT", "DISTINCT", "ALL")) Then Continue For
            Dim intQuantidade As Integer = If(p_lst(i + 1).fnSimbolo("("), fnFechamento(p_lst, i + 1) - i, 1)
            Dim lstLimite As List(Of Token) = p_lst.GetRange(i + 1, intQuantidade)
            p_lst.RemoveRange(i, intQuantidade + 1)
            Dim intFim As Integer = i
            Dim intNivel As Integer = 0
            Do While intFim < p_lst.Count
                If p_lst(intFim).fnSimbolo("(") Then intNivel += 1
                If p_lst(intFim).fnSimbolo(")") Then
                    If intNivel = 0 Then Exit Do
                    intNivel -= 1
                End If
                If intNivel = 0 AndAlso p_lst(intFim).fnE("UNION", "EXCEPT", "INTERSECT") Then Exit Do
                intFim += 1
            Loop
            lstLimite(0).EspacoAntes = True
            p_lst.InsertRange(intFim, lstLimite)
            p_lst.Insert(intFim, New Token(enmTipoToken.Palavra, "LIMIT"))
        Next
        Return p_lst
    End Function

    ''' <summary>INSERT/UPDATE/DELETE ... OUTPUT Inserted.x ... -> ... RETURNING x (Deleted.* of an UPDATE is dropped).</summary>
    Private Shared Function fnOutput(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        If Not p_lst(0).fnE("INSERT", "UPDATE", "DELETE") Then Return p_lst
        Dim intOutput As Integer = fnSeparador(p_lst, 0, p_lst.Count, Function(t) t.fnE("OUTPUT"))
        If intOutput < 0 Then Return p_lst
        Dim intFim As Integer = fnSeparador(p_lst, intOutput, p_lst.Count, Function(t) t.fnE("VALUES", "SELECT", "WHERE", "FROM", "DEFAULT"))
        If intFim < 0 Then intFim = p_lst.Count
        Dim lstRetorno As New List(Of Token)
        Dim strTabela As String = If(p_lst(0).fnE("DELETE"), "DELETED", "INSERTED")
        Dim j As Integer = intOutput + 1
        Do While j < intFim
            Dim intItem As Integer = fnSeparador(p_lst, j, intFim, Function(t) t.fnSimbolo(","))
            If intItem < 0 Then intItem = intFim
            Dim lstItem As List(Of Token) = p_lst.GetRange(j, intItem - j)
            If lstItem.Count > 2 AndAlso lstItem(1).fnSimbolo(".") AndAlso lstItem(0).fnE("INSERTED", "DELETED") Then
                If lstItem(0).fnE(strTabela) Then
                    If lstRetorno.Count > 0 Then lstRetorno.Add(New Token(enmTipoToken.Simbolo, ",", False))
                    lstRetorno.AddRange(lstItem.Skip(2))
                End If
            End If
            j = intItem + 1
        Loop
        p_lst.RemoveRange(intOutput, intFim - intOutput)
        If lstRetorno.Count > 0 Then
            p_lst.Add(New Token(enmTipoToken.Palavra, "RETURNING"))
            lstRetorno(0).EspacoAntes = True
            p_lst.AddRange(lstRetorno)
        End If
        Return p_lst
    End Function

    ''' <summary>A blank text ('' or ' ') written to or compared with a column that is a number in every table that has
    ''' it (SET DISPON = ' ', WHERE DISPON = '', INSERT INTO t (DISPON) VALUES (' ')): SQL Server converts it to 0.</summary>
    Private Shared Function fnBrancoNumerico(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        Dim dicColunas As New Dictionary(Of Integer, Token)
        For i As Integer = 2 To p_lst.Count - 1
            If p_lst(i - 1).fnSimbolo("=") Then dicColunas(i) = p_lst(i - 2)
        Next
        Dim intValores As Integer = p_lst.FindIndex(Function(t) t.fnE("VALUES"))
        Dim intAbre As Integer = If(p_lst.Count > 1 AndAlso p_lst(1).fnE("INTO"), 3, 2)
        If p_lst(0).fnE("INSERT") AndAlso intAbre < intValores AndAlso p_lst(intAbre).fnSimbolo("(") AndAlso p_lst(intValores + 1).fnSimbolo("(") Then
            Dim lstColunas As List(Of Token) = p_lst.GetRange(intAbre + 1, fnFechamento(p_lst, intAbre) - intAbre - 1).Where(Function(t) Not t.fnSimbolo(",")).ToList
            Dim intFecha As Integer = fnFechamento(p_lst, intValores + 1)
            Dim j As Integer = intValores + 2
            For Each objColuna As Token In lstColunas
                Dim intItem As Integer = fnSeparador(p_lst, j, intFecha, Function(t) t.fnSimbolo(","))
                If intItem < 0 Then intItem = intFecha
                If intItem = j + 1 Then dicColunas(j) = objColuna
                j = intItem + 1
            Next
        End If
        For Each objPar As KeyValuePair(Of Integer, Token) In dicColunas
            Dim objValor As Token = p_lst(objPar.Key)
            If objValor.Tipo = enmTipoToken.Texto AndAlso objValor.Texto.Trim("'"c, " "c) = "" AndAlso objPar.Value.Tipo = enmTipoToken.Palavra AndAlso
               Not If(fnColuna(objPar.Value, p_objBanco), True) Then p_lst(objPar.Key) = New Token(enmTipoToken.Numero, "0", objValor.EspacoAntes)
        Next
        Return p_lst
    End Function

    ''' <summary>CREATE TABLE: each column through fnDefinicaoColuna, with a trigger numbering each IDENTITY column
    ''' that is not an INTEGER PRIMARY KEY; CLUSTERED/NONCLUSTERED and ON [PRIMARY] dropped.</summary>
    Private Shared Function fnCreateTable(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        If Not p_lst(0).fnE("CREATE") Then Return p_lst
        p_lst.RemoveAll(Function(t) t.fnE("CLUSTERED", "NONCLUSTERED"))
        For i As Integer = p_lst.Count - 2 To 1 Step -1
            If p_lst(i).fnE("ON", "TEXTIMAGE_ON") AndAlso String.Equals(p_lst(i + 1).Nome, "PRIMARY", StringComparison.OrdinalIgnoreCase) Then p_lst.RemoveRange(i, 2)
        Next
        If Not p_lst(1).fnE("TABLE") Then Return p_lst
        Dim intAbre As Integer = p_lst.FindIndex(Function(t) t.fnSimbolo("("))
        If intAbre < 0 Then Return p_lst
        Dim intFim As Integer = fnFechamento(p_lst, intAbre)
        Dim lstColunas As New List(Of Token)
        Dim lstIdentidades As New List(Of String)
        Dim j As Integer = intAbre + 1
        Do While j < intFim
            Dim intItem As Integer = fnSeparador(p_lst, j, intFim, Function(t) t.fnSimbolo(","))
            If intItem < 0 Then intItem = intFim
            Dim lstItem As List(Of Token) = p_lst.GetRange(j, intItem - j)
            If lstColunas.Count > 0 Then lstColunas.Add(New Token(enmTipoToken.Simbolo, ",", False))
            If lstItem.Count > 0 AndAlso lstItem(0).fnE("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX") Then
                lstColunas.AddRange(lstItem)
            Else
                Dim lstColuna As List(Of Token) = fnDefinicaoColuna(lstItem)
                lstColunas.AddRange(lstColuna)
                If lstItem.Exists(Function(t) t.fnE("IDENTITY")) AndAlso Not lstColuna.Exists(Function(t) t.fnE("AUTOINCREMENT")) Then lstIdentidades.Add(lstColuna(0).Nome)
            End If
            j = intItem + 1
        Loop
        p_lst.RemoveRange(intAbre + 1, intFim - intAbre - 1)
        p_lst.InsertRange(intAbre + 1, lstColunas)
        Dim strTabela As String = p_lst(2).Nome
        For Each strColuna As String In lstIdentidades
            ' The trigger fills the column only when the insert leaves it NULL, and it takes the
            ' largest stored value plus 1. As a result, an explicit value is kept, and the number
            ' of a deleted highest row is given out again. SQL Server refuses an explicit value
            ' for an IDENTITY column unless IDENTITY_INSERT is ON, and it keeps counting past
            ' deleted rows.
            p_lst.AddRange(fnTokens("; CREATE TRIGGER [TR_IDENTITY_" & strTabela & "_" & strColuna & "] AFTER INSERT ON [" & strTabela & "] WHEN NEW.[" & strColuna & "] IS NULL" &
                                    " BEGIN UPDATE [" & strTabela & "] SET [" & strColuna & "] = (SELECT IFNULL(MAX([" & strColuna & "]), 0) + 1 FROM [" & strTabela & "]) WHERE rowid = NEW.rowid; END"))
        Next
        Return p_lst
    End Function

    ''' <summary>String + -> ||, where an operand is text: a literal, a text function, or a column that is
    ''' text in every table that has it. A + after a text operand chain stays text.</summary>
    Private Shared Function fnConcatenacao(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        Dim intForcado As Integer = -1
        For i As Integer = 1 To p_lst.Count - 2
            If Not p_lst(i).fnSimbolo("+") Then Continue For
            Dim intFimDireito As Integer = i + 1
            Dim blnDireito As Boolean? = fnOperandoDireito(p_lst, i + 1, intFimDireito, p_objBanco)
            Dim blnEsquerdo As Boolean? = fnOperandoEsquerdo(p_lst, i - 1, p_objBanco)
            ' When neither side is known to be text, + stays an addition. That covers two @
            ' parameters, a column the lookup gives no answer for, and a bare parenthesised
            ' expression. SQLite then turns text operands into numbers, so 'ab' + 'c' gives 0,
            ' where SQL Server would join the two texts.
            Dim blnTexto As Boolean = i = intForcado OrElse blnDireito.GetValueOrDefault OrElse blnEsquerdo.GetValueOrDefault
            If blnTexto Then
                p_lst(i).Texto = "||"
                intForcado = intFimDireito + 1
            End If
        Next
        Return p_lst
    End Function

    ''' <summary>A text function or a text column compared with a number (SUBSTRING(...) = 1234, b.CodBco = 1): SQL
    ''' Server converts the text to a number, so the operand goes through CAST(... AS NUMERIC). A column counts
    ''' only in a condition (after WHERE, ON, AND, OR, NOT, WHEN, HAVING or "("), not as the target of a SET.</summary>
    Private Shared Function fnComparacaoNumerica(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        For i As Integer = p_lst.Count - 2 To 2 Step -1
            If Not p_lst(i).fnSimbolo("=") OrElse p_lst(i + 1).Tipo <> enmTipoToken.Numero Then Continue For
            Dim intInicio As Integer = i - 1
            If p_lst(i - 1).fnSimbolo(")") Then
                intInicio = fnAbertura(p_lst, i - 1) - 1
            Else
                Do While intInicio >= 3 AndAlso p_lst(intInicio - 1).fnSimbolo(".") AndAlso p_lst(intInicio - 2).Tipo = enmTipoToken.Palavra
                    intInicio -= 2
                Loop
                If Not (p_lst(intInicio - 1).fnE("WHERE", "ON", "AND", "OR", "NOT", "WHEN", "HAVING") OrElse p_lst(intInicio - 1).fnSimbolo("(")) Then Continue For
            End If
            If intInicio < 0 OrElse Not fnOperandoEsquerdo(p_lst, i - 1, p_objBanco).GetValueOrDefault Then Continue For
            ' SQLite's CAST of text that is not a number gives 0, and text with a leading number
            ' such as '12ab' gives 12. SQL Server stops the statement with a conversion error in
            ' both cases.
            p_lst.InsertRange(i, fnTokens("AS NUMERIC)"))
            p_lst.InsertRange(intInicio, fnTokens("CAST("))
        Next
        Return p_lst
    End Function

    ''' <summary>True: text; False: a number; Nothing: unknown. p_intFim gets the operand's last token.</summary>
    Private Shared Function fnOperandoDireito(ByVal p_lst As List(Of Token), ByVal i As Integer, ByRef p_intFim As Integer, ByVal p_objBanco As BancoArquivo) As Boolean?
        p_intFim = i
        Dim objToken As Token = p_lst(i)
        Select Case objToken.Tipo
            Case enmTipoToken.Texto
                Return True
            Case enmTipoToken.Numero
                Return False
            Case enmTipoToken.Palavra
                If i + 1 < p_lst.Count AndAlso p_lst(i + 1).fnSimbolo("(") Then
                    p_intFim = Math.Min(fnFechamento(p_lst, i + 1), p_lst.Count - 1)
                    Return fnFuncaoTexto(p_lst, i, p_intFim)
                End If
                Do While p_intFim + 2 < p_lst.Count AndAlso p_lst(p_intFim + 1).fnSimbolo(".") AndAlso p_lst(p_intFim + 2).Tipo = enmTipoToken.Palavra
                    p_intFim += 2
                Loop
                Return fnColuna(p_lst(p_intFim), p_objBanco)
            Case Else
                If objToken.fnSimbolo("(") Then p_intFim = Math.Min(fnFechamento(p_lst, i), p_lst.Count - 1)
                Return Nothing
        End Select
    End Function

    Private Shared Function fnOperandoEsquerdo(ByVal p_lst As List(Of Token), ByVal i As Integer, ByVal p_objBanco As BancoArquivo) As Boolean?
        Dim objToken As Token = p_lst(i)
        Select Case objToken.Tipo
            Case enmTipoToken.Texto
                Return True
            Case enmTipoToken.Numero
                Return False
            Case enmTipoToken.Palavra
                Return fnColuna(objToken, p_objBanco)
            Case Else
                If Not objToken.fnSimbolo(")") Then Return Nothing
                Dim intAbre As Integer = fnAbertura(p_lst, i)
                If intAbre < 1 OrElse p_lst(intAbre - 1).Tipo <> enmTipoToken.Palavra Then Return Nothing
                Return fnFuncaoTexto(p_lst, intAbre - 1, i)
        End Select
    End Function

    Private Shared Function fnColuna(ByVal p_objToken As Token, ByVal p_objBanco As BancoArquivo) As Boolean?
        If p_objBanco Is Nothing Then Return Nothing
        Return p_objBanco.fnColunaTexto(p_objToken.Nome)
    End Function

    ''' <summary>Whether the function call from p_intNome to its ")" at p_intFecha gives text.</summary>
    Private Shared Function fnFuncaoTexto(ByVal p_lst As List(Of Token), ByVal p_intNome As Integer, ByVal p_intFecha As Integer) As Boolean?
        Dim objNome As Token = p_lst(p_intNome)
        If FuncoesTexto.Any(Function(s) objNome.fnE(s)) Then Return True
        If objNome.fnE("COUNT", "SUM", "AVG", "LEN", "CHARINDEX", "ISNUMERIC", "ROUND", "ABS") Then Return False
        If objNome.fnE("CONVERT") AndAlso p_lst(p_intNome + 2).Tipo = enmTipoToken.Texto Then Return fnTipoTexto(p_lst(p_intNome + 2).Texto.Trim("'"c))
        If objNome.fnE("CAST") Then
            Dim intAs As Integer = fnSeparador(p_lst, p_intNome + 2, p_intFecha, Function(t) t.fnE("AS"))
            If intAs > 0 Then Return fnTipoTexto(fnMontar(p_lst.GetRange(intAs + 1, p_intFecha - intAs - 1)))
        End If
        If objNome.fnE("IFNULL") AndAlso fnSeparador(p_lst, p_intNome + 2, p_intFecha, Function(t) t.Tipo = enmTipoToken.Texto) > 0 Then Return True
        Return Nothing
    End Function

#End Region

End Class
