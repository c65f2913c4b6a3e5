' Reads and writes supplier rows for a "best suppliers by sales" report. Each method builds SQL
' text in Comando, runs it through the shared objDados, and turns the first result table into a
' list of basMelhoresFornecedoresPorVenda via fnMontaRetorno. The SQL Server class holds all the
' logic. The MySql subclass only swaps the database type and rewrites the row-limited listing. The
' Oracle class can't be built from outside. Callers construct an instance, run queries or writes,
' then call Dispose to close the database.
Imports BancoDados

Class repMelhoresFornecedoresPorVenda_SqlServer
    Implements IMelhoresFornecedoresPorVenda

#Region "Atributos"
    ''' <summary>
    ''' Database access object used by every query and write. The constructors assign it and Dispose
    ''' closes it; subclasses may replace it with a different database type.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the statement being built. Every method resets it with a plain assignment before
    ''' appending, so text from an earlier call never leaks into the next.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Result of the most recent query. It is returned after the Try block, so the "record not
    ''' found" branch can set it to an empty list and still fall through to the same Return.
    ''' </summary>
    Protected Retorno As List(Of basMelhoresFornecedoresPorVenda)
#End Region

#Region "Construtores..."
    ''' <summary>
    ''' Connects with the configured settings. Opens no connection yet, so a subclass can construct
    ''' itself and assign objDados with its own database type.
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
    ''' Same as the three-argument form but without a connection id, so it ends in the four-argument
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String)
        Me.New(p_strServidor, p_strBanco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco)
    End Sub
    ''' <summary>
    ''' Takes server, database, user and password all from the settings; only the connection id
    ''' comes from the caller.
    ''' </summary>
    Public Sub New(ByVal p_intIdConexao As Integer)
        Me.New(Configuracao.Config.IN_Servidor, Configuracao.Config.IN_Banco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco, p_intIdConexao)
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Try
            ' Any failure while building the Dados object is rethrown, so no half-built repository
            ' reaches the caller.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region

#Region "Destrutores..."
    ''' <summary>
    ''' Exceptions raised while closing are caught and discarded, so a failed close is never
    ''' reported to the caller.
    ''' </summary>
    Public Sub Dispose() Implements IMelhoresFornecedoresPorVenda.Dispose
        Try
            objDados.sbFechaBanco()
        Catch Ex As Exception

        End Try
    End Sub
#End Region

#Region "Métodos..."
    ''' <summary>
    ''' Returns every row of MelhoresFornecedoresPorVenda. A RegistroNaoEncontrado error becomes an
    ''' empty list; any other BancoDados error is rethrown as a plain Exception whose message is
    ''' "code - message".
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As List(Of basMelhoresFornecedoresPorVenda) Implements IMelhoresFornecedoresPorVenda.fnConsultaTodos
        Try
            Comando = "Select" & vbCrLf
            Comando += " RazSocial," & vbCrLf
            Comando += " Codigo," & vbCrLf
            Comando += " Fornecedor," & vbCrLf
            Comando += " Valor" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " MelhoresFornecedoresPorVenda"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            ' No rows is a normal outcome for a report, so it yields an empty list instead of an
            ' error.
            If ExBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMelhoresFornecedoresPorVenda)
            Else
                Throw New Exception(ExBanco.Codigo & " - " & ExBanco.Mensagem)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' The limit is concatenated into the text: 10 gives "Select Top 10". There is no ORDER BY, so
    ''' which rows come back is up to the server.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basMelhoresFornecedoresPorVenda) Implements IMelhoresFornecedoresPorVenda.fnConsultaTodos
        Try
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " RazSocial," & vbCrLf
            Comando += " Codigo," & vbCrLf
            Comando += " Fornecedor," & vbCrLf
            Comando += " Valor" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " MelhoresFornecedoresPorVenda"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            If ExBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMelhoresFornecedoresPorVenda)
            Else
                Throw New Exception(ExBanco.Codigo & " - " & ExBanco.Mensagem)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Ranks suppliers by sales. It joins documents (T1), their items (T2), the material (T3) and
    ''' the material's last supplier (T4), sums each item's value per supplier, and keeps the first
    ''' p_NumeroDeFornecedores by total. Text filters are added only when both bounds of a range are
    ''' filled in.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_NumeroDeFornecedores As Integer,
                                             ByVal p_strTiposDeMovimento As String,
                                             ByVal p_strDataInicial As String,
                                             ByVal p_strDataFinal As String,
                                             ByVal p_strCodVendedorInicio As String,
                                             ByVal p_strCodVendedorFim As String,
                                             ByVal p_strCodRepresentanteInicio As String,
                                             ByVal p_strCodRepresentanteFim As String) As List(Of basMelhoresFornecedoresPorVenda) Implements IMelhoresFornecedoresPorVenda.fnConsulta01

        Try
            ' With p_NumeroDeFornecedores = 5, only the five largest totals are kept, because
            ' ORDER BY below sorts by the sum in descending order.
            Comando = "Select TOP " & p_NumeroDeFornecedores & vbCrLf
            Comando += " T5.RazSocial," & vbCrLf
            Comando += " T3.UltCForn AS 'Codigo'," & vbCrLf
            ' LEFT JOIN keeps materials whose UltCForn has no TBFOR row. Their name comes back
            ' null and is shown as 'FORNECEDOR INEXISTENTE' rather than dropping the sales.
            Comando += " ISNULL(RTRIM(LTRIM(T4.RazSocial)),'FORNECEDOR INEXISTENTE') AS 'Fornecedor'," & vbCrLf
            ' Item value is (ValUnit × QTDMAT − ValDesc) + ValICMSS. For example, 10 × 3 − 5 + 2 =
            ' 27. The sum per supplier is then converted to DECIMAL(12,2).
            Comando += " CONVERT(DECIMAL(12,2),(SUM(((T2.ValUnit * T2.QTDMAT) - T2.ValDesc) + T2.ValICMSS))) AS 'Valor'" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " TBDOC T1" & vbCrLf
            Comando += " INNER JOIN TBDOCIT T2 ON T1.Empresa = T2.Empresa AND T1.SEQ = T2.SEQ" & vbCrLf
            Comando += " INNER JOIN TBMAT T3 ON T3.Empresa = T2.Empresa AND T2.CODMAT2 = T3.CODITEM" & vbCrLf
            Comando += " LEFT JOIN TBFOR T4 ON T3.Empresa = T4.Empresa AND T3.UltCForn = T4.CodForn" & vbCrLf
            Comando += " INNER JOIN TBPAR T5 ON T1.Empresa = T5.Empresa" & vbCrLf
            Comando += " Where" & vbCrLf
            ' Only the current company (Config.Empresa, set by the screen) is read. The TBPAR join
            ' on the same company supplies the RazSocial column.
            Comando += " T1.Empresa = @Empresa" & vbCrLf
            ' Rows with SEQ of zero or less are left out of the ranking.
            Comando += " AND T1.SEQ > 0" & vbCrLf
            ' The movement types are normalised by fnListaDeValores. For example, "1, 'A', B"
            ' becomes 1,'A','B'.
            Comando += " AND T1.TPMOV in (" & fnListaDeValores(p_strTiposDeMovimento) & ")" & vbCrLf
            ' Documents with Status '0', '2' or '9' are excluded from the totals.
            Comando += " AND T1.Status NOT IN ('0','2','9')" & vbCrLf
            ' The date filter applies only when both dates are non-blank; one blank bound drops it
            ' entirely. BETWEEN includes both ends, and quotes in the values are doubled before
            ' they go into the text.
            If p_strDataInicial.Trim <> "" And p_strDataFinal.Trim <> "" Then
                Comando += " AND T1.DTEMDOC BETWEEN '" & Replace(p_strDataInicial, "'", "''") & "' AND '" & Replace(p_strDataFinal, "'", "''") & "'" & vbCrLf
            End If
            ' Same rule for the seller range: both codes must be non-blank, and the bounds are
            ' compared as text.
            If p_strCodVendedorInicio.Trim <> "" And p_strCodVendedorFim.Trim <> "" Then
                Comando += " AND T1.VENDEDOR BETWEEN '" & Replace(p_strCodVendedorInicio, "'", "''") & "' AND '" & Replace(p_strCodVendedorFim, "'", "''") & "'" & vbCrLf
            End If
            ' Same rule for the representative range.
            If p_strCodRepresentanteInicio.Trim <> "" And p_strCodRepresentanteFim.Trim <> "" Then
                Comando += " AND T1.CODREP BETWEEN '" & Replace(p_strCodRepresentanteInicio, "'", "''") & "' AND '" & Replace(p_strCodRepresentanteFim, "'", "''") & "'" & vbCrLf
            End If
            ' The grouping columns match the non-aggregated columns in the SELECT list, which SQL
            ' Server requires alongside SUM.
            Comando += " GROUP BY" & vbCrLf
            Comando += " T3.UltCForn," & vbCrLf
            Comando += " T4.RazSocial," & vbCrLf
            Comando += " T5.RazSocial" & vbCrLf
            Comando += " ORDER BY" & vbCrLf
            ' Orders by the unrounded sum rather than the converted Valor alias, so TOP picks the
            ' highest raw totals.
            Comando += " SUM(((T2.ValUnit * T2.QTDMAT) - T2.ValDesc) + T2.ValICMSS) DESC" & vbCrLf
            ' Only the company is sent as a parameter. Its value comes from
            ' Configuracao.Config.Empresa at call time, not at construction.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@Empresa", Configuracao.Config.Empresa}}))
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            If ExBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMelhoresFornecedoresPorVenda)
            Else
                Throw New Exception(ExBanco.Codigo & " - " & ExBanco.Mensagem)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Only Valor is changed, and the row is found by RazSocial, Codigo and Fornecedor.
    ''' </summary>
    Public Overridable Sub sbAlterar(ByVal p_MelhoresFornecedoresPorVenda As basMelhoresFornecedoresPorVenda) Implements IMelhoresFornecedoresPorVenda.sbAlterar
        Try
            ' The SET list is built with a trailing comma, which the next step removes, leaving "
            ' SET Valor = @Valor".
            Comando = "Update MelhoresFornecedoresPorVenda SET"
            Comando += " Valor = @Valor,"
            Comando = Comando.Substring(0, Comando.Length - 1)
            Comando += " Where"
            Comando += " RazSocial = '" & Replace(p_MelhoresFornecedoresPorVenda.Razsocial, "'", "''") & "'"
            ' Codigo is written without quotes, so it is compared as a number. Every row matching
            ' all three keys is updated.
            Comando += " And Codigo = " & p_MelhoresFornecedoresPorVenda.Codigo
            Comando += " And Fornecedor = '" & Replace(p_MelhoresFornecedoresPorVenda.Fornecedor, "'", "''") & "'"
            ' The change is committed right after the statement, so each call is its own
            ' transaction.
            objDados.sbExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@Valor", p_MelhoresFornecedoresPorVenda.Valor}})
            objDados.sbFazCommit()
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            ' Write errors join code and message with "/", unlike the " - " used by the queries.
            Throw New Exception(ExBanco.Codigo & "/" & ExBanco.Mensagem)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds a literal INSERT, for example "Insert Into MelhoresFornecedoresPorVenda ( RazSocial,
    ''' Codigo, Fornecedor, Valor) Values ('X',7,'Y',12.5)". Both lists are built with a trailing
    ''' comma that is cut off before ")" is appended.
    ''' </summary>
    Public Overridable Sub sbInserir(ByVal p_MelhoresFornecedoresPorVenda As basMelhoresFornecedoresPorVenda) Implements IMelhoresFornecedoresPorVenda.sbInserir
        Try
            Comando = "Insert Into MelhoresFornecedoresPorVenda ("
            Comando += " RazSocial,"
            Comando += " Codigo,"
            Comando += " Fornecedor,"
            Comando += " Valor,"
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            Comando += " Values ("
            Comando += "'" & Replace(p_MelhoresFornecedoresPorVenda.Razsocial, "'", "''") & "',"
            Comando += p_MelhoresFornecedoresPorVenda.Codigo & ","
            Comando += "'" & Replace(p_MelhoresFornecedoresPorVenda.Fornecedor, "'", "''") & "',"
            ' Invariant culture keeps the decimal separator a period whatever the machine's
            ' regional settings are.
            Comando += p_MelhoresFornecedoresPorVenda.Valor.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            Throw New Exception(ExBanco.Codigo & "/" & ExBanco.Mensagem)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region

#Region "Métodos..."
    ''' <summary>
    ''' Turns a comma-separated list into SQL IN items. It trims each item and skips blank ones.
    ''' All-digit items stay unquoted. Items already in single quotes are unwrapped and their
    ''' doubled quotes undone. Every other item is then quoted with its quotes doubled, so "1,
    ''' 'O''X', AB" becomes 1,'O''X','AB'. A comma inside quotes still splits the item, and Nothing
    ''' is treated as an empty list.
    ''' </summary>
    Private Function fnListaDeValores(ByVal p_strLista As String) As String
        Dim Itens As New List(Of String)
        For Each Item As String In If(p_strLista, "").Split(","c)
            Dim Valor As String = Item.Trim
            If Valor = "" Then Continue For
            If Valor.All(AddressOf Char.IsDigit) Then
                Itens.Add(Valor)
                Continue For
            End If
            ' The length check stops a lone "'" from being unwrapped; Substring would fail on it.
            ' That item is instead quoted as ''''.
            If Valor.Length >= 2 AndAlso Valor.StartsWith("'") AndAlso Valor.EndsWith("'") Then
                Valor = Valor.Substring(1, Valor.Length - 2).Replace("''", "'")
            End If
            Itens.Add("'" & Replace(Valor, "'", "''") & "'")
        Next
        Return String.Join(",", Itens)
    End Function
    ''' <summary>
    ''' Maps each row of the first table into a result object. Blank or null Codigo and Valor
    ''' (DBNull.ToString is "") become 0. Any other value is assigned as text and converted by
    ''' Visual Basic to the property's type, so a non-numeric value fails here.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basMelhoresFornecedoresPorVenda)
        Try
            Dim Retorno = (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                           Select New basMelhoresFornecedoresPorVenda With {.Razsocial = Registro("RazSocial").ToString,
                                                                            .Codigo = IIf(Registro("Codigo").ToString <> "", Registro("Codigo").ToString, 0),
                                                                            .Fornecedor = Registro("Fornecedor").ToString,
                                                                            .Valor = IIf(Registro("Valor").ToString <> "", Registro("Valor").ToString, 0)}).ToList
            Return Retorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class


''' <summary>
''' Uses MySql as the database type. Only the row-limited listing is overridden; every other method
''' runs the base class's SQL unchanged.
''' </summary>
Class repMelhoresFornecedoresPorVenda_MySql
    Inherits repMelhoresFornecedoresPorVenda_SqlServer

#Region "Construtores..."
    ''' <summary>
    ''' Has an empty body, so the base parameterless constructor runs and objDados starts as the
    ''' default Dados.
    ''' </summary>
    Protected Sub New()
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Try
            ' The base parameterless constructor has already assigned a default Dados before this
            ' line runs; this replaces it with a MySql one.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySql, p_intIdConexao)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySql)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region

#Region "Métodos..."
    Public Overrides Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basMelhoresFornecedoresPorVenda)
        Try
            Comando = "Select" & vbCrLf
            Comando += " RazSocial," & vbCrLf
            Comando += " Codigo," & vbCrLf
            Comando += " Fornecedor," & vbCrLf
            Comando += " Valor" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " MelhoresFornecedoresPorVenda" & vbCrLf
            ' "LIMIT 0, n" means offset 0 and at most n rows, so 10 returns the first ten rows.
            Comando += " LIMIT 0, " & p_intLimite
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            If ExBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMelhoresFornecedoresPorVenda)
            Else
                Throw New Exception(ExBanco.Codigo & " - " & ExBanco.Mensagem)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
        Return Retorno
    End Function
#End Region

End Class


''' <summary>
''' Does not implement the repository interface. Both public constructors always throw
''' NotImplementedException, so no instance can be created outside the class or its subclasses.
''' </summary>
Class repMelhoresFornecedoresPorVenda_Oracle
    Protected Sub New()
        'Não permitido
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
