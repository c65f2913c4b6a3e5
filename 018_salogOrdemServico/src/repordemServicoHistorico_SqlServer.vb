''' <summary>
''' Reads and writes rows of SATBLOG_ORDEMSERVICO_HISTORICO on SQL Server through one
''' BancoDados.Dados object created in the constructor. Each public method rebuilds the shared
''' Comando field by string concatenation, escaping text values with fnTratarTexto, and hands it to
''' objDados. The query passes the returned DataSet to fnMontaRetorno, while inserts and updates
''' commit right after they execute. Data-layer errors of type ExcecaoBancoDados are rethrown as
''' plain Exceptions carrying their code and message. Comando and Retorno are instance fields, so
''' overlapping calls on one instance would overwrite each other's statement or result.
''' </summary>
Friend Class repordemServicoHistorico_SqlServer
    Implements IordemServicoHistorico

    ''' <summary>
    ''' Created once in the constructor and used by every method for both executing statements and
    ''' committing them.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Each method starts it with a plain assignment, so no text from an earlier call survives.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds the list from the last query; fnConsultaHistorico returns it.
    ''' </summary>
    Private Retorno As List(Of basordemServicoHistorico)

    Public Sub New()

        Try
            objDados = New BancoDados.Dados()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns every history entry of one order. When the data layer reports
    ''' RegistroNaoEncontrado, the result is an empty list rather than an error.
    ''' </summary>
    Public Function fnConsultaHistorico(ByVal p_intIdordemservico As Integer) As System.Collections.Generic.List(Of basordemServicoHistorico) Implements IordemServicoHistorico.fnConsultaHistorico

        Comando = "Select"
        Comando += " IDORDEMSERVICO,"
        Comando += " DESCRICAO,"
        Comando += " USUARIO,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " STATUS"
        Comando += " From"
        Comando += " SATBLOG_ORDEMSERVICO_HISTORICO"
        Comando += " Where"
        ' The integer id goes in unquoted, so order 42 gives "Where idordemservico = 42".
        Comando += " idordemservico = " & p_intIdordemservico

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basordemServicoHistorico)
            Else
                ' Any other data-layer code becomes a generic Exception whose message is "code -
                ' message"; the write methods use "/" as the separator instead.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Matches rows by order id and user together, and the SET clause writes those two columns back
    ''' with the same values. Every history row of that order written by that user therefore
    ''' receives the same description, dates, times and status.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_ordemServicoHistorico As basordemServicoHistorico) Implements IordemServicoHistorico.sbAlterar

        Comando = "Update SATBLOG_ORDEMSERVICO_HISTORICO SET"
        Comando += " IDORDEMSERVICO = " & p_ordemServicoHistorico.Idordemservico & ","
        Comando += " DESCRICAO = '" & fnTratarTexto(p_ordemServicoHistorico.Descricao) & "',"
        Comando += " USUARIO = '" & fnTratarTexto(p_ordemServicoHistorico.Usuario) & "',"
        Comando += " DTINC = '" & fnTratarTexto(p_ordemServicoHistorico.Dtinc) & "',"
        Comando += " HRINC = '" & fnTratarTexto(p_ordemServicoHistorico.Hrinc) & "',"
        Comando += " DTATU = '" & fnTratarTexto(p_ordemServicoHistorico.Dtatu) & "',"
        Comando += " HRATU = '" & fnTratarTexto(p_ordemServicoHistorico.Hratu) & "',"
        Comando += " STATUS = '" & fnTratarTexto(p_ordemServicoHistorico.Status) & "',"
        ' Drops the comma left after the STATUS value so the SET list ends cleanly before the
        ' WHERE clause.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando += " Where"
        Comando += " idordemservico = " & p_ordemServicoHistorico.Idordemservico
        Comando += " And usuario = '" & fnTratarTexto(p_ordemServicoHistorico.Usuario) & "'"

        Try
            ' Commit runs only after the statement executes without throwing; a failed execute
            ' skips it.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes one history row in a single statement and commits it at once.
    ''' </summary>
    Public Sub sbInserir(ByVal p_ordemServicoHistorico As basordemServicoHistorico) Implements IordemServicoHistorico.sbInserir

        Comando = "Insert Into SATBLOG_ORDEMSERVICO_HISTORICO ("
        Comando += " IDORDEMSERVICO,"
        Comando += " DESCRICAO,"
        Comando += " USUARIO,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " STATUS,"
        ' Removes the comma after STATUS and closes the column list, giving "... HRATU, STATUS)".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando += " Values ("
        ' The order id is numeric and therefore unquoted; every other value is a quoted, escaped
        ' text literal.
        Comando += p_ordemServicoHistorico.Idordemservico & ","
        Comando += "'" & fnTratarTexto(p_ordemServicoHistorico.Descricao) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoHistorico.Usuario) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoHistorico.Dtinc) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoHistorico.Hrinc) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoHistorico.Dtatu) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoHistorico.Hratu) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoHistorico.Status) & "',"
        ' The same trim-and-close step as for the column list, applied to the value list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Reads only the first table of the DataSet and builds one object per row, in row order. Text
    ''' columns go through ToString, so a database NULL becomes an empty string.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As System.Data.DataSet) As List(Of basordemServicoHistorico)
        Try
            Dim lstRetorno As List(Of basordemServicoHistorico)
            lstRetorno = New List(Of basordemServicoHistorico)
            For intIndice As Integer = 0 To p_Entrada.Tables(0).Rows.Count - 1
                lstRetorno.Add(New basordemServicoHistorico)
                ' An empty id text becomes 0; any other text is assigned as is and left to
                ' conversion to the property's type.
                lstRetorno(intIndice).Idordemservico = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("IDORDEMSERVICO").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("IDORDEMSERVICO").ToString, 0)
                lstRetorno(intIndice).Descricao = p_Entrada.Tables(0).Rows(intIndice).Item("DESCRICAO").ToString
                lstRetorno(intIndice).Usuario = p_Entrada.Tables(0).Rows(intIndice).Item("USUARIO").ToString
                lstRetorno(intIndice).Dtinc = p_Entrada.Tables(0).Rows(intIndice).Item("DTINC").ToString
                lstRetorno(intIndice).Hrinc = p_Entrada.Tables(0).Rows(intIndice).Item("HRINC").ToString
                lstRetorno(intIndice).Dtatu = p_Entrada.Tables(0).Rows(intIndice).Item("DTATU").ToString
                lstRetorno(intIndice).Hratu = p_Entrada.Tables(0).Rows(intIndice).Item("HRATU").ToString
                lstRetorno(intIndice).Status = p_Entrada.Tables(0).Rows(intIndice).Item("STATUS").ToString
            Next
            fnMontaRetorno = lstRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value stays inside its SQL literal, so "it's" is written as
    ''' "it''s".
    ''' </summary>
    Private Function fnTratarTexto(ByVal p_strTexto As String) As String
        Return Replace(p_strTexto, "'", "''")
    End Function

End Class
