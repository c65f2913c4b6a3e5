''' <summary>
''' Reads, updates and inserts rows of the SQL Server table SATBCAD_PRODUCAO_ITENS, which is keyed
''' by company, lot and item. Each public method rebuilds the shared Comando field as plain SQL text
''' and runs it through the objDados connection object. Queries pass the resulting DataSet to
''' fnMontaRetorno, which maps it to basProducaoItem objects. Writes commit right after they
''' execute.
''' </summary>
Friend Class repProducaoItem_SqlServer
    Implements IProducaoItem

    ''' <summary>
    ''' Created once in the constructor and used by every method, so one instance keeps one
    ''' data-access object for all its calls.
    ''' </summary>
    Dim objDados As BancoDados.Dados
    Private Comando As String
    ''' <summary>
    ''' Holds only the result of the latest query, because each call to fnConsulta01 overwrites it.
    ''' </summary>
    Private Retorno As List(Of basProducaoItem)
    Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Numeric keys are put straight into the WHERE clause. A RegistroNaoEncontrado error gives an
    ''' empty list instead of an exception, so callers can treat "no row" as Count = 0.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intIdlote As Integer, p_intIditem As Integer) As List(Of basProducaoItem) Implements IProducaoItem.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " IDITEM,"
        Comando &= " ETIQUETA,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_ITENS"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And IdLote = " & p_intIdlote
        Comando &= " And IdItem = " & p_intIditem

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados

            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoItem)
            Else
                ' Any other database error is rethrown as a plain Exception with the text "code -
                ' message".
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Same as the three-key query, but without an item filter, so it returns every item of the
    ''' lot.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intIdlote As Integer) As List(Of basProducaoItem) Implements IProducaoItem.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " IDITEM,"
        Comando &= " ETIQUETA,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_ITENS"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And IdLote = " & p_intIdlote

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados

            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoItem)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Matches the row by its three keys. The SET clause also writes the key columns back with the
    ''' same values, so keys can't be changed here.
    ''' </summary>
    Public Sub sbAlterar(p_ProducaoItem As basProducaoItem) Implements IProducaoItem.sbAlterar

        Comando = "Update SATBCAD_PRODUCAO_ITENS SET"
        Comando &= " EMPRESA = " & p_ProducaoItem.Empresa & ","
        Comando &= " IDLOTE = " & p_ProducaoItem.Idlote & ","
        Comando &= " IDITEM = " & p_ProducaoItem.Iditem & ","
        ' Single quotes are doubled to keep the SQL literal intact, so a label a'b is sent as
        ' 'a''b'.
        Comando &= " ETIQUETA = '" & Replace(p_ProducaoItem.Etiqueta, "'", "''") & "',"
        Comando &= " STATUS = '" & Replace(p_ProducaoItem.Status, "'", "''") & "',"
        Comando &= " MOTCANCELAMENTO = '" & Replace(p_ProducaoItem.Motcancelamento, "'", "''") & "',"

        ' Drops the trailing comma left after MOTCANCELAMENTO so that WHERE follows a valid SET
        ' list.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        Comando &= " Empresa = " & p_ProducaoItem.Empresa
        Comando &= " And IdLote = " & p_ProducaoItem.Idlote
        Comando &= " And IdItem = " & p_ProducaoItem.Iditem

        Try
            objDados.sbExecutaComando(Comando)
            ' Commits at once, so every update becomes permanent on its own.
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Write errors join code and message with "/", unlike the " - " used by the queries.
            Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub sbInserir(p_ProducaoItem As basProducaoItem) Implements IProducaoItem.sbInserir

        Comando = "Insert Into SATBCAD_PRODUCAO_ITENS ("
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " IDITEM,"
        Comando &= " ETIQUETA,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"

        ' Removes the comma after the last column name and closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        Comando &= p_ProducaoItem.Empresa & ","
        Comando &= p_ProducaoItem.Idlote & ","
        Comando &= p_ProducaoItem.Iditem & ","
        Comando &= "'" & Replace(p_ProducaoItem.Etiqueta, "'", "''") & "',"
        Comando &= "'" & Replace(p_ProducaoItem.Status, "'", "''") & "',"
        Comando &= "'" & Replace(p_ProducaoItem.Motcancelamento, "'", "''") & "',"

        ' Same trimming for the values list, so the number of values matches the six columns.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Reads only the first table of the DataSet and keeps row order, so item i comes from row i.
    ''' </summary>
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basProducaoItem)

        Dim intRetorno As List(Of basProducaoItem)
        Dim i As Integer

        Try

            intRetorno = New List(Of basProducaoItem)
            For i = 0 To p_Entrada.Tables(0).Rows.Count - 1

                intRetorno.Add(New basProducaoItem)

                ' An empty string, which is what a database NULL gives from ToString, becomes 0.
                ' Any other text is assigned and relies on implicit conversion to the property
                ' type. IIf evaluates both branches.
                intRetorno(i).Empresa = IIf(p_Entrada.Tables(0).Rows(i)("EMPRESA").ToString() <> "", p_Entrada.Tables(0).Rows(i)("EMPRESA").ToString(), 0)
                intRetorno(i).Idlote = IIf(p_Entrada.Tables(0).Rows(i)("IDLOTE").ToString() <> "", p_Entrada.Tables(0).Rows(i)("IDLOTE").ToString(), 0)
                intRetorno(i).Iditem = IIf(p_Entrada.Tables(0).Rows(i)("IDITEM").ToString() <> "", p_Entrada.Tables(0).Rows(i)("IDITEM").ToString(), 0)
                ' Text columns are copied as they are, and NULL becomes an empty string.
                intRetorno(i).Etiqueta = p_Entrada.Tables(0).Rows(i)("ETIQUETA").ToString()
                intRetorno(i).Status = p_Entrada.Tables(0).Rows(i)("STATUS").ToString()
                intRetorno(i).Motcancelamento = p_Entrada.Tables(0).Rows(i)("MOTCANCELAMENTO").ToString()

            Next

        Catch ex As Exception
            Throw ex
        End Try

        Return intRetorno

    End Function

End Class
