' Reads and writes rows of table TBHNF on SQL Server through a BancoDados.Dados connection and
' maps each row to basHeaderNotaFiscal. Every query builds SQL text into the shared Comando field,
' runs it with fnExecutaComando and hands the returned DataSet to fnMontaRetorno. A
' RegistroNaoEncontrado database exception becomes an empty list, and other database errors are
' rethrown as plain Exception carrying code and message. Writes call sbExecutaComando and then
' sbFazCommit. Comando and Retorno are instance fields overwritten by every call, so one instance
' must not serve concurrent callers.
Imports BancoDados
Friend Class repHeaderNotaFiscal_SqlServer
    Implements IHeaderNotaFiscal
    ''' <summary>
    ''' Connection created by the constructor and closed only by Dispose; every query and write goes
    ''' through it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the current call, rebuilt from scratch at the start of each method.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Result of the last query; set either by fnMontaRetorno or to an empty list on not-found.
    ''' </summary>
    Private Retorno As List(Of basHeaderNotaFiscal)
    Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the connection with explicit credentials and forces the SqlServer bank type, whatever
    ''' the caller intends.
    ''' </summary>
    Sub New(ByVal p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Dispose() Implements IHeaderNotaFiscal.Dispose
        Try
            ' Any failure while closing is swallowed, so Dispose never throws.
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Returns every TBHNF row, with no filter or ordering.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basHeaderNotaFiscal) Implements IHeaderNotaFiscal.fnConsultaTodos
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " TPMOV," & vbNewLine
            Comando &= " SERIENF," & vbNewLine
            Comando &= " NUMNF," & vbNewLine
            Comando &= " NUMNFANT," & vbNewLine
            Comando &= " DATANF," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " NUMNFSCAN," & vbNewLine
            Comando &= " SERIENFSCAN" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBHNF"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            ' Not-found is treated as a normal outcome, so callers get an empty list instead of an
            ' exception.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basHeaderNotaFiscal)
            Else
                ' Wraps other database errors as "code - message", for example "5 - text", and the
                ' ExcecaoBancoDados type is not kept.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Same columns as the unlimited overload, capped at p_intLimite rows.
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basHeaderNotaFiscal) Implements IHeaderNotaFiscal.fnConsultaTodos
        Try
            ' The limit is an Integer, so only digits reach the SQL, for example 10 gives "Select
            ' Top 10". Without Order By, which rows are returned is not fixed. Zero yields an
            ' empty list either way.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " TPMOV," & vbNewLine
            Comando &= " SERIENF," & vbNewLine
            Comando &= " NUMNF," & vbNewLine
            Comando &= " NUMNFANT," & vbNewLine
            Comando &= " DATANF," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " NUMNFSCAN," & vbNewLine
            Comando &= " SERIENFSCAN" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBHNF"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basHeaderNotaFiscal)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns all headers of one company.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basHeaderNotaFiscal) Implements IHeaderNotaFiscal.fnConsultaEmpresa
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " TPMOV," & vbNewLine
            Comando &= " SERIENF," & vbNewLine
            Comando &= " NUMNF," & vbNewLine
            Comando &= " NUMNFANT," & vbNewLine
            Comando &= " DATANF," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " NUMNFSCAN," & vbNewLine
            Comando &= " SERIENFSCAN" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBHNF" & vbNewLine
            ' Integer parameter, so 3 becomes the text "Where Empresa = 3" and no quoting is
            ' needed.
            Comando &= " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basHeaderNotaFiscal)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Company filter combined with the Top n cap, with the same unordered row choice as the
    ''' limited fnConsultaTodos.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basHeaderNotaFiscal) Implements IHeaderNotaFiscal.fnConsultaEmpresa
        Try
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " TPMOV," & vbNewLine
            Comando &= " SERIENF," & vbNewLine
            Comando &= " NUMNF," & vbNewLine
            Comando &= " NUMNFANT," & vbNewLine
            Comando &= " DATANF," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " NUMNFSCAN," & vbNewLine
            Comando &= " SERIENFSCAN" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBHNF" & vbNewLine
            Comando &= " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basHeaderNotaFiscal)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Filters on the Empresa and TpMov pair, the same pair that sbAlterar uses to pick rows to
    ''' update.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer) As List(Of basHeaderNotaFiscal) Implements IHeaderNotaFiscal.fnConsulta01
        Try
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " TPMOV," & vbNewLine
            Comando &= " SERIENF," & vbNewLine
            Comando &= " NUMNF," & vbNewLine
            Comando &= " NUMNFANT," & vbNewLine
            Comando &= " DATANF," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " NUMNFSCAN," & vbNewLine
            Comando &= " SERIENFSCAN" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " TBHNF" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " Empresa = " & p_intEmpresa & vbNewLine
            Comando &= " And TpMov = " & p_intTpmov & vbNewLine
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basHeaderNotaFiscal)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Rewrites every column of the rows matching the header's Empresa and TpMov. EMPRESA and TPMOV
    ''' are set to the same values they are matched on, so the key pair itself never changes.
    ''' </summary>
    Public Sub sbAlterar(p_HeaderNotaFiscal As basHeaderNotaFiscal) Implements IHeaderNotaFiscal.sbAlterar
        Comando = "Update TBHNF SET"
        Comando &= " EMPRESA = " & p_HeaderNotaFiscal.Empresa & ","
        Comando &= " TPMOV = " & p_HeaderNotaFiscal.Tpmov & ","
        ' Single quotes are doubled so the value stays inside its literal, for example O'Neil
        ' becomes 'O''Neil'.
        Comando &= " SERIENF = '" & Replace(p_HeaderNotaFiscal.Serienf, "'", "''") & "',"
        Comando &= " NUMNF = '" & Replace(p_HeaderNotaFiscal.Numnf, "'", "''") & "',"
        Comando &= " NUMNFANT = '" & Replace(p_HeaderNotaFiscal.Numnfant, "'", "''") & "',"
        ' DATANF is sent as quoted text, so SQL Server converts the string using its own date
        ' parsing rules.
        Comando &= " DATANF = '" & Replace(p_HeaderNotaFiscal.Datanf, "'", "''") & "',"
        Comando &= " STATUS = '" & Replace(p_HeaderNotaFiscal.Status, "'", "''") & "',"
        Comando &= " NUMNFSCAN = '" & Replace(p_HeaderNotaFiscal.Numnfscan, "'", "''") & "',"
        Comando &= " SERIENFSCAN = '" & Replace(p_HeaderNotaFiscal.Serienfscan, "'", "''") & "',"
        ' Removes the comma left after the last assignment so the SET list ends cleanly before
        ' Where.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        ' Every row with this Empresa and TpMov is updated. If several rows share the pair, all of
        ' them receive the same values.
        Comando &= " Empresa = " & p_HeaderNotaFiscal.Empresa
        Comando &= " And TpMov = " & p_HeaderNotaFiscal.Tpmov
        Try
            objDados.sbExecutaComando(Comando)
            ' Commit runs only if the statement succeeded, because an exception skips it.
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            ' Uses "/" between code and message, unlike the " - " used by the queries.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Inserts one header row, with values in the same order as the column list.
    ''' </summary>
    Public Sub sbInserir(p_HeaderNotaFiscal As basHeaderNotaFiscal) Implements IHeaderNotaFiscal.sbInserir
        Comando = "Insert Into TBHNF ("
        Comando &= " EMPRESA,"
        Comando &= " TPMOV,"
        Comando &= " SERIENF,"
        Comando &= " NUMNF,"
        Comando &= " NUMNFANT,"
        Comando &= " DATANF,"
        Comando &= " STATUS,"
        Comando &= " NUMNFSCAN,"
        Comando &= " SERIENFSCAN,"
        ' Drops the trailing comma of the column list and closes the parenthesis.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        ' Numeric fields are concatenated unquoted, and string fields are quoted with single
        ' quotes doubled.
        Comando &= p_HeaderNotaFiscal.Empresa & ","
        Comando &= p_HeaderNotaFiscal.Tpmov & ","
        Comando &= "'" & Replace(p_HeaderNotaFiscal.Serienf, "'", "''") & "',"
        Comando &= "'" & Replace(p_HeaderNotaFiscal.Numnf, "'", "''") & "',"
        Comando &= "'" & Replace(p_HeaderNotaFiscal.Numnfant, "'", "''") & "',"
        Comando &= "'" & Replace(p_HeaderNotaFiscal.Datanf, "'", "''") & "',"
        Comando &= "'" & Replace(p_HeaderNotaFiscal.Status, "'", "''") & "',"
        Comando &= "'" & Replace(p_HeaderNotaFiscal.Numnfscan, "'", "''") & "',"
        Comando &= "'" & Replace(p_HeaderNotaFiscal.Serienfscan, "'", "''") & "',"
        ' Drops the trailing comma after the last value and closes the Values list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Maps rows of the first table only, one basHeaderNotaFiscal per row. An empty table gives an
    ''' empty list.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basHeaderNotaFiscal)
        Try
            ' A DBNull or empty EMPRESA or TPMOV becomes 0. Otherwise the text is converted when
            ' assigned, for example "12" becomes 12. Other columns are copied as ToString text, so
            ' DBNull becomes an empty string.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows Select New basHeaderNotaFiscal With {.Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0), .Tpmov = IIf(Registro("TPMOV").ToString <> "", Registro("TPMOV").ToString, 0), .Serienf = Registro("SERIENF").ToString, .Numnf = Registro("NUMNF").ToString, .Numnfant = Registro("NUMNFANT").ToString, .Datanf = Registro("DATANF").ToString, .Status = Registro("STATUS").ToString, .Numnfscan = Registro("NUMNFSCAN").ToString, .Serienfscan = Registro("SERIENFSCAN").ToString}).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
