' Stand-in for SQL Server (stubs/SqlServer): the part of BancoArquivo that hands a procedural or DDL batch
' (IF, BEGIN...END, DECLARE, EXEC, CREATE/ALTER/DROP, several statements) to LoteTSql; the batch's single
' INSERT/UPDATE/DELETE/SELECT statements come back through the translator (Tradutor) and fnExecutar.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Partial Public Class BancoArquivo

    Private Shared ReadOnly blnPassoIdentidade As Boolean = fnAdicionaPasso()

    ''' <summary>fnInsertIdentidade joins the translator's steps, after fnInsertColunas, and fnPartesData first; the TSQL collation and the date functions are
    ''' registered before the first connection opens.</summary>
    Private Shared Function fnAdicionaPasso() As Boolean
        SqliteFunction.RegisterFunction(GetType(ColacaoTSql))
        DatasTSql.sbRegistrar()
        Tradutor.Passos.Insert(0, AddressOf DatasTSql.fnPartesData)
        Tradutor.Passos.Insert(0, AddressOf fnUpdateFrom)
        Tradutor.Passos.Insert(Tradutor.Passos.FindIndex(Function(p) p.Method.Name = "fnInsertColunas") + 1, AddressOf fnInsertIdentidade)
        Return True
    End Function

    ''' <summary>Runs a batch through LoteTSql; returns the rows its INSERT/UPDATE/DELETE statements touched (-1: none).</summary>
    Private Function fnExecutarLote(ByVal p_strLote As String, ByVal p_objParametros As DbParameterCollection) As Integer
        SyncLock Me
            Try
                CatalogoTSql.sbGarante(objConexao)
                Dim objLote As New LoteTSql(objConexao,
                                            Function(s) fnExecutar(fnTraduzir(s), p_objParametros),
                                            Function(s) fnConsultar(s, p_objParametros),
                                            Function(s) String.Join("; ", fnTraduzir(s)),
                                            Sub() dicColunasTexto = Nothing)
                Return objLote.fnExecuta(p_strLote)
            Catch ex As SqliteException
                Throw fnErro(ex, p_strLote)
            Finally
                dicColunasTexto = Nothing
            End Try
        End SyncLock
    End Function

    ''' <summary>The rows of one T-SQL query.</summary>
    Private Function fnConsultar(ByVal p_strComando As String, ByVal p_objParametros As DbParameterCollection) As DataTable
        Dim lstComandos As List(Of String) = fnTraduzir(p_strComando)
        fnExecutar(lstComandos.Take(lstComandos.Count - 1), p_objParametros)
        Dim dtRetorno As New DataTable
        Try
            Using objComando As SqliteCommand = fnComando(lstComandos.Last, p_objParametros),
                  objLeitor As SqliteDataReader = objComando.ExecuteReader()
                For intColuna As Integer = 0 To objLeitor.FieldCount - 1
                    dtRetorno.Columns.Add("c" & intColuna, GetType(Object))
                Next
                Do While objLeitor.Read()
                    Dim objValores(objLeitor.FieldCount - 1) As Object
                    objLeitor.GetValues(objValores)
                    dtRetorno.Rows.Add(objValores)
                Loop
            End Using
        Catch ex As SqliteException
            Throw fnErro(ex, lstComandos.Last)
        End Try
        Return dtRetorno
    End Function

    ''' <summary>A translation step: INSERT INTO t VALUES (...) into a table with an IDENTITY column gets the list of
    ''' its other columns, as SQL Server fills the identity itself.</summary>
    Friend Shared Function fnInsertIdentidade(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        If p_objBanco Is Nothing OrElse p_lst.Count < 3 OrElse Not p_lst(0).fnE("INSERT") Then Return p_lst
        Dim i As Integer = If(p_lst(1).fnE("INTO"), 2, 1)
        If i + 1 >= p_lst.Count OrElse Not p_lst(i + 1).fnE("VALUES", "SELECT") Then Return p_lst
        Dim lstColunas As New List(Of String)
        SyncLock p_objBanco
            Using objComando As New SqliteCommand("SELECT p.name, p.pk, p.type, m.sql FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND m.name = @nome COLLATE NOCASE ORDER BY p.cid", p_objBanco.objConexao)
                objComando.Parameters.Add(New SqliteParameter("@nome", p_lst(i).Nome))
                Dim blnIdentidade As Boolean = False
                Using objLeitor As SqliteDataReader = objComando.ExecuteReader()
                    Do While objLeitor.Read()
                        If objLeitor.GetInt64(1) > 0 AndAlso objLeitor.GetString(2).ToUpperInvariant = "INTEGER" AndAlso objLeitor.GetString(3).ToUpperInvariant.Contains("AUTOINCREMENT") Then
                            blnIdentidade = True
                        Else
                            lstColunas.Add(DdlTSql.fnAspas(objLeitor.GetString(0)))
                        End If
                    Loop
                End Using
                If Not blnIdentidade Then Return p_lst
            End Using
        End SyncLock
        p_lst.InsertRange(i + 1, Tradutor.fnTokens("(" & String.Join(", ", lstColunas) & ")"))
        Return p_lst
    End Function

    ''' <summary>A translation step: UPDATE t SET ... FROM t alias JOIN x ON c ... WHERE w, which names the target again in
    ''' its FROM, -> UPDATE t AS alias SET ... FROM x ... WHERE (c) AND (w), as SQLite joins the target by itself.</summary>
    Friend Shared Function fnUpdateFrom(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        If p_lst.Count < 6 OrElse Not p_lst(0).fnE("UPDATE") Then Return p_lst
        Dim intNivel As Integer = 0, intFrom As Integer = -1, intWhere As Integer = -1
        For i As Integer = 2 To p_lst.Count - 1
            If p_lst(i).fnSimbolo("(") Then intNivel += 1
            If p_lst(i).fnSimbolo(")") Then intNivel -= 1
            If intNivel = 0 AndAlso intFrom < 0 AndAlso p_lst(i).fnE("FROM") Then intFrom = i
            If intNivel = 0 AndAlso intFrom > 0 AndAlso p_lst(i).fnE("WHERE") Then intWhere = i
        Next
        ' Only an UPDATE whose FROM names its target again as the first source is rewritten. SQL
        ' Server also accepts UPDATE alias SET ... FROM t alias, and a FROM that lists the target
        ' after other tables. Both of those pass through here unchanged.
        If intFrom < 0 OrElse intFrom + 1 >= p_lst.Count OrElse Not String.Equals(p_lst(intFrom + 1).Nome, p_lst(1).Nome, StringComparison.OrdinalIgnoreCase) Then Return p_lst
        Dim intFimFrom As Integer = If(intWhere < 0, p_lst.Count, intWhere)
        Dim k As Integer = intFrom + 2
        If k < intFimFrom AndAlso p_lst(k).fnE("AS") Then k += 1
        Dim objAlias As Token = Nothing
        If k < intFimFrom AndAlso p_lst(k).Tipo = enmTipoToken.Palavra AndAlso Not p_lst(k).fnE("INNER", "JOIN", "LEFT", "CROSS") Then objAlias = p_lst(k) : k += 1
        Dim lstCondicao As New List(Of Token)
        Dim lstOrigem As New List(Of Token)
        If k < intFimFrom AndAlso p_lst(k).fnSimbolo(",") Then
            lstOrigem.AddRange(p_lst.GetRange(k + 1, intFimFrom - k - 1))
        ElseIf k < intFimFrom AndAlso p_lst(k).fnE("INNER", "JOIN") Then
            k += If(p_lst(k).fnE("INNER"), 2, 1)
            Dim intOn As Integer = k
            intNivel = 0
            Do While intOn < intFimFrom AndAlso Not (intNivel = 0 AndAlso p_lst(intOn).fnE("ON"))
                If p_lst(intOn).fnSimbolo("(") Then intNivel += 1
                If p_lst(intOn).fnSimbolo(")") Then intNivel -= 1
                intOn += 1
            Loop
            Dim intFimOn As Integer = intOn + 1
            Do While intFimOn < intFimFrom AndAlso Not (intNivel = 0 AndAlso p_lst(intFimOn).fnE("INNER", "JOIN", "LEFT", "RIGHT", "CROSS", "FULL"))
                If p_lst(intFimOn).fnSimbolo("(") Then intNivel += 1
                If p_lst(intFimOn).fnSimbolo(")") Then intNivel -= 1
                intFimOn += 1
            Loop
            lstOrigem.AddRange(p_lst.GetRange(k, intOn - k))
            lstOrigem.AddRange(p_lst.GetRange(intFimOn, intFimFrom - intFimOn))
            lstCondicao.AddRange(p_lst.GetRange(intOn + 1, intFimOn - intOn - 1))
        ElseIf k < intFimFrom Then
            Return p_lst
        End If
        Dim lstRetorno As New List(Of Token)(p_lst.GetRange(0, 2))
        If objAlias IsNot Nothing Then lstRetorno.AddRange({New Token(enmTipoToken.Palavra, "AS"), objAlias})
        lstRetorno.AddRange(p_lst.GetRange(2, intFrom - 2))
        If lstOrigem.Count > 0 Then
            lstRetorno.Add(p_lst(intFrom))
            lstRetorno.AddRange(lstOrigem)
        End If
        Dim lstFiltros As New List(Of List(Of Token))
        If lstCondicao.Count > 0 Then lstFiltros.Add(lstCondicao)
        If intWhere >= 0 Then lstFiltros.Add(p_lst.GetRange(intWhere + 1, p_lst.Count - intWhere - 1))
        For i As Integer = 0 To lstFiltros.Count - 1
            lstRetorno.Add(New Token(enmTipoToken.Palavra, If(i = 0, "WHERE", "AND")))
            lstRetorno.Add(New Token(enmTipoToken.Simbolo, "("))
            lstRetorno.AddRange(lstFiltros(i))
            lstRetorno.Add(New Token(enmTipoToken.Simbolo, ")"))
        Next
        Return lstRetorno
    End Function

End Class
