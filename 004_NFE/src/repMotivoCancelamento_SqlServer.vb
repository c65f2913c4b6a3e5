''' <summary>
''' Reads and writes cancellation reasons in table TBMOT through BancoDados.Dados, implementing
''' IMotivoCancelamento for SQL Server. Each public method builds its SQL text in the shared Comando
''' field and then runs it on objDados. The three fnConsulta01 overloads filter by company alone, by
''' company and code, or by company and exact description. Each hands the resulting DataSet to
''' fnMontaRetorno, which turns the first table into basMotivoCancelamento objects. sbAlterar and
''' sbInserir write one object as an UPDATE or INSERT and commit straight away; Comando and Retorno
''' are fields that every call overwrites.
''' </summary>
Friend Class repMotivoCancelamento_SqlServer
    Implements IMotivoCancelamento

#Region "Atributos"
    ''' <summary>
    ''' One Dados object per instance, created in the constructor; every query, statement and commit
    ''' in this class goes through it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    Dim Comando As String
    Dim Retorno As List(Of basMotivoCancelamento)
#End Region

#Region "Tabela de Motivo de cancelamento"
    ''' <Sumary>Metodo Construtor</Sumary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns all reasons of the company. When BancoDados reports RegistroNaoEncontrado an empty list is
    ''' returned instead of Nothing.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer) As List(Of basMotivoCancelamento) Implements IMotivoCancelamento.fnConsulta01
        ' The plain assignment discards the previous call's text. Each later fragment starts with
        ' a space so the pieces join into valid SQL.
        Comando = "Select"

        Comando += " EMPRESA,"
        Comando += " CODIGO,"
        Comando += " DESCRICAO,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU"

        Comando += " From"
        Comando += " TBMOT"

        Comando += " Where"
        ' The integer is concatenated directly; for company 3 the filter reads " Where Empresa =
        ' 3".
        Comando += " Empresa = " & p_intEmpresa

        Try
            ' fnMontaRetorno reads only the first table of the returned DataSet.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMotivoCancelamento)
            Else
                ' Any other database error is rethrown as a plain Exception whose message is the
                ' code and the message joined by " - ", so the BancoDados exception type does not
                ' reach the caller.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intCodigo As Integer) As List(Of basMotivoCancelamento) Implements IMotivoCancelamento.fnConsulta01
        Comando = "Select"

        Comando += " EMPRESA,"
        Comando += " CODIGO,"
        Comando += " DESCRICAO,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU"

        Comando += " From"
        Comando += " TBMOT"

        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' Adds the code to the company filter; the result is still a list, empty when nothing
        ' matches.
        Comando += " And Codigo = " & p_intCodigo

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMotivoCancelamento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_strDescricao As String) As List(Of basMotivoCancelamento) Implements IMotivoCancelamento.fnConsulta01
        Comando = "Select"

        Comando += " EMPRESA,"
        Comando += " CODIGO,"
        Comando += " DESCRICAO,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU"

        Comando += " From"
        Comando += " TBMOT"

        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' Matches the whole description exactly. Single quotes are doubled so the literal stays
        ' closed; for example, d'água becomes 'd''água'.
        Comando += " And Descricao = '" & Replace(p_strDescricao, "'", "''") & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMotivoCancelamento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function


    Public Sub sbAlterar(p_MotivoCancelamento As basMotivoCancelamento) Implements IMotivoCancelamento.sbAlterar
        Comando = "Update TBMOT SET"

        ' Empresa and Codigo are also set, but to the same values the WHERE clause matches, so the
        ' row keeps its key.
        Comando += " EMPRESA = " & p_MotivoCancelamento.Empresa & ","
        Comando += " CODIGO = " & p_MotivoCancelamento.Codigo & ","
        Comando += " DESCRICAO = '" & Replace(p_MotivoCancelamento.Descricao, "'", "''") & "',"
        ' Dates and times are written as quoted text, exactly as held in the object, with no
        ' formatting applied.
        Comando += " DTINC = '" & Replace(p_MotivoCancelamento.Dtinc, "'", "''") & "',"
        Comando += " HRINC = '" & Replace(p_MotivoCancelamento.Hrinc, "'", "''") & "',"
        Comando += " DTATU = '" & Replace(p_MotivoCancelamento.Dtatu, "'", "''") & "',"
        Comando += " HRATU = '" & Replace(p_MotivoCancelamento.Hratu, "'", "''") & "',"

        ' Remove a última vírgula: ","
        Comando = Comando.Substring(0, Comando.Length - 1)

        ' WHERE is appended only after the trailing comma of the SET list has been removed.
        Comando += " Where"
        Comando += " Empresa = " & p_MotivoCancelamento.Empresa
        Comando += " And Codigo = " & p_MotivoCancelamento.Codigo

        Try
            objDados.sbExecutaComando(Comando)
            ' The commit follows the single statement, so each update is committed on its own.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' This wraps errors with "/" as the separator, unlike the " - " used by the queries.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbInserir(p_MotivoCancelamento As basMotivoCancelamento) Implements IMotivoCancelamento.sbInserir
        Comando = "Insert Into TBMOT ("

        Comando += " EMPRESA,"
        Comando += " CODIGO,"
        Comando += " DESCRICAO,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"

        ' Drops the last comma of the column list and closes it; "... HRATU," becomes "...
        ' HRATU)".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Comando += " Values ("

        ' Values must follow the same order as the seven columns listed above.
        Comando += p_MotivoCancelamento.Empresa & ","
        Comando += p_MotivoCancelamento.Codigo & ","
        Comando += "'" & Replace(p_MotivoCancelamento.Descricao, "'", "''") & "',"
        Comando += "'" & Replace(p_MotivoCancelamento.Dtinc, "'", "''") & "',"
        Comando += "'" & Replace(p_MotivoCancelamento.Hrinc, "'", "''") & "',"
        Comando += "'" & Replace(p_MotivoCancelamento.Dtatu, "'", "''") & "',"
        Comando += "'" & Replace(p_MotivoCancelamento.Hratu, "'", "''") & "',"

        ' Same trim for the values list, which yields "...,'hh')".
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

    ''' <Sumary>Funcao Monta Retorno através da leitura do objeto</Sumary>
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basMotivoCancelamento)
        Dim intIndice As Integer
        Dim lstRetorno As List(Of basMotivoCancelamento)

        Try
            lstRetorno = New List(Of basMotivoCancelamento)

            ' The loop covers the rows of the first table; with zero rows the list stays empty.
            ' Each new object is added at position intIndice, so the index used below points to
            ' it.
            For intIndice = 0 To p_Entrada.Tables(0).Rows.Count - 1
                lstRetorno.Add(New basMotivoCancelamento)

                ' A null column's ToString is empty, which yields 0; otherwise the column text is
                ' assigned as it is. For example, "12" is assigned and "" gives 0.
                lstRetorno(intIndice).Empresa = IIf(p_Entrada.Tables(0).Rows(intIndice)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intIndice)("EMPRESA").ToString, 0)

                lstRetorno(intIndice).Codigo = IIf(p_Entrada.Tables(0).Rows(intIndice)("CODIGO").ToString <> "", p_Entrada.Tables(0).Rows(intIndice)("CODIGO").ToString, 0)

                ' Text columns are copied as strings, so a null value becomes an empty string.
                lstRetorno(intIndice).Descricao = p_Entrada.Tables(0).Rows(intIndice)("DESCRICAO").ToString

                lstRetorno(intIndice).Dtinc = p_Entrada.Tables(0).Rows(intIndice)("DTINC").ToString

                lstRetorno(intIndice).Hrinc = p_Entrada.Tables(0).Rows(intIndice)("HRINC").ToString

                lstRetorno(intIndice).Dtatu = p_Entrada.Tables(0).Rows(intIndice)("DTATU").ToString

                lstRetorno(intIndice).Hratu = p_Entrada.Tables(0).Rows(intIndice)("HRATU").ToString

            Next

        Catch ex As Exception
            Throw ex
        End Try

        Return lstRetorno
    End Function
#End Region

End Class
