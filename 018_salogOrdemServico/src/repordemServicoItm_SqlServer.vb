''' <summary>
''' Reads and writes rows of SATBLOG_ORDEMSERVICO_ITM on SQL Server through one BancoDados.Dados
''' object created in the constructor. Three queries select one order's rows by different filters:
''' empty CODITEM, non-empty CODITEM, or UTILIZADO equal to 'NAO' or empty. All three map the first
''' result table through fnMontaRetorno. The write methods update, insert, delete or change the
''' quantity of rows keyed by order id and item code, and they commit straight after execution.
''' Every statement is concatenated into the shared Comando field with text escaped by
''' fnTratarTexto. Data-layer errors become plain Exceptions, except a not-found error on a query,
''' which yields an empty list.
''' </summary>
Friend Class repordemServicoItm_SqlServer
    Implements IordemServicoItm

    ''' <summary>
    ''' Created once in the constructor and shared by every query, write and commit.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Reassigned at the start of each method, so a statement never carries text from an earlier
    ''' call.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds the result of the most recent query; each fnConsulta method returns it.
    ''' </summary>
    Private Retorno As List(Of basordemServicoItm)

    Public Sub New()

        Try
            objDados = New BancoDados.Dados()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns an order's rows whose CODITEM is an empty string, and an empty list when the data
    ''' layer reports not found.
    ''' </summary>
    Public Function fnConsultaItemOs(ByVal p_intIdordemservico As Integer) As System.Collections.Generic.List(Of basordemServicoItm) Implements IordemServicoItm.fnConsultaItemOs

        Comando = "Select"
        Comando += " IDORDEMSERVICO,"
        Comando += " CODITEM,"
        Comando += " DESCRICAO,"
        Comando += " NUMEROSERIE,"
        Comando += " SITUACAOLACRE,"
        Comando += "SITUACAOSERIE,"
        Comando += " QUANTIDADE,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " USUARIO,"
        Comando += " NUMEROLACRE,"
        Comando += " UTILIZADO"
        Comando += " From"
        Comando += " SATBLOG_ORDEMSERVICO_ITM"
        Comando += " Where"
        Comando += " IDORDEMSERVICO = " & p_intIdordemservico
        ' Rows whose CODITEM is NULL fail this comparison in SQL and are not returned; the same
        ' holds for the "<> ''" filter in fnConsultaProdServOs.
        Comando += " And CODITEM = ''"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Not found is mapped to an empty list, so callers see zero items instead of an
            ' exception.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basordemServicoItm)
            Else
                ' Other data-layer codes are rethrown as a generic Exception with the message
                ' "code - message".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Returns an order's rows of any item code whose UTILIZADO is 'NAO' or empty. The column order
    ''' differs from the other queries, but fnMontaRetorno reads columns by name, so the order has
    ''' no effect.
    ''' </summary>
    Public Function fnConsultaItem(p_intIdordemservico As Integer) As List(Of basordemServicoItm) Implements IordemServicoItm.fnConsultaItem

        Try
            Comando = "select "
            Comando &= "IDORDEMSERVICO, "
            Comando &= "CODITEM, "
            Comando &= "DESCRICAO, "
            Comando &= "NUMEROSERIE, "
            Comando &= "SITUACAOLACRE, "
            Comando &= "QUANTIDADE, "
            Comando &= "DTINC, "
            Comando &= "HRINC, "
            Comando &= "DTATU, "
            Comando &= "HRATU, "
            Comando &= "USUARIO, "
            Comando &= "NUMEROLACRE, "
            Comando &= "SITUACAOSERIE, "
            Comando &= "UTILIZADO "
            ' A NULL UTILIZADO matches neither comparison in SQL, so such rows are left out even
            ' though fnMontaRetorno would map them to "".
            Comando += "from SATBLOG_ORDEMSERVICO_ITM where idordemservico = " & p_intIdordemservico & " and (Utilizado = 'NAO' or Utilizado = '')"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basordemServicoItm)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Complement of fnConsultaItemOs: returns an order's rows whose CODITEM is non-empty, and an
    ''' empty list when none are found.
    ''' </summary>
    Public Function fnConsultaProdServOs(ByVal p_intIdordemservico As Integer) As System.Collections.Generic.List(Of basordemServicoItm) Implements IordemServicoItm.fnConsultaProdServOs

        Comando = "Select"
        Comando += " IDORDEMSERVICO,"
        Comando += " CODITEM,"
        Comando += " DESCRICAO,"
        Comando += " NUMEROSERIE,"
        Comando += " SITUACAOLACRE,"
        Comando += " SITUACAOSERIE,"
        Comando += " QUANTIDADE,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " USUARIO,"
        Comando += " NUMEROLACRE,"
        Comando += " UTILIZADO"
        Comando += " From"
        Comando += " SATBLOG_ORDEMSERVICO_ITM"
        Comando += " Where"
        Comando += " IDORDEMSERVICO = " & p_intIdordemservico
        Comando += " And CODITEM <> ''"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basordemServicoItm)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Updates the rows keyed by order id and item code. The SET clause writes both key columns
    ''' back with the values used in WHERE, so it never moves a row to another order or code.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_ordemServicoItm As basordemServicoItm) Implements IordemServicoItm.sbAlterar

        Comando = "Update SATBLOG_ORDEMSERVICO_ITM SET"
        Comando += " IDORDEMSERVICO = " & p_ordemServicoItm.Idordemservico & ","
        Comando += " CODITEM = '" & fnTratarTexto(p_ordemServicoItm.Coditem) & "',"
        Comando += " DESCRICAO = '" & fnTratarTexto(p_ordemServicoItm.Descricao) & "',"
        Comando += " NUMEROSERIE = '" & fnTratarTexto(p_ordemServicoItm.Numeroserie) & "',"
        Comando += " SITUACAOLACRE = '" & fnTratarTexto(p_ordemServicoItm.Situacaolacre) & "',"
        Comando += " SITUACAOSERIE = '" & fnTratarTexto(p_ordemServicoItm.Situacaoserie) & "',"
        ' Quantidade is numeric and is written unquoted.
        Comando += " QUANTIDADE = " & p_ordemServicoItm.Quantidade & ","
        Comando += " DTINC = '" & fnTratarTexto(p_ordemServicoItm.Dtinc) & "',"
        Comando += " HRINC = '" & fnTratarTexto(p_ordemServicoItm.Hrinc) & "',"
        Comando += " DTATU = '" & fnTratarTexto(p_ordemServicoItm.Dtatu) & "',"
        Comando += " HRATU = '" & fnTratarTexto(p_ordemServicoItm.Hratu) & "',"
        Comando += " USUARIO = '" & fnTratarTexto(p_ordemServicoItm.Usuario) & "',"
        Comando += " NUMEROLACRE = '" & fnTratarTexto(p_ordemServicoItm.NumeroLacre) & "',"
        ' This last value ends with a quote and a space instead of a comma. The Substring below
        ' removes only that space, so "UTILIZADO = 'SIM' " becomes "UTILIZADO = 'SIM'".
        Comando += " UTILIZADO = '" & fnTratarTexto(p_ordemServicoItm.Utilizado) & "' "
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando += " Where"
        Comando += " idordemservico = " & p_ordemServicoItm.Idordemservico
        Comando += " And coditem = '" & fnTratarTexto(p_ordemServicoItm.Coditem) & "'"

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
    ''' Changes only QUANTIDADE for the rows of one order whose coditem equals p_strCodEquiv, then
    ''' commits.
    ''' </summary>
    Public Sub sbAtualizarQuantidade(ByVal p_intIDOrdemServico As Integer, ByVal p_strCodEquiv As String, p_intQuantidade As Integer) Implements IordemServicoItm.sbAtualizarQuantidade
        Comando = "Update SATBLOG_ORDEMSERVICO_ITM SET"
        Comando += " QUANTIDADE = " & p_intQuantidade
        Comando += " Where"
        Comando += " idordemservico = " & p_intIDOrdemServico
        Comando += " And coditem = '" & fnTratarTexto(p_strCodEquiv) & "'"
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
    ''' Inserts one item row and commits at once.
    ''' </summary>
    Public Sub sbInserir(ByVal p_ordemServicoItm As basordemServicoItm) Implements IordemServicoItm.sbInserir

        Comando = "Insert Into SATBLOG_ORDEMSERVICO_ITM ("
        Comando += " IDORDEMSERVICO,"
        Comando += " CODITEM,"
        Comando += " DESCRICAO,"
        Comando += " NUMEROSERIE,"
        Comando += " SITUACAOLACRE,"
        Comando += " SITUACAOSERIE,"
        Comando += " QUANTIDADE,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " USUARIO,"
        Comando += " NUMEROLACRE,"
        Comando += " UTILIZADO "
        ' The column list ends in "UTILIZADO ", so cutting one character drops the space and ")"
        ' closes the list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando += " Values ("
        Comando += p_ordemServicoItm.Idordemservico & ","
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Coditem) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Descricao) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Numeroserie) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Situacaolacre) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Situacaoserie) & "',"
        Comando += p_ordemServicoItm.Quantidade & ","
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Dtinc) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Hrinc) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Dtatu) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Hratu) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Usuario) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.NumeroLacre) & "',"
        Comando += "'" & fnTratarTexto(p_ordemServicoItm.Utilizado) & "' "
        ' Cuts the trailing space after the closing quote of UTILIZADO and closes the value list.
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
    ''' Deletes the rows that match the order id and the trimmed item code, then commits.
    ''' </summary>
    Public Sub sbExcluir(ByVal p_ordemServicoItm As basordemServicoItm) Implements IordemServicoItm.sbExcluir

        Comando = "delete from SATBLOG_ORDEMSERVICO_ITM where"
        Comando += " IDORDEMSERVICO = " & p_ordemServicoItm.Idordemservico
        ' Only this method trims Coditem before matching. A Nothing Coditem throws
        ' NullReferenceException here, before the Try block is reached.
        Comando += " and codItem = '" & fnTratarTexto(p_ordemServicoItm.Coditem.Trim) & "'"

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
    ''' Builds one basordemServicoItm per row of the first table, in row order, reading each column
    ''' by name. A database NULL becomes an empty string through ToString.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As System.Data.DataSet) As List(Of basordemServicoItm)
        Try
            Dim lstRetorno As List(Of basordemServicoItm)
            lstRetorno = New List(Of basordemServicoItm)
            For intIndice As Integer = 0 To p_Entrada.Tables(0).Rows.Count - 1
                lstRetorno.Add(New basordemServicoItm)
                ' An empty id text becomes 0; any other text is assigned as is and left to
                ' conversion to the property's type.
                lstRetorno(intIndice).Idordemservico = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("IDORDEMSERVICO").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("IDORDEMSERVICO").ToString, 0)
                lstRetorno(intIndice).Coditem = p_Entrada.Tables(0).Rows(intIndice).Item("CODITEM").ToString
                lstRetorno(intIndice).Descricao = p_Entrada.Tables(0).Rows(intIndice).Item("DESCRICAO").ToString
                lstRetorno(intIndice).Numeroserie = p_Entrada.Tables(0).Rows(intIndice).Item("NUMEROSERIE").ToString
                lstRetorno(intIndice).Situacaolacre = p_Entrada.Tables(0).Rows(intIndice).Item("SITUACAOLACRE").ToString
                lstRetorno(intIndice).Situacaoserie = p_Entrada.Tables(0).Rows(intIndice).Item("SITUACAOSERIE").ToString
                ' A NULL or empty QUANTIDADE becomes 0, so an item with no stored quantity reads
                ' back as zero.
                lstRetorno(intIndice).Quantidade = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("QUANTIDADE").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("QUANTIDADE").ToString, 0)
                lstRetorno(intIndice).Dtinc = p_Entrada.Tables(0).Rows(intIndice).Item("DTINC").ToString
                lstRetorno(intIndice).Hrinc = p_Entrada.Tables(0).Rows(intIndice).Item("HRINC").ToString
                lstRetorno(intIndice).Dtatu = p_Entrada.Tables(0).Rows(intIndice).Item("DTATU").ToString
                lstRetorno(intIndice).Hratu = p_Entrada.Tables(0).Rows(intIndice).Item("HRATU").ToString
                lstRetorno(intIndice).Usuario = p_Entrada.Tables(0).Rows(intIndice).Item("USUARIO").ToString
                lstRetorno(intIndice).NumeroLacre = p_Entrada.Tables(0).Rows(intIndice).Item("NUMEROLACRE").ToString
                ' An empty UTILIZADO stays empty, the value that fnConsultaItem accepts.
                lstRetorno(intIndice).Utilizado = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("UTILIZADO").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("UTILIZADO").ToString, "")
            Next
            fnMontaRetorno = lstRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes so a text value cannot end its SQL literal early, so "it's" is written
    ''' as "it''s".
    ''' </summary>
    Private Function fnTratarTexto(ByVal p_strTexto As String) As String
        Return Replace(p_strTexto, "'", "''")
    End Function

End Class
