' Stand-in for SQL Server (stubs/SqlServer): the part of BancoArquivo that hands a procedural or DDL batch
' (IF, BEGIN...END, DECLARE, EXEC, CREATE/ALTER/DROP, several statements) to LoteTSql; the batch's single
' INSERT/UPDATE/DELETE/SELECT statements come back through the translator (Tradutor) and fnExecutar.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Partial Public Class BancoArquivo

    Private Shared ReadOnly blnPassoIdentidade As Boolean = fnAdicionaPasso()

    ''' <summary>fnInsertIdentidade joins the translator's steps, after fnInsertColunas; the TSQL collation is
    ''' registered before the first connection opens.</summary>
    Private Shared Function fnAdicionaPasso() As Boolean
        SqliteFunction.RegisterFunction(GetType(ColacaoTSql))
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

End Class
