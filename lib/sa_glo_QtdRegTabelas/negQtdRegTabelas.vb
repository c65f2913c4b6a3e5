''' <summary>
''' Keeps the record counts of table SATBGLO_QTDREGTABELAS (TABELA, QTDREG), which the 015 updates create and
''' fill with the row count of each table, up to date when rows are added.
''' </summary>
Public Class negQtdRegTabelas

    ''' <summary>
    ''' Adds p_intQtd to the count kept for the table and commits at once. A table with no count yet gets the
    ''' count of its rows.
    ''' </summary>
    Public Sub fnAtualizaQtdRegTabelas(ByVal p_strTabela As String, ByVal p_intQtd As Integer)
        Dim objDados As New BancoDados.Dados
        Dim dicParametros As New Dictionary(Of String, Object)
        Try
            dicParametros.Add("@TABELA", p_strTabela)
            dicParametros.Add("@QTD", p_intQtd)
            Try
                objDados.fnExecutaComando("Select TABELA From SATBGLO_QTDREGTABELAS Where TABELA = @TABELA", dicParametros)
                objDados.sbExecutaComando("Update SATBGLO_QTDREGTABELAS Set QTDREG = QTDREG + @QTD Where TABELA = @TABELA", dicParametros)
            Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                objDados.sbExecutaComando("Insert Into SATBGLO_QTDREGTABELAS (TABELA, QTDREG) Select @TABELA, Count(*) From " & p_strTabela, dicParametros)
            End Try
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        Finally
            objDados.sbFechaBanco()
        End Try
    End Sub

End Class
