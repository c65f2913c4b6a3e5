''' <summary>
''' Reads and writes the purchase-ranking report through a BancoDados.Dados object built for SQL
''' Server from given or configured connection settings. Each query method builds its SQL into
''' Comando, runs it with objDados.fnExecutaComando and turns the first result table into
''' basRelatorioPorCompra objects with fnMontaRetorno. A not-found database error yields an empty
''' list instead. The write methods run their statement with sbExecutaComando and then commit. The
''' fields are Protected and the query, write and mapping methods Overridable, so a
''' database-specific subclass can assign its own objDados and replace only the SQL.
''' </summary>
Friend Class repRelatorioPorCompra_SqlServer
    Implements IRelatorioPorCompra

    ''' <summary>
    ''' objDados is the access object every method uses. Comando holds the SQL the latest call
    ''' built, and Retorno the list the latest query produced; each query method overwrites both.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    Protected Comando As String
    Protected Retorno As List(Of basRelatorioPorCompra)

#Region "Construtores"

    ''' <summary>
    ''' Connects with the configured settings; opens no connection yet, so a subclass still assigns
    ''' objDados itself.
    ''' </summary>
    Public Sub New()
        objDados = New BancoDados.Dados()
    End Sub
    ''' <summary>
    ''' Server and database given; user and password from the connection settings.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer)
        Me.New(p_strServidor, p_strBanco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco, p_intIdConexao)
    End Sub
    ''' <summary>
    ''' Server and database are given, user and password come from Configuracao.Config, and there is
    ''' no connection id, so the call lands on the four-parameter overload.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String)
        Me.New(p_strServidor, p_strBanco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco)
    End Sub
    ''' <summary>
    ''' Only the connection id is given; server, database, user and password all come from
    ''' Configuracao.Config.
    ''' </summary>
    Public Sub New(ByVal p_intIdConexao As Integer)
        Me.New(Configuracao.Config.IN_Servidor, Configuracao.Config.IN_Banco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco, p_intIdConexao)
    End Sub

    ''' <summary>
    ''' The convenience overloads end here or in the next constructor. The Dados object is built for
    ''' SqlServer, and any failure while creating it propagates to the caller.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor,
                                            p_strBanco,
                                            p_strUsuario,
                                            p_strSenha,
                                            BancoDados.Dados.enmTipoBanco.SqlServer,
                                            p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor,
                                            p_strBanco,
                                            p_strUsuario,
                                            p_strSenha,
                                            BancoDados.Dados.enmTipoBanco.SqlServer)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Exceptions from sbFechaBanco are discarded, including the one raised when objDados is
    ''' Nothing, so Dispose does not throw.
    ''' </summary>
    Public Sub Dispose() Implements IRelatorioPorCompra.Dispose
        Try
            objDados.sbFechaBanco()

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "IRelatorioPorCompra"

    ''' <summary>
    ''' Lists the whole stored report table with no row limit; errors are handled as in the limited
    ''' overload below.
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As List(Of basRelatorioPorCompra) Implements IRelatorioPorCompra.fnConsultaTodos
        Try
            Comando = "Select" & vbNewLine
            Comando += " codigo," & vbNewLine
            Comando += " Fornecedor," & vbNewLine
            Comando += " QtdNotas," & vbNewLine
            Comando += " ValorTotal" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " RelatorioMelhoresPorCompra"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioPorCompra)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Uses the SQL Server limit form: p_intLimite = 5 gives "Select Top 5". The MySql subclass
    ''' overrides this overload with LIMIT.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(p_intLimite As Integer) As List(Of basRelatorioPorCompra) Implements IRelatorioPorCompra.fnConsultaTodos
        Try
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando += " codigo," & vbNewLine
            Comando += " Fornecedor," & vbNewLine
            Comando += " QtdNotas," & vbNewLine
            Comando += " ValorTotal" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " RelatorioMelhoresPorCompra"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioPorCompra)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Computes the ranking live from TBDOC rather than the stored report. For each supplier of
    ''' company p_intEmpresa it counts documents and sums ValTotNota over the date range and
    ''' movement types, then keeps the p_strNumeroFornecedores highest totals.
    ''' </summary>
    Public Overridable Function fnConsulta01(p_strNumeroFornecedores As String,
                                             p_intEmpresa As Integer,
                                             p_strDataInicial As String,
                                             p_strDataFinal As String,
                                             p_strTiposDeMovimentos As String) As List(Of basRelatorioPorCompra) Implements IRelatorioPorCompra.fnConsulta01
        Try
            Dim lngNumeroFornecedores As Long
            ' NumberStyles.None accepts only digits after trimming: " 10 " gives 10. "-5", "+5",
            ' "1,000", "" or Nothing raise ArgumentException before any SQL is built, and that
            ' exception passes out through the generic catch.
            If Not Long.TryParse(If(p_strNumeroFornecedores, "").Trim(), Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, lngNumeroFornecedores) Then
                Throw New ArgumentException("Número de fornecedores inválido.", "p_strNumeroFornecedores")
            End If

            Comando = "Select TOP " & lngNumeroFornecedores.ToString(Globalization.CultureInfo.InvariantCulture) & vbNewLine
            Comando += " T1.CODFC AS 'Codigo'," & vbNewLine
            Comando += " ISNULL(RTRIM(LTRIM(T1.NOMEFC)),'FORNECEDOR INEXISTENTE') AS 'Fornecedor'," & vbNewLine
            Comando += " COUNT(T1.CODFC) AS 'QtdNotas'," & vbNewLine
            Comando += " CONVERT(DECIMAL(12,2),(SUM(T1.ValTotNota))) AS 'ValorTotal'," & vbNewLine
            Comando += " T2.RazSocial" & vbNewLine
            Comando += " From" & vbNewLine
            ' The join on Empresa brings in the company's RazSocial, which fnMontaRetorno copies
            ' because the column is present.
            Comando += " TBDOC T1 INNER JOIN TBPAR T2 ON T1.EMPRESA = T2.Empresa" & vbNewLine
            Comando += " Where" & vbNewLine
            Comando += " T1.Empresa = " & p_intEmpresa & vbNewLine
            ' Each date becomes a quoted literal with any single quote doubled. BETWEEN includes
            ' both ends, and the server decides how the text is read as a date.
            Comando += " AND DTATDOC BETWEEN '" & Replace(p_strDataInicial, "'", "''") & "' AND '" & Replace(p_strDataFinal, "'", "''") & "'" & vbNewLine
            ' fnListaValoresSql validates and quotes the movement types and throws
            ' ArgumentException on an unusable token.
            Comando += " AND T1.TPMOV IN (" & fnListaValoresSql(p_strTiposDeMovimentos) & ")" & vbNewLine
            Comando += " AND T1.TipoFC = 0" & vbNewLine
            Comando += " AND T1.Status NOT IN ('0','2','9')" & vbNewLine
            Comando += " GROUP BY" & vbNewLine
            ' Grouping also by NOMEFC and RazSocial means a CODFC stored under two different names
            ' gives two rows. Each row is counted and summed separately, and each takes a TOP
            ' slot.
            Comando += " T1.CODFC," & vbNewLine
            Comando += " T1.NOMEFC," & vbNewLine
            Comando += " T2.RazSocial" & vbNewLine
            Comando += " ORDER BY" & vbNewLine
            ' Sorting by total, largest first, lets TOP keep the largest suppliers; rows tied on
            ' the total have no fixed order.
            Comando += " CONVERT(DECIMAL(12,2),(SUM(T1.ValTotNota))) DESC" & vbNewLine

            ' fnMontaRetorno looks up the aliases Codigo, Fornecedor, QtdNotas and ValorTotal by
            ' name, so they must keep these spellings.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioPorCompra)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Overwrites QtdNotas and ValorTotal of the report row whose codigo and Fornecedor both match,
    ''' then commits. Database errors come back as "code/message", with a slash rather than the
    ''' query methods' " - ".
    ''' </summary>
    Public Overridable Sub sbAlterar(p_basRelatorioPorCompra As basRelatorioPorCompra) Implements IRelatorioPorCompra.sbAlterar
        Try
            Comando = "Update RelatorioMelhoresPorCompra SET"
            Comando += " QtdNotas = " & p_basRelatorioPorCompra.Qtdnotas & ","
            ' The invariant culture keeps the decimal separator a period whatever the regional
            ' settings, for example 1234.5 rather than 1234,5.
            Comando += " ValorTotal = " & p_basRelatorioPorCompra.Valortotal.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            ' Drops the trailing comma after the last SET item, so the text ends "ValorTotal =
            ' 1234.5" before the Where.
            Comando = Comando.Substring(0, Comando.Length - 1)
            Comando += " Where"
            Comando += " codigo = " & p_basRelatorioPorCompra.Codigo
            Comando += " And Fornecedor = '" & Replace(p_basRelatorioPorCompra.Fornecedor, "'", "''") & "'"

            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds one report row with codigo, Fornecedor, QtdNotas and ValorTotal and does not store
    ''' RazSocial. Commits after execution and reports database errors as "code/message".
    ''' </summary>
    Public Overridable Sub sbInserir(p_basRelatorioPorCompra As basRelatorioPorCompra) Implements IRelatorioPorCompra.sbInserir
        Try
            Comando = "Insert Into RelatorioMelhoresPorCompra ("
            Comando += " codigo,"
            Comando += " Fornecedor,"
            Comando += " QtdNotas,"
            Comando += " ValorTotal,"
            ' Cuts the trailing comma after ValorTotal and closes the column list.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            Comando += " Values ("
            Comando += p_basRelatorioPorCompra.Codigo & ","
            Comando += "'" & Replace(p_basRelatorioPorCompra.Fornecedor, "'", "''") & "',"
            Comando += p_basRelatorioPorCompra.Qtdnotas & ","
            Comando += p_basRelatorioPorCompra.Valortotal.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            ' Applies the same trim to the value list: with Codigo 7, Fornecedor X, 3 notes and
            ' 150.25, the text ends "Values (7,'X',3,150.25)".
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"

            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Funções e subs privadas"

    ''' <summary>
    ''' Turns a comma-separated string into SQL IN items. Blanks are skipped, numeric tokens pass
    ''' through as their trimmed text, and quoted tokens are quoted again. "1, -2 ,,'A'" gives
    ''' "1,-2,'A'", while a bare word such as A throws ArgumentException.
    ''' </summary>
    Private Shared Function fnListaValoresSql(p_strValores As String) As String
        Dim lstValores As New List(Of String)
        ' Splitting ignores quotes, so 'a,b' becomes the tokens 'a and b', neither fully quoted,
        ' and the call throws.
        For Each strItem As String In If(p_strValores, "").Split(","c)
            Dim strValor As String = strItem.Trim()
            Dim decValor As Decimal
            If strValor = "" Then
                Continue For
            ElseIf Decimal.TryParse(strValor, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, decValor) Then
                lstValores.Add(strValor)
            ElseIf strValor.Length >= 2 AndAlso strValor.StartsWith("'") AndAlso strValor.EndsWith("'") Then
                ' Inner quotes are first collapsed and then doubled again, so raw and escaped
                ' forms give the same result: 'a'b' and 'a''b' both become 'a''b'.
                lstValores.Add("'" & Replace(Replace(strValor.Substring(1, strValor.Length - 2), "''", "'"), "'", "''") & "'")
            Else
                Throw New ArgumentException("Tipo de movimento inválido: " & strValor, "p_strTiposDeMovimentos")
            End If
        Next
        Return String.Join(",", lstValores)
    End Function

    Protected Overridable Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basRelatorioPorCompra)
        Try
            ' Empty text, which DBNull also gives, becomes 0 for Codigo, QtdNotas and ValorTotal.
            ' IIf evaluates both branches and returns Object, which is converted to the property's
            ' type on assignment. RazSocial is read only when that column exists and is otherwise
            ' empty, so the stored-table queries still map. A table with no rows gives an empty
            ' list.
            Return (From Registro In p_dtsEntrada.Tables(0).Rows
                    Select DirectCast(Registro, DataRow)).Select(Function(Registro) New basRelatorioPorCompra With {.Codigo = IIf(Registro("Codigo").ToString <> "", Registro("Codigo").ToString, 0),
                                                                                                                   .Fornecedor = Registro("Fornecedor").ToString,
                                                                                                                   .Qtdnotas = IIf(Registro("QtdNotas").ToString <> "", Registro("QtdNotas").ToString, 0),
                                                                                                                   .Valortotal = IIf(Registro("ValorTotal").ToString <> "", Registro("ValorTotal").ToString, 0),
                                                                                                                   .RazSocial = If(Registro.Table.Columns.Contains("RazSocial"), Registro("RazSocial").ToString, "")}).ToList

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
