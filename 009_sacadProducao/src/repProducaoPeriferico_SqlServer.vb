Option Strict Off 
Imports System.Data 
Imports System.Data.SqlClient 
Imports BancoDados

Class repProducaoPeriferico_SqlServer
    Implements IProducaoPeriferico
    '--- Variaveis de ambiente 
    Dim objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the call in progress, reassigned from scratch at the start of each method.
    ''' </summary>
    Dim Comando As String
    ''' <summary>
    ''' Result of the most recent query, replaced by every query call.
    ''' </summary>
    Dim Retorno As List(Of basProducaoPeriferico)
#Region " Nova estrutura "
    Public Sub New()
        MyBase.New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Retorna uma lista de Produção Periferico  
    ''' </summary>    
    ''' <returns>List of basProducaoPeriferico</returns>
    Function fnConsulta01(p_intEmpresa As Integer, p_intIdlote As Integer, p_intIditem As Integer) As System.Collections.Generic.List(Of basProducaoPeriferico) Implements IProducaoPeriferico.fnConsulta01   
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " IDLOTE,"
        Comando += " IDITEM,"
        Comando += " IDPERIFERICO,"
        Comando += " CODMAT,"
        Comando += " DESCRICAO,"
        Comando += " SERIE,"
        Comando += " SERIALIZA"
        Comando += " From"
        Comando += " SATBCAD_PRODUCAO_PERIFERICO"
        Comando += " Where"
        ' Integer parameters are concatenated unquoted, so the filter selects every peripheral of
        ' one item in one lot.
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And IdLote = " & p_intIdlote
        Comando += " And IdItem = " & p_intIditem

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            ' A not-found code from BancoDados yields an empty list rather than an error, so an
            ' item with no peripherals looks the same as an empty result. Any other code is
            ' rethrown as "code - message".
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoPeriferico)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Retorna uma lista de Produção Periferico  
    ''' </summary>     
    ''' <returns>List of basProducaoPeriferico</returns>
    Function fnConsulta01(p_intEmpresa As Integer, p_intIdlote As Integer, p_intIditem As Integer, p_intIdperiferico As Integer) As System.Collections.Generic.List(Of basProducaoPeriferico) Implements IProducaoPeriferico.fnConsulta01   
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " IDLOTE,"
        Comando += " IDITEM,"
        Comando += " IDPERIFERICO,"
        Comando += " CODMAT,"
        Comando += " DESCRICAO,"
        Comando += " SERIE,"
        Comando += " SERIALIZA"
        Comando += " From"
        Comando += " SATBCAD_PRODUCAO_PERIFERICO"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And IdLote = " & p_intIdlote
        Comando += " And IdItem = " & p_intIditem
        ' Same query as the three-key overload, with IdPeriferico added to target a single
        ' peripheral number.
        Comando += " And IdPeriferico = " & p_intIdperiferico

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoPeriferico)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Retorna uma lista de séries usadas em outros lotes e que estão pendentes ou concluídas
    ''' </summary>
    Function fnConsultaSeriesPendentes(p_intEmpresa As Integer, p_intIdlote As Integer) As List(Of basProducaoPeriferico) Implements IProducaoPeriferico.fnConsultaSeriesPendentes
        Try
            ' Finds peripheral rows in other lots of the same company that reuse a material code
            ' from the given lot, have a serial number, and belong to a lot whose status is
            ' PENDENTE or CONCLUIDO. Distinct drops repeated rows.
            Comando = "Select distinct"
            Comando += " P.EMPRESA,"
            Comando += " P.IDLOTE,"
            Comando += " P.IDITEM,"
            Comando += " P.IDPERIFERICO,"
            Comando += " P.CODMAT,"
            Comando += " P.DESCRICAO,"
            Comando += " P.SERIE,"
            Comando += " SERIALIZA"
            Comando += " From"
            Comando += " SATBCAD_PRODUCAO_PERIFERICO P"
            Comando += " inner Join SATBCAD_PRODUCAO_LOTE L on"
            Comando += " L.Empresa = P.Empresa"
            Comando += " and L.IdLote = P.IdLote "
            Comando += " where"
            Comando += " P.empresa = " & p_intEmpresa
            ' The subquery limits matches to material codes present in lot p_intIdlote. For
            ' example, if lot 5 holds code A and a pending lot 7 holds code A with a non-empty
            ' serie, the lot 7 row is returned and lot 5's own rows are excluded.
            Comando += " and P.CodMat in (select P2.codmat from SATBCAD_PRODUCAO_PERIFERICO P2 where p2.empresa = p.empresa and P2.IdLote = " & p_intIdlote & ")"
            Comando += " and P.idlote <> " & p_intIdlote
            Comando += " and L.Status in ('PENDENTE', 'CONCLUIDO')"
            Comando += " and P.Serie <> ''"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoPeriferico)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    Sub sbAlterar(p_ProducaoPeriferico As basProducaoPeriferico) Implements IProducaoPeriferico.sbAlterar
        ' The SET clause also rewrites the key columns with the same values used in the WHERE
        ' clause, so the row's keys stay unchanged. In text fields, single quotes are doubled
        ' before quoting: a value 10'A is written as '10''A'.
        Comando = "Update " & "SATBCAD_PRODUCAO_PERIFERICO SET"
        Comando += " EMPRESA = " & p_ProducaoPeriferico.Empresa & ","
        Comando += " IDLOTE = " & p_ProducaoPeriferico.Idlote & ","
        Comando += " IDITEM = " & p_ProducaoPeriferico.Iditem & ","
        Comando += " IDPERIFERICO = " & p_ProducaoPeriferico.Idperiferico & ","
        Comando += " CODMAT = '" & Replace(p_ProducaoPeriferico.Codmat, "'", "''") & "',"
        Comando += " DESCRICAO = '" & Replace(p_ProducaoPeriferico.Descricao, "'", "''") & "',"
        Comando += " SERIE = '" & Replace(p_ProducaoPeriferico.Serie, "'", "''") & "',"
        Comando += " SERIALIZA = '" & Replace(p_ProducaoPeriferico.Serializa, "'", "''") & "',"
        ' Drops the trailing comma left after the last SET pair, for example turning "SERIALIZA =
        ' 'S'," into "SERIALIZA = 'S'".
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando += " Where"
        Comando += " Empresa = " & p_ProducaoPeriferico.Empresa
        Comando += " And IdLote = " & p_ProducaoPeriferico.Idlote
        Comando += " And IdItem = " & p_ProducaoPeriferico.Iditem
        Comando += " And IdPeriferico = " & p_ProducaoPeriferico.Idperiferico

        Try
            objDados.sbExecutaComando(Comando)
            ' The commit follows each statement directly, so every write stands on its own; a
            ' later failure does not undo an earlier successful call.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Write errors are formatted as "code/message", whereas the query methods use "code -
            ' message".
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub sbInserir(p_ProducaoPeriferico As basProducaoPeriferico) Implements IProducaoPeriferico.sbInserir
        ' Both the column list and the value list are built with a trailing comma; the Substring
        ' calls that follow each list remove it before the closing parenthesis.
        Comando = "Insert Into" & " SATBCAD_PRODUCAO_PERIFERICO ("
        Comando += " EMPRESA,"
        Comando += " IDLOTE,"
        Comando += " IDITEM,"
        Comando += " IDPERIFERICO,"
        Comando += " CODMAT,"
        Comando += " DESCRICAO,"
        Comando += " SERIE,"
        Comando += " SERIALIZA,"
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando += ")"
        Comando += " Values ("
        ' Numeric fields go in unquoted. Text fields are wrapped in quotes with any inner single
        ' quotes doubled, matching the escaping used in sbAlterar.
        Comando += p_ProducaoPeriferico.Empresa & ","
        Comando += p_ProducaoPeriferico.Idlote & ","
        Comando += p_ProducaoPeriferico.Iditem & ","
        Comando += p_ProducaoPeriferico.Idperiferico & ","
        Comando += "'" & Replace(p_ProducaoPeriferico.Codmat, "'", "''") & "',"
        Comando += "'" & Replace(p_ProducaoPeriferico.Descricao, "'", "''") & "',"
        Comando += "'" & Replace(p_ProducaoPeriferico.Serie, "'", "''") & "',"
        Comando += "'" & Replace(p_ProducaoPeriferico.Serializa, "'", "''") & "',"
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando += ")"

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
    ''' Removes every peripheral of one item. The not-found code is swallowed, so deleting from an
    ''' item that has no peripherals completes without error.
    ''' </summary>
    Sub sbDeletar(p_intEmpresa As Integer, p_intIdlote As Integer, p_intIditem As Integer) Implements IProducaoPeriferico.sbDeletar
        Try
            Comando = "Delete SATBCAD_PRODUCAO_PERIFERICO"
            Comando += " Where"
            Comando += " Empresa = " & p_intEmpresa
            Comando += " And IdLote = " & p_intIdlote
            Comando += " And IdItem = " & p_intIditem

            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Removes a single peripheral; a missing row is likewise ignored rather than reported.
    ''' </summary>
    Sub sbDeletar(p_intEmpresa As Integer, p_intIdlote As Integer, p_intIditem As Integer, p_intIdperiferico As Integer) Implements IProducaoPeriferico.sbDeletar
        Try
            Comando = "Delete SATBCAD_PRODUCAO_PERIFERICO"
            Comando += " Where"
            Comando += " Empresa = " & p_intEmpresa
            Comando += " And IdLote = " & p_intIdlote
            Comando += " And IdItem = " & p_intIditem
            Comando += " And IdPeriferico = " & p_intIdperiferico

            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Reads only the first table of the DataSet. Each row appends exactly one object before its
    ''' fields are set, so list index intCount always matches row intCount. A table with no rows
    ''' gives an empty list.
    ''' </summary>
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basProducaoPeriferico)
        Try
            fnMontaRetorno = New List(Of basProducaoPeriferico)
            For intCount As Integer = 0 To p_Entrada.Tables(0).Rows.Count - 1
                fnMontaRetorno.Add(New basProducaoPeriferico)
                ' For numeric columns, an empty ToString result, as produced for DBNull, yields 0;
                ' otherwise the column text is assigned and converted on assignment. For example,
                ' a null IDLOTE becomes 0.
                fnMontaRetorno.Item(intCount).Empresa = IIf(p_Entrada.Tables(0).Rows(intCount)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intCount)("EMPRESA").ToString, 0)
                fnMontaRetorno.Item(intCount).Idlote = IIf(p_Entrada.Tables(0).Rows(intCount)("IDLOTE").ToString <> "", p_Entrada.Tables(0).Rows(intCount)("IDLOTE").ToString, 0)
                fnMontaRetorno.Item(intCount).Iditem = IIf(p_Entrada.Tables(0).Rows(intCount)("IDITEM").ToString <> "", p_Entrada.Tables(0).Rows(intCount)("IDITEM").ToString, 0)
                fnMontaRetorno.Item(intCount).Idperiferico = IIf(p_Entrada.Tables(0).Rows(intCount)("IDPERIFERICO").ToString <> "", p_Entrada.Tables(0).Rows(intCount)("IDPERIFERICO").ToString, 0)
                ' Text columns are copied through ToString, so a null column becomes an empty
                ' string rather than Nothing.
                fnMontaRetorno.Item(intCount).Codmat = p_Entrada.Tables(0).Rows(intCount)("CODMAT").ToString
                fnMontaRetorno.Item(intCount).Descricao = p_Entrada.Tables(0).Rows(intCount)("DESCRICAO").ToString
                fnMontaRetorno.Item(intCount).Serie = p_Entrada.Tables(0).Rows(intCount)("SERIE").ToString
                fnMontaRetorno.Item(intCount).Serializa = p_Entrada.Tables(0).Rows(intCount)("SERIALIZA").ToString
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
