' Builds parameterised INSERT and UPDATE statements from a record's column names and maps query
' rows back onto new records, reading and writing properties by name through CallByName. Each
' column name must therefore match a property of the record exactly, and each becomes a parameter
' named "@" plus the column. sbInserir and sbAlterar each open their own Dados, commit after their
' one statement and close in Finally. fnConsulta closes the connection before mapping, working
' only from the DataSet already returned.
Imports BancoDados

''' <summary>
''' What the order and item repositories share: the INSERT and UPDATE built from a record's column list with its
''' values as parameters, and the records read back from the rows.
''' </summary>
Friend Module repPedidoCompra

    ''' <summary>
    ''' Reads each named property of the record; a repeated column name makes Dictionary.Add throw.
    ''' </summary>
    Friend Function fnParametros(ByVal p_objRegistro As Object, ByVal p_strColunas() As String) As Dictionary(Of String, Object)
        Dim dicParametros As New Dictionary(Of String, Object)
        For Each strColuna As String In p_strColunas
            dicParametros.Add("@" & strColuna, CallByName(p_objRegistro, strColuna, CallType.Get))
        Next
        Return dicParametros
    End Function

    Friend Sub sbInserir(ByVal p_strTabela As String, ByVal p_objRegistro As Object, ByVal p_strColunas() As String)
        Dim objDados As New Dados
        Try
            ' For table T and columns {"A", "B"} this gives "INSERT INTO T (A, B) VALUES (@A,
            ' @B)".
            objDados.sbExecutaComando("INSERT INTO " & p_strTabela & " (" & String.Join(", ", p_strColunas) & ") VALUES (@" &
                                      String.Join(", @", p_strColunas) & ")", fnParametros(p_objRegistro, p_strColunas))
            objDados.sbFazCommit()
        Finally
            objDados.sbFechaBanco()
        End Try
    End Sub

    ''' <summary>Updates every column of the row found by p_strChave (columns of the record).</summary>
    Friend Sub sbAlterar(ByVal p_strTabela As String, ByVal p_objRegistro As Object, ByVal p_strColunas() As String, ByVal p_strChave() As String)
        Dim objDados As New Dados
        ' Key columns are left out of SET but still get parameters for the WHERE, so every key
        ' must also be in p_strColunas; columns {ID, NOME} with key {ID} give "UPDATE T SET NOME =
        ' @NOME WHERE ID = @ID".
        Dim strSql As String = "UPDATE " & p_strTabela & " SET " &
            String.Join(", ", p_strColunas.Where(Function(c) Not p_strChave.Contains(c)).Select(Function(c) c & " = @" & c)) &
            " WHERE " & String.Join(" AND ", p_strChave.Select(Function(c) c & " = @" & c))
        Try
            objDados.sbExecutaComando(strSql, fnParametros(p_objRegistro, p_strColunas))
            objDados.sbFazCommit()
        Finally
            objDados.sbFechaBanco()
        End Try
    End Sub

    ''' <summary>The rows as records, Nothing when there is none.</summary>
    Friend Function fnConsulta(Of T As New)(ByVal p_strSql As String, ByVal p_dicParametros As Dictionary(Of String, Object), ByVal p_strColunas() As String) As T()
        Dim dsRetorno As DataSet
        Dim objDados As New Dados
        Try
            dsRetorno = objDados.fnExecutaComando(p_strSql, p_dicParametros)
        Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            Return Nothing
        Finally
            objDados.sbFechaBanco()
        End Try
        Dim lstRegistros As New List(Of T)
        For Each dtrLinha As DataRow In dsRetorno.Tables(0).Rows
            Dim objRegistro As New T
            For Each strColuna As String In p_strColunas
                ' A column missing from the result, or DBNull, leaves the property at the value
                ' New T gave it.
                If dtrLinha.Table.Columns.Contains(strColuna) AndAlso Not IsDBNull(dtrLinha(strColuna)) Then
                    CallByName(objRegistro, strColuna, CallType.Let, dtrLinha(strColuna))
                End If
            Next
            lstRegistros.Add(objRegistro)
        Next
        Return lstRegistros.ToArray
    End Function

End Module
