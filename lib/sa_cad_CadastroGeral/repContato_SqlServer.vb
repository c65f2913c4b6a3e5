''' <summary>
''' SQL Server repository of the contacts of a register entry (table TBCON): the rows of one
''' company, entry type (TIPO) and entry key (CODIGO), numbered by SEQ.
''' </summary>
Friend Class repContato_SqlServer

    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Holds the SQL text being built, reused by every method.
    ''' </summary>
    Private Comando As String

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closing errors are swallowed, so Dispose can run from a Finally without masking the caller's
    ''' exception.
    ''' </summary>
    Public Sub Dispose()
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A new dictionary on each call, because sbGravar adds SEQ and the columns to it per row and a
    ''' shared one would throw on duplicate keys.
    ''' </summary>
    Private Function fnChave(p_intEmpresa As Integer, p_strTipo As String, p_strCodigo As String) As Dictionary(Of String, Object)
        Dim dicParametros As New Dictionary(Of String, Object)
        dicParametros.Add("@EMPRESA", p_intEmpresa)
        dicParametros.Add("@TIPO", p_strTipo.Trim)
        dicParametros.Add("@CODIGO", p_strCodigo.Trim)
        Return dicParametros
    End Function

    ''' <summary>
    ''' The entry's contacts in SEQ order (an empty table when it has none).
    ''' </summary>
    Public Function fnConsulta(p_intEmpresa As Integer, p_strTipo As String, p_strCodigo As String) As DataTable
        Try
            Comando = "Select NOME, DEPTO, CARGO, DDD1, TELEFONE1, RAMAL1, OBS From TBCON"
            Comando &= " Where EMPRESA = @EMPRESA And TIPO = @TIPO And CODIGO = @CODIGO Order By SEQ"
            Return objDados.fnExecutaComando(Comando, fnChave(p_intEmpresa, p_strTipo, p_strCodigo)).Tables(0)

        Catch ex As BancoDados.ExcecaoBancoDados
            ' With no contacts, returns an empty table with the same seven string columns, so the
            ' grid still shows editable columns and sbGravar can read them.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Dim dtbVazia As New DataTable
                For Each strColuna As String In {"NOME", "DEPTO", "CARGO", "DDD1", "TELEFONE1", "RAMAL1", "OBS"}
                    dtbVazia.Columns.Add(strColuna, GetType(String))
                Next
                Return dtbVazia
            End If
            ' Any other database error is rethrown as a plain exception with its code and message.
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Replaces the entry's contacts by the given rows, numbered 1, 2, ... in their order.
    ''' </summary>
    Public Sub sbGravar(p_intEmpresa As Integer, p_strTipo As String, p_strCodigo As String, p_dtbContatos As DataTable)
        Try
            Try
                ' Removes all of the entry's existing rows first; a not-found here, meaning the
                ' entry had none, is ignored.
                objDados.sbExecutaComando("Delete From TBCON Where EMPRESA = @EMPRESA And TIPO = @TIPO And CODIGO = @CODIGO", fnChave(p_intEmpresa, p_strTipo, p_strCodigo))
            Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            End Try

            Dim intSeq As Integer = 0
            For Each drwContato As DataRow In p_dtbContatos.Rows
                ' Rows deleted in the grid stay in the table as Deleted and their values cannot be
                ' read, so they are skipped; added, changed and unchanged rows are all inserted
                ' again.
                If drwContato.RowState = DataRowState.Deleted Then Continue For
                ' SEQ is renumbered from 1 with no gaps: three rows with the middle one deleted
                ' are stored as SEQ 1 and 2.
                intSeq += 1
                Dim dicParametros As Dictionary(Of String, Object) = fnChave(p_intEmpresa, p_strTipo, p_strCodigo)
                dicParametros.Add("@SEQ", intSeq)
                For Each strColuna As String In {"NOME", "DEPTO", "CARGO", "DDD1", "TELEFONE1", "RAMAL1", "OBS"}
                    ' An empty cell holds DBNull, whose ToString is an empty string, so blanks are
                    ' stored as "".
                    dicParametros.Add("@" & strColuna, drwContato.Item(strColuna).ToString.Trim)
                Next
                Comando = "Insert Into TBCON (EMPRESA, CODIGO, SEQ, TIPO, NOME, DEPTO, CARGO, DDD1, TELEFONE1, RAMAL1, OBS)"
                Comando &= " Values (@EMPRESA, @CODIGO, @SEQ, @TIPO, @NOME, @DEPTO, @CARGO, @DDD1, @TELEFONE1, @RAMAL1, @OBS)"
                objDados.sbExecutaComando(Comando, dicParametros)
            Next

            ' One commit covers the delete and every insert; any failure before it calls
            ' sbFazRollback and then rethrows.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            objDados.sbFazRollback()
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

End Class
