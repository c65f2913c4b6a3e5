' Reads and writes rows of the TBDUP table through one BancoDados.Dados connection, turning each
' query result into basDuplicata objects. Each lookup overload builds the same 45-column select
' text in the shared Comando field and appends its own Where clause. It runs the text with
' fnExecutaComando and hands the DataSet to fnMontaRetorno, which converts every row. A "record
' not found" database exception becomes an empty list, and other database exceptions are rethrown
' as a plain Exception that carries the code and the message. sbInserir and sbAlterar build insert
' and update text the same way, run it with sbExecutaComando and commit at once, rolling back on a
' database error. Calls belong between a constructor, which creates the connection object, and
' Dispose, which closes it.
Imports BancoDados

''' <summary>
''' Repository for table TBDUP behind IDuplicata. Every query returns a List(Of basDuplicata)
''' and never Nothing; when no row matches, the list is empty.
''' </summary>
Friend Class repDuplicata_SqlServer
    Implements IDuplicata

#Region "'Atributos'"
    ''' <summary>
    ''' Connection object used by every method; Dispose closes it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Comando and Retorno are instance fields that every call overwrites, so calls on one
    ''' instance must not overlap.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds the list from the latest query only until it is returned; the next query on this
    ''' instance points the field at a new list instead of adding to the old one.
    ''' </summary>
    Private Retorno As List(Of basDuplicata)
#End Region
#Region "'Construtores'"
    ''' <summary>
    ''' Creates Dados with its own defaults. If that throws, the exception leaves the constructor,
    ''' so the caller never receives an instance whose objDados is unset.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes server, database, user, password, database type and connection id straight to
    ''' Dados.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intTipoBanco As BancoDados.Dados.enmTipoBanco, ByVal p_intIdConexao As Integer)
        Try
            ' The arguments are forwarded in the order the Dados constructor declares them. This
            ' class adds no checks of its own, so empty or invalid values surface only as whatever
            ' Dados raises.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "'Destrutores'"
    ''' <summary>
    ''' Any error while closing is swallowed, so Dispose does not throw.
    ''' </summary>
    Public Sub Dispose() Implements IDuplicata.Dispose
        Try
            ' A second Dispose reaches sbFechaBanco again; whatever that does on a connection that
            ' is already closed, the empty Catch keeps it from reaching the caller.
            objDados.sbFechaBanco()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "'Consultas TBDUP'"
    ''' <summary>
    ''' Looks up rows by EMPRESA, TPDUP, TPCODIGO, NUMDUP and DTEMISS, the same five columns
    ''' sbAlterar uses to find the row it updates.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpdup As Integer, ByVal p_intTpcodigo As Integer, ByVal p_strNumdup As String, ByVal p_strDtemiss As String) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' The select list names the columns that fnMontaRetorno reads by name. A column added here
        ' but not read there is fetched and then ignored, so both places must change together.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        ' With (nolock) the read takes no shared locks, so it can return rows that another
        ' transaction has written but not yet committed.
        Comando += " TBDUP (nolock)"
        ' Every condition is an exact equality and none is skipped for an empty argument. An
        ' empty or Nothing string matches only rows that store '', never rows where that
        ' column is NULL.
        Comando += " Where"
        ' Integer arguments are concatenated as decimal text. For example EMPRESA 3 gives "EMPRESA
        ' = 3", and -3 gives "EMPRESA = -3", which is still valid SQL.
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And TPDUP = " & p_intTpdup
        Comando += " And TPCODIGO = " & p_intTpcodigo
        ' NUMDUP and DTEMISS go in as quoted literals exactly as passed. Nothing here parses or
        ' reformats the date, so the caller's string must compare equal to the stored value or the
        ' result is an empty list.
        Comando += " And NUMDUP = '" & fnSqlTexto(p_strNumdup) & "'"
        Comando += " And DTEMISS = '" & fnSqlTexto(p_strDtemiss) & "'"

        Try
            ' Only the first table of the DataSet from fnExecutaComando is read. An exception that
            ' is not a database one, including any from fnMontaRetorno, skips the first Catch and
            ' is rethrown by the last.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            ' Only this one code counts as success with no rows. Every other database code is
            ' treated as a failure, even when the query itself was well formed.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                ' The message is the numeric code, " - ", and the database text; for example code
                ' 12 with message X gives "12 - X". The ExcecaoBancoDados type is lost, so a
                ' caller that wants to tell codes apart must parse this text.
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' No Order By is used by any overload, so the order of the items is whatever order the
        ' database returns the rows in.
        Return Retorno

    End Function

    ''' <summary>
    ''' Matches ACCDOC against p_intSeq within one EMPRESA, whatever TPDUP or TPCODIGO the rows
    ''' have.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' Same 45-column select as the other overloads. The lists must stay in step with each
        ' other and with the names fnMontaRetorno reads.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        Comando += " TBDUP (nolock)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' When several rows of one EMPRESA share the ACCDOC value, all of them come back, whatever
        ' their TPDUP, TPCODIGO or CODIGO.
        Comando += " And ACCDOC = " & p_intSeq

        Try
            ' Error handling below is the same as in the first overload: the not-found code gives
            ' an empty list and any other database code is rethrown as "code - message".
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Matches CODIGO and NUMDUP within one EMPRESA without TPDUP or TPCODIGO, so rows of
    ''' different types can come back together.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intCodigo As Integer, ByVal p_strNumdup As String) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' Same 45-column select; only the Where clause differs from the other overloads.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        Comando += " TBDUP (nolock)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' With no TPDUP, TPCODIGO or DTEMISS filter, several rows can match when the same NUMDUP
        ' is used again under one CODIGO, so callers should not assume a single element.
        Comando += " And CODIGO = " & p_intCodigo
        Comando += " And NUMDUP = '" & fnSqlTexto(p_strNumdup) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Filters on seven columns including VALDUP; numeric arguments are written into the text
    ''' without quotes, text ones inside quotes.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpdup As Integer, ByVal p_intTpcodigo As Integer, ByVal p_intCodigo As Integer, ByVal p_strDtvencto As String, ByVal p_dblValdup As Double, ByVal p_strSitdup As String) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' Same 45-column select; this overload narrows by due date, amount and situation, not by
        ' NUMDUP.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        Comando += " TBDUP (nolock)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And TPDUP = " & p_intTpdup
        Comando += " And TPCODIGO = " & p_intTpcodigo
        Comando += " And CODIGO = " & p_intCodigo
        ' DTVENCTO is sent as a quoted literal as given, with the same exact-match rule as DTEMISS
        ' in the first overload.
        Comando += " And DTVENCTO = '" & fnSqlTexto(p_strDtvencto) & "'"
        ' Str writes a period as the decimal separator whatever the current culture, and puts a
        ' leading space before non-negative values. For example 1234.5 gives " 1234.5" and -10
        ' gives "-10", so the SQL parses either way. The comparison is exact equality, so a stored
        ' amount that differs in any digit from p_dblValdup is not matched.
        Comando += " And VALDUP = " & Str(p_dblValdup)
        ' SITDUP must equal the stored text exactly; there is no wildcard or case folding in the
        ' built text itself.
        Comando += " And SITDUP = '" & fnSqlTexto(p_strSitdup) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Same key as the first overload with CODIGO added as a further condition.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpdup As Integer, ByVal p_intTpcodigo As Integer, ByVal p_intCodigo As Integer, ByVal p_strNumdup As String, ByVal p_strDtemiss As String) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' Same 45-column select as the other overloads.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        Comando += " TBDUP (nolock)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And TPDUP = " & p_intTpdup
        Comando += " And TPCODIGO = " & p_intTpcodigo
        ' Adding CODIGO can only narrow the rows that the first overload returns for the same
        ' other arguments, never widen them.
        Comando += " And CODIGO = " & p_intCodigo
        Comando += " And NUMDUP = '" & fnSqlTexto(p_strNumdup) & "'"
        Comando += " And DTEMISS = '" & fnSqlTexto(p_strDtemiss) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' All five text filters always take part, so DTPGTO and DTCOMP must also be given exactly
    ''' as stored, even when they are empty.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpdup As Integer, ByVal p_intTpcodigo As Integer, ByVal p_intCodigo As Integer, ByVal p_strDtemiss As String, ByVal p_strDtvencto As String, ByVal p_strDtpgto As String, ByVal p_strSitdup As String, ByVal p_strDtcomp As String) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' Same 45-column select as the other overloads.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        Comando += " TBDUP (nolock)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And TPDUP = " & p_intTpdup
        Comando += " And TPCODIGO = " & p_intTpcodigo
        ' The four numeric and five quoted conditions are all joined with And, so a row must
        ' satisfy all nine to be returned.
        Comando += " And CODIGO = " & p_intCodigo
        Comando += " And DTEMISS = '" & fnSqlTexto(p_strDtemiss) & "'"
        Comando += " And DTVENCTO = '" & fnSqlTexto(p_strDtvencto) & "'"
        Comando += " And DTPGTO = '" & fnSqlTexto(p_strDtpgto) & "'"
        Comando += " And SITDUP = '" & fnSqlTexto(p_strSitdup) & "'"
        Comando += " And DTCOMP = '" & fnSqlTexto(p_strDtcomp) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Like the ACCDOC overload taking p_intSeq, but limited to one TPDUP and TPCODIGO.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpdup As Integer, ByVal p_intTpcodigo As Integer, ByVal p_intAccdoc As Integer) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' Same 45-column select as the other overloads.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        Comando += " TBDUP (nolock)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And TPDUP = " & p_intTpdup
        Comando += " And TPCODIGO = " & p_intTpcodigo
        ' For the same EMPRESA and ACCDOC value, the result is a subset of what the two-argument
        ' ACCDOC overload returns.
        Comando += " And ACCDOC = " & p_intAccdoc

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Returns every row with the given NUMNF and SERIENF within one EMPRESA, across all TPDUP,
    ''' TPCODIGO and CODIGO values.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strNumnf As String, ByVal p_strSerienf As String) As List(Of basDuplicata) Implements IDuplicata.fnConsulta01

        ' Same 45-column select as the other overloads.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM"
        Comando += " From"
        Comando += " TBDUP (nolock)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' NUMNF and SERIENF are both sent as quoted text, so the caller passes them as strings
        ' exactly as stored, even when they look numeric.
        Comando += " And NUMNF = '" & fnSqlTexto(p_strNumnf) & "'"
        Comando += " And SERIENF = '" & fnSqlTexto(p_strSerienf) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDuplicata)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function
#End Region

#Region "'Manutencoes TBDUP'"
    ''' <summary>
    ''' Rewrites 40 of the 45 columns of the row whose key matches p_Duplicata, then commits.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_Duplicata As basDuplicata) Implements IDuplicata.sbAlterar

        ' Every row that matches the Where clause is updated. If the five key columns do not
        ' identify a single row, all matching rows get the same values, and this method checks no
        ' count of affected rows.
        Comando = "Update TBDUP SET"
        ' Integer properties are concatenated bare and Double ones go through Str, the same way
        ' sbInserir writes these columns, so an update and an insert of one object produce the
        ' same stored values.
        Comando += " CODIGO = " & p_Duplicata.Codigo & ","
        Comando += " NUMNF = '" & fnSqlTexto(p_Duplicata.Numnf) & "',"
        Comando += " SERIENF = '" & fnSqlTexto(p_Duplicata.Serienf) & "',"
        Comando += " ACCDOC = " & p_Duplicata.Accdoc & ","
        Comando += " DTVENCTO = '" & fnSqlTexto(p_Duplicata.Dtvencto) & "',"
        Comando += " DTPRORR = '" & fnSqlTexto(p_Duplicata.Dtprorr) & "',"
        Comando += " ACEITE = '" & fnSqlTexto(p_Duplicata.Aceite) & "',"
        Comando += " CTACONTAB = '" & fnSqlTexto(p_Duplicata.Ctacontab) & "',"
        Comando += " CODBCO = '" & fnSqlTexto(p_Duplicata.Codbco) & "',"
        Comando += " CODAGE = '" & fnSqlTexto(p_Duplicata.Codage) & "',"
        Comando += " TPCOBR = '" & fnSqlTexto(p_Duplicata.Tpcobr) & "',"
        ' Str ignores culture and keeps a leading space before non-negative values; for example
        ' Valmoradia 2.5 gives "VALMORADIA =  2.5,", and the extra space is harmless.
        Comando += " VALMORADIA = " & Str(p_Duplicata.Valmoradia) & ","
        Comando += " DTDESCCOND = '" & fnSqlTexto(p_Duplicata.Dtdesccond) & "',"
        Comando += " VALDESCCOND = " & Str(p_Duplicata.Valdesccond) & ","
        Comando += " DTMULTA = '" & fnSqlTexto(p_Duplicata.Dtmulta) & "',"
        Comando += " PERCMULTA = " & Str(p_Duplicata.Percmulta) & ","
        Comando += " PERCCM = " & Str(p_Duplicata.Perccm) & ","
        Comando += " VALABATEM = " & Str(p_Duplicata.Valabatem) & ","
        Comando += " VALDUP = " & Str(p_Duplicata.Valdup) & ","
        Comando += " VALDESC = " & Str(p_Duplicata.Valdesc) & ","
        Comando += " VALJUROS = " & Str(p_Duplicata.Valjuros) & ","
        Comando += " VALOUTDED = " & Str(p_Duplicata.Valoutded) & ","
        Comando += " VALOUTACR = " & Str(p_Duplicata.Valoutacr) & ","
        Comando += " VALMULTA = " & Str(p_Duplicata.Valmulta) & ","
        Comando += " VALTOTAL = " & Str(p_Duplicata.Valtotal) & ","
        Comando += " VALPARCIAL = " & Str(p_Duplicata.Valparcial) & ","
        Comando += " PORTATUAL = '" & fnSqlTexto(p_Duplicata.Portatual) & "',"
        ' A Nothing text property goes through fnSqlTexto and becomes '', so an update stores an
        ' empty string, never NULL, in that column.
        Comando += " DTPGTO = '" & fnSqlTexto(p_Duplicata.Dtpgto) & "',"
        Comando += " DTGER = '" & fnSqlTexto(p_Duplicata.Dtger) & "',"
        Comando += " HORGER = '" & fnSqlTexto(p_Duplicata.Horger) & "',"
        Comando += " OUTROS = '" & fnSqlTexto(p_Duplicata.Outros) & "',"
        Comando += " OBS = '" & fnSqlTexto(p_Duplicata.Obs) & "',"
        Comando += " SITDUP = '" & fnSqlTexto(p_Duplicata.Sitdup) & "',"
        Comando += " CODCHAVE = '" & fnSqlTexto(p_Duplicata.Codchave) & "',"
        Comando += " DTCOMP = '" & fnSqlTexto(p_Duplicata.Dtcomp) & "',"
        Comando += " IMPOSTO = " & Str(p_Duplicata.Imposto) & ","
        Comando += " ISS = " & Str(p_Duplicata.Iss) & ","
        Comando += " LANATU = " & p_Duplicata.Lanatu & ","
        Comando += " CODVEND = " & p_Duplicata.Codvend & ","
        Comando += " CODREPCOM = " & p_Duplicata.Codrepcom & ","
        ' Each SET clause above ends with a comma; this drops the last one so the Where can
        ' follow. For example "... CODREPCOM = 7," becomes "... CODREPCOM = 7".
        Comando = Comando.Substring(0, Comando.Length - 1)

        ' The row is found by EMPRESA, TPDUP, TPCODIGO, NUMDUP and DTEMISS, the same five
        ' columns the first fnConsulta01 overload uses. None of them is in the SET list, so
        ' sbAlterar never changes them, while every other column is overwritten from
        ' p_Duplicata.
        Comando += " Where"
        Comando += " EMPRESA = " & p_Duplicata.Empresa
        Comando += " And TPDUP = " & p_Duplicata.Tpdup
        Comando += " And TPCODIGO = " & p_Duplicata.Tpcodigo
        Comando += " And NUMDUP = '" & fnSqlTexto(p_Duplicata.Numdup) & "'"
        Comando += " And DTEMISS = '" & fnSqlTexto(p_Duplicata.Dtemiss) & "'"

        Try
            ' The commit follows the single statement, so each insert or update is committed
            ' on its own.
            objDados.sbExecutaComando(Comando)
            ' The commit runs only if sbExecutaComando returned without throwing. If the execute
            ' fails, control jumps to the Catch and the commit is skipped.
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            ' The rollback has its own Try with an empty Catch, so a failure while rolling back
            ' cannot hide the original database error that is rethrown next.
            Try
                objDados.sbFazRollback()
            Catch erro As Exception

            End Try
            ' Code and message are joined with "/" here but with " - " in the queries; for example
            ' code 12 with message X gives "12/X". Code that parses these messages must handle
            ' both forms.
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            ' For exceptions that are not database ones no rollback is attempted; the exception
            ' simply propagates.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one row with all 45 columns taken from p_Duplicata, then commits.
    ''' </summary>
    Public Sub sbInserir(ByVal p_Duplicata As basDuplicata) Implements IDuplicata.sbInserir

        ' Unlike sbAlterar, this also writes EMPRESA, TPDUP, TPCODIGO, NUMDUP and DTEMISS, so a
        ' row inserted here can later be read by the first fnConsulta01 overload and updated by
        ' sbAlterar with the same property values.
        Comando = "Insert Into TBDUP ("
        Comando += " EMPRESA,"
        Comando += " TPDUP,"
        Comando += " TPCODIGO,"
        Comando += " CODIGO,"
        Comando += " NUMDUP,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " ACCDOC,"
        Comando += " DTEMISS,"
        Comando += " DTVENCTO,"
        Comando += " DTPRORR,"
        Comando += " ACEITE,"
        Comando += " CTACONTAB,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " TPCOBR,"
        Comando += " VALMORADIA,"
        Comando += " DTDESCCOND,"
        Comando += " VALDESCCOND,"
        Comando += " DTMULTA,"
        Comando += " PERCMULTA,"
        Comando += " PERCCM,"
        Comando += " VALABATEM,"
        Comando += " VALDUP,"
        Comando += " VALDESC,"
        Comando += " VALJUROS,"
        Comando += " VALOUTDED,"
        Comando += " VALOUTACR,"
        Comando += " VALMULTA,"
        Comando += " VALTOTAL,"
        Comando += " VALPARCIAL,"
        Comando += " PORTATUAL,"
        Comando += " DTPGTO,"
        Comando += " DTGER,"
        Comando += " HORGER,"
        Comando += " OUTROS,"
        Comando += " OBS,"
        Comando += " SITDUP,"
        Comando += " CODCHAVE,"
        Comando += " DTCOMP,"
        Comando += " IMPOSTO,"
        Comando += " ISS,"
        Comando += " LANATU,"
        Comando += " CODVEND,"
        Comando += " CODREPCOM,"
        ' Drops the trailing comma of the column list and closes the parenthesis. The Values
        ' list below must give the same 45 columns in the same order, with text and date
        ' columns quoted and numeric ones bare.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Comando += " Values ("
        ' Numeric values are appended bare; for example Empresa 1 and Tpdup 2 give "Values
        ' (1,2,".
        Comando += p_Duplicata.Empresa & ","
        Comando += p_Duplicata.Tpdup & ","
        Comando += p_Duplicata.Tpcodigo & ","
        Comando += p_Duplicata.Codigo & ","
        ' Text properties go through fnSqlTexto inside quotes; a Nothing property gives '', so the
        ' inserted row stores an empty string rather than NULL.
        Comando += "'" & fnSqlTexto(p_Duplicata.Numdup) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Numnf) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Serienf) & "',"
        Comando += p_Duplicata.Accdoc & ","
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtemiss) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtvencto) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtprorr) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Aceite) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Ctacontab) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Codbco) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Codage) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Tpcobr) & "',"
        ' Str output such as " 12.75" keeps a leading space before non-negative values and always
        ' uses a period, so the value list parses the same under any culture.
        Comando += Str(p_Duplicata.Valmoradia) & ","
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtdesccond) & "',"
        Comando += Str(p_Duplicata.Valdesccond) & ","
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtmulta) & "',"
        Comando += Str(p_Duplicata.Percmulta) & ","
        Comando += Str(p_Duplicata.Perccm) & ","
        Comando += Str(p_Duplicata.Valabatem) & ","
        Comando += Str(p_Duplicata.Valdup) & ","
        Comando += Str(p_Duplicata.Valdesc) & ","
        Comando += Str(p_Duplicata.Valjuros) & ","
        Comando += Str(p_Duplicata.Valoutded) & ","
        Comando += Str(p_Duplicata.Valoutacr) & ","
        Comando += Str(p_Duplicata.Valmulta) & ","
        Comando += Str(p_Duplicata.Valtotal) & ","
        Comando += Str(p_Duplicata.Valparcial) & ","
        Comando += "'" & fnSqlTexto(p_Duplicata.Portatual) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtpgto) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtger) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Horger) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Outros) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Obs) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Sitdup) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Codchave) & "',"
        Comando += "'" & fnSqlTexto(p_Duplicata.Dtcomp) & "',"
        Comando += Str(p_Duplicata.Imposto) & ","
        Comando += Str(p_Duplicata.Iss) & ","
        ' Lanatu, Codvend and Codrepcom are written bare like the other Integer columns; a value
        ' of 0 is inserted as 0, never as NULL.
        Comando += p_Duplicata.Lanatu & ","
        Comando += p_Duplicata.Codvend & ","
        Comando += p_Duplicata.Codrepcom & ","
        ' Same trimming as the column list: the last value's comma is removed before the
        ' closing parenthesis.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            ' As in sbAlterar, the row is committed right away, so a caller that inserts several
            ' duplicatas gets one committed row per call and cannot undo the earlier ones through
            ' this class.
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch erro As Exception

            End Try
            ' Same "code/message" form as sbAlterar, so callers of both writes can handle one
            ' format.
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "'Private'"
    ''' <summary>
    ''' Builds one basDuplicata per row of the first table only, adding each item before filling
    ''' it, so item rx always matches row rx. Columns are read by name, so every select list
    ''' must contain all 45 names or Item throws. A result with no rows gives an empty list.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basDuplicata)

        Dim rx As Integer
        Dim pr_Retorno As List(Of basDuplicata)

        Try
            pr_Retorno = New List(Of basDuplicata)
            ' With zero rows the upper bound is -1, so the loop body never runs. Tables(0) must
            ' exist, though; a DataSet without tables throws here, and that error is rethrown to
            ' the calling query.
            For rx = 0 To p_Entrada.Tables(0).Rows.Count - 1
                pr_Retorno.Add(New basDuplicata)

                ' A DBNull cell's ToString is the empty string, so an empty numeric cell
                ' becomes 0 instead of failing the conversion; for example NULL gives 0 and
                ' "15" gives 15. Text cells are copied as they are, so NULL there becomes "".
                pr_Retorno(rx).Empresa = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("EMPRESA").ToString, 0), Integer)
                ' IIf returns Object and CType converts the string it holds. A cell that is not
                ' empty but is not a valid Integer, or is too large for one, throws
                ' InvalidCastException or OverflowException, and the whole list is lost.
                pr_Retorno(rx).Tpdup = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("TPDUP").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("TPDUP").ToString, 0), Integer)
                pr_Retorno(rx).Tpcodigo = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("TPCODIGO").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("TPCODIGO").ToString, 0), Integer)
                pr_Retorno(rx).Codigo = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("CODIGO").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("CODIGO").ToString, 0), Integer)
                ' Text columns are copied without trimming or conversion, so values read here can
                ' be passed back unchanged to the query overloads and to the Where clause of
                ' sbAlterar.
                pr_Retorno(rx).Numdup = p_Entrada.Tables(0).Rows(rx).Item("NUMDUP").ToString
                pr_Retorno(rx).Numnf = p_Entrada.Tables(0).Rows(rx).Item("NUMNF").ToString
                pr_Retorno(rx).Serienf = p_Entrada.Tables(0).Rows(rx).Item("SERIENF").ToString
                pr_Retorno(rx).Accdoc = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("ACCDOC").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("ACCDOC").ToString, 0), Integer)
                pr_Retorno(rx).Dtemiss = p_Entrada.Tables(0).Rows(rx).Item("DTEMISS").ToString
                pr_Retorno(rx).Dtvencto = p_Entrada.Tables(0).Rows(rx).Item("DTVENCTO").ToString
                pr_Retorno(rx).Dtprorr = p_Entrada.Tables(0).Rows(rx).Item("DTPRORR").ToString
                pr_Retorno(rx).Aceite = p_Entrada.Tables(0).Rows(rx).Item("ACEITE").ToString
                pr_Retorno(rx).Ctacontab = p_Entrada.Tables(0).Rows(rx).Item("CTACONTAB").ToString
                pr_Retorno(rx).Codbco = p_Entrada.Tables(0).Rows(rx).Item("CODBCO").ToString
                pr_Retorno(rx).Codage = p_Entrada.Tables(0).Rows(rx).Item("CODAGE").ToString
                pr_Retorno(rx).Tpcobr = p_Entrada.Tables(0).Rows(rx).Item("TPCOBR").ToString
                ' Decimal cells go to text through ToString and back through CType, both under the
                ' current culture, so the round trip keeps the value; for example 12.5 under a
                ' comma culture becomes "12,5" and converts back to 12.5.
                pr_Retorno(rx).Valmoradia = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALMORADIA").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALMORADIA").ToString, 0), Double)
                pr_Retorno(rx).Dtdesccond = p_Entrada.Tables(0).Rows(rx).Item("DTDESCCOND").ToString
                pr_Retorno(rx).Valdesccond = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALDESCCOND").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALDESCCOND").ToString, 0), Double)
                pr_Retorno(rx).Dtmulta = p_Entrada.Tables(0).Rows(rx).Item("DTMULTA").ToString
                pr_Retorno(rx).Percmulta = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("PERCMULTA").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("PERCMULTA").ToString, 0), Double)
                pr_Retorno(rx).Perccm = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("PERCCM").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("PERCCM").ToString, 0), Double)
                pr_Retorno(rx).Valabatem = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALABATEM").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALABATEM").ToString, 0), Double)
                pr_Retorno(rx).Valdup = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALDUP").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALDUP").ToString, 0), Double)
                pr_Retorno(rx).Valdesc = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALDESC").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALDESC").ToString, 0), Double)
                pr_Retorno(rx).Valjuros = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALJUROS").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALJUROS").ToString, 0), Double)
                pr_Retorno(rx).Valoutded = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALOUTDED").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALOUTDED").ToString, 0), Double)
                pr_Retorno(rx).Valoutacr = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALOUTACR").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALOUTACR").ToString, 0), Double)
                pr_Retorno(rx).Valmulta = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALMULTA").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALMULTA").ToString, 0), Double)
                pr_Retorno(rx).Valtotal = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALTOTAL").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALTOTAL").ToString, 0), Double)
                pr_Retorno(rx).Valparcial = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("VALPARCIAL").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("VALPARCIAL").ToString, 0), Double)
                pr_Retorno(rx).Portatual = p_Entrada.Tables(0).Rows(rx).Item("PORTATUAL").ToString
                pr_Retorno(rx).Dtpgto = p_Entrada.Tables(0).Rows(rx).Item("DTPGTO").ToString
                pr_Retorno(rx).Dtger = p_Entrada.Tables(0).Rows(rx).Item("DTGER").ToString
                pr_Retorno(rx).Horger = p_Entrada.Tables(0).Rows(rx).Item("HORGER").ToString
                pr_Retorno(rx).Outros = p_Entrada.Tables(0).Rows(rx).Item("OUTROS").ToString
                pr_Retorno(rx).Obs = p_Entrada.Tables(0).Rows(rx).Item("OBS").ToString
                pr_Retorno(rx).Sitdup = p_Entrada.Tables(0).Rows(rx).Item("SITDUP").ToString
                pr_Retorno(rx).Codchave = p_Entrada.Tables(0).Rows(rx).Item("CODCHAVE").ToString
                pr_Retorno(rx).Dtcomp = p_Entrada.Tables(0).Rows(rx).Item("DTCOMP").ToString
                pr_Retorno(rx).Imposto = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("IMPOSTO").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("IMPOSTO").ToString, 0), Double)
                pr_Retorno(rx).Iss = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("ISS").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("ISS").ToString, 0), Double)
                ' Lanatu, Codvend and Codrepcom follow the same empty-to-0 rule as the other
                ' Integer columns.
                pr_Retorno(rx).Lanatu = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("LANATU").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("LANATU").ToString, 0), Integer)
                pr_Retorno(rx).Codvend = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("CODVEND").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("CODVEND").ToString, 0), Integer)
                pr_Retorno(rx).Codrepcom = CType(IIf(p_Entrada.Tables(0).Rows(rx).Item("CODREPCOM").ToString <> "", p_Entrada.Tables(0).Rows(rx).Item("CODREPCOM").ToString, 0), Integer)

            Next
        Catch ex As Exception
            Throw ex
        End Try

        ' A new list is built on every call, so two queries never hand out the same list object.
        Return pr_Retorno

    End Function

    ''' <summary>
    ''' Doubles every single quote so a value stays inside its '...' literal; for example a'b
    ''' becomes a''b. Nothing is returned unchanged, and VB string concatenation turns it into
    ''' an empty literal ''.
    ''' </summary>
    Private Function fnSqlTexto(ByVal p_strValor As String) As String
        If p_strValor Is Nothing Then Return p_strValor
        ' Replace doubles each quote on its own, so two adjacent quotes become four. The result is
        ' correct only inside exactly one pair of quotes, which is how every use in this class
        ' wraps it.
        Return p_strValor.Replace("'", "''")
    End Function
#End Region

    ''' <summary>
    ''' Calls the shared Dados.sbLimpaSubConexoes with p_strIdConexao and p_blnAutoFechar only
    ''' while objDados is set; any error it raises is ignored.
    ''' </summary>
    Sub sbLimparSubConexoes(p_strIdConexao As String, p_blnAutoFechar As Boolean) Implements IDuplicata.sbLimparSubConexoes

        Try

            ' The shared method is called through the type, so checking objDados only decides
            ' whether the call is made. Nothing here ties p_strIdConexao to the connection id
            ' given to the constructor.
            If Me.objDados IsNot Nothing Then Dados.sbLimpaSubConexoes(p_strIdConexao, p_blnAutoFechar)

        Catch ex As Exception

        End Try

    End Sub
End Class
