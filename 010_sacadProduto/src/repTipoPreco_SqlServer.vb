Option Strict Off
Option Explicit On

Imports BancoDados.Dados.enmTipoBanco
Imports BancoDados.ExcecaoBancoDados.enmCodigoExecao

''' <summary>
''' Values are written into the SQL text rather than passed as parameters: integers as digits,
''' decimals through invariant-culture formatting, and strings in single quotes after fnTrataTexto
''' doubles their apostrophes.
''' </summary>
Friend Class repTipoPreco_SqlServer
    Implements ITipoPreco

#Region "Variáveis Locais"

    ''' <summary>
    ''' Connection wrapper created by the constructor; every query, write, commit, rollback and
    ''' close goes through it.
    ''' </summary>
    Dim objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the current call; each method rebuilds it from scratch before executing, so
    ''' after a call it holds only the last statement built.
    ''' </summary>
    Dim Comando As String
    ''' <summary>
    ''' Result of the last query, assigned by each fnConsulta method before it is returned; the list
    ''' handed to the caller is the same object this field holds until the next query replaces it.
    ''' </summary>
    Dim Retorno As List(Of basTipoPreco)

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Connects with the default settings of BancoDados.Dados; any error from that constructor
    ''' reaches the caller.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    ''' <summary>
    ''' Connects with explicit server, database, credentials and connection id, always passing the
    ''' SqlServer bank type, since this class builds T-SQL such as Top and WITH(NOLOCK).
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection and swallows any failure, so a failing close, or a call on an already
    ''' closed connection, never raises an exception to the caller.
    ''' </summary>
    Public Sub Dispose() Implements ITipoPreco.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns every row of TBMATTP; when the data layer reports RegistroNaoEncontrado, the result
    ''' is an empty list rather than an exception, so callers can test Count.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basTipoPreco) Implements ITipoPreco.fnConsultaTodos

        Try

            ' fnMontaRetorno reads the columns by name, so their order here is free, but each name
            ' must be present in the result or the mapping throws.
            Comando = "Select" & vbNewLine
            Comando = Comando & " TIPO," & vbNewLine
            Comando = Comando & " EMPRESA," & vbNewLine
            Comando = Comando & " PERCDESC," & vbNewLine
            Comando = Comando & " QTDUNID," & vbNewLine
            Comando = Comando & " UND," & vbNewLine
            Comando = Comando & " TIPOZERADO," & vbNewLine
            Comando = Comando & " CAMPOLIVRE1," & vbNewLine
            Comando = Comando & " CAMPOLIVRE2," & vbNewLine
            Comando = Comando & " STTR," & vbNewLine
            Comando = Comando & " DTINC," & vbNewLine
            Comando = Comando & " HRINC," & vbNewLine
            Comando = Comando & " DTATU," & vbNewLine
            Comando = Comando & " HRATU," & vbNewLine
            Comando = Comando & " TIPOPADRAO," & vbNewLine
            Comando = Comando & " STATUSCALCES," & vbNewLine
            Comando = Comando & " STATUSVERTIS" & vbNewLine
            Comando = Comando & " From" & vbNewLine
            ' WITH(NOLOCK) reads without taking shared locks, so rows that other sessions are
            ' still changing may appear in their uncommitted state.
            Comando = Comando & " TBMATTP WITH(NOLOCK)"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch excecao As BancoDados.ExcecaoBancoDados
            ' Only the not-found code becomes an empty list; any other BancoDados error is
            ' rethrown as a plain Exception whose message is the code and the text joined by " -
            ' ", so callers receive Exception rather than ExcecaoBancoDados.
            If excecao.Codigo = RegistroNaoEncontrado Then
                Retorno = New List(Of basTipoPreco)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Same query as the unlimited overload with Top p_intLimite added; there is no Order By, so
    ''' SQL Server decides which rows fill the limit.
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basTipoPreco) Implements ITipoPreco.fnConsultaTodos

        Try

            ' The limit is written into the text as digits, e.g. 50 gives "Select Top 50"; a limit
            ' of 0 returns no rows, and SQL Server rejects a negative one.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando = Comando & " TIPO," & vbNewLine
            Comando = Comando & " EMPRESA," & vbNewLine
            Comando = Comando & " PERCDESC," & vbNewLine
            Comando = Comando & " QTDUNID," & vbNewLine
            Comando = Comando & " UND," & vbNewLine
            Comando = Comando & " TIPOZERADO," & vbNewLine
            Comando = Comando & " CAMPOLIVRE1," & vbNewLine
            Comando = Comando & " CAMPOLIVRE2," & vbNewLine
            Comando = Comando & " STTR," & vbNewLine
            Comando = Comando & " DTINC," & vbNewLine
            Comando = Comando & " HRINC," & vbNewLine
            Comando = Comando & " DTATU," & vbNewLine
            Comando = Comando & " HRATU," & vbNewLine
            Comando = Comando & " TIPOPADRAO," & vbNewLine
            Comando = Comando & " STATUSCALCES," & vbNewLine
            Comando = Comando & " STATUSVERTIS" & vbNewLine
            Comando = Comando & " From" & vbNewLine
            Comando = Comando & " TBMATTP WITH(NOLOCK)"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = RegistroNaoEncontrado Then
                Retorno = New List(Of basTipoPreco)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Returns every price type of company p_intEmpresa, with the same empty-list handling when
    ''' nothing matches.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basTipoPreco) Implements ITipoPreco.fnConsultaEmpresa

        Try

            Comando = "Select" & vbNewLine
            Comando = Comando & " TIPO," & vbNewLine
            Comando = Comando & " EMPRESA," & vbNewLine
            Comando = Comando & " PERCDESC," & vbNewLine
            Comando = Comando & " QTDUNID," & vbNewLine
            Comando = Comando & " UND," & vbNewLine
            Comando = Comando & " TIPOZERADO," & vbNewLine
            Comando = Comando & " CAMPOLIVRE1," & vbNewLine
            Comando = Comando & " CAMPOLIVRE2," & vbNewLine
            Comando = Comando & " STTR," & vbNewLine
            Comando = Comando & " DTINC," & vbNewLine
            Comando = Comando & " HRINC," & vbNewLine
            Comando = Comando & " DTATU," & vbNewLine
            Comando = Comando & " HRATU," & vbNewLine
            Comando = Comando & " TIPOPADRAO," & vbNewLine
            Comando = Comando & " STATUSCALCES," & vbNewLine
            Comando = Comando & " STATUSVERTIS" & vbNewLine
            Comando = Comando & " From" & vbNewLine
            Comando = Comando & " TBMATTP WITH(NOLOCK)" & vbNewLine
            Comando = Comando & " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = RegistroNaoEncontrado Then
                Retorno = New List(Of basTipoPreco)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Company filter combined with a Top limit; as in the other limited query, the rows chosen are
    ''' not ordered.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basTipoPreco) Implements ITipoPreco.fnConsultaEmpresa

        Try

            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando = Comando & " TIPO," & vbNewLine
            Comando = Comando & " EMPRESA," & vbNewLine
            Comando = Comando & " PERCDESC," & vbNewLine
            Comando = Comando & " QTDUNID," & vbNewLine
            Comando = Comando & " UND," & vbNewLine
            Comando = Comando & " TIPOZERADO," & vbNewLine
            Comando = Comando & " CAMPOLIVRE1," & vbNewLine
            Comando = Comando & " CAMPOLIVRE2," & vbNewLine
            Comando = Comando & " STTR," & vbNewLine
            Comando = Comando & " DTINC," & vbNewLine
            Comando = Comando & " HRINC," & vbNewLine
            Comando = Comando & " DTATU," & vbNewLine
            Comando = Comando & " HRATU," & vbNewLine
            Comando = Comando & " TIPOPADRAO," & vbNewLine
            Comando = Comando & " STATUSCALCES," & vbNewLine
            Comando = Comando & " STATUSVERTIS" & vbNewLine
            Comando = Comando & " From" & vbNewLine
            Comando = Comando & " TBMATTP WITH(NOLOCK)" & vbNewLine
            Comando = Comando & " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = RegistroNaoEncontrado Then
                Retorno = New List(Of basTipoPreco)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Looks up rows by the TIPO and EMPRESA pair, the same pair sbAlterar uses in its Where
    ''' clause, so it fetches the row an update would touch.
    ''' </summary>
    Public Function fnConsulta01(p_intTipo As Integer, p_intEmpresa As Integer) As List(Of basTipoPreco) Implements ITipoPreco.fnConsulta01

        Try

            Comando = "Select" & vbNewLine
            Comando = Comando & " TIPO," & vbNewLine
            Comando = Comando & " EMPRESA," & vbNewLine
            Comando = Comando & " PERCDESC," & vbNewLine
            Comando = Comando & " QTDUNID," & vbNewLine
            Comando = Comando & " UND," & vbNewLine
            Comando = Comando & " TIPOZERADO," & vbNewLine
            Comando = Comando & " CAMPOLIVRE1," & vbNewLine
            Comando = Comando & " CAMPOLIVRE2," & vbNewLine
            Comando = Comando & " STTR," & vbNewLine
            Comando = Comando & " DTINC," & vbNewLine
            Comando = Comando & " HRINC," & vbNewLine
            Comando = Comando & " DTATU," & vbNewLine
            Comando = Comando & " HRATU," & vbNewLine
            Comando = Comando & " TIPOPADRAO," & vbNewLine
            Comando = Comando & " STATUSCALCES," & vbNewLine
            Comando = Comando & " STATUSVERTIS" & vbNewLine
            Comando = Comando & " From" & vbNewLine
            Comando = Comando & " TBMATTP WITH(NOLOCK)" & vbNewLine
            Comando = Comando & " Where" & vbNewLine
            Comando = Comando & " TIPO = " & p_intTipo & vbNewLine
            Comando = Comando & " And EMPRESA = " & p_intEmpresa & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = RegistroNaoEncontrado Then
                Retorno = New List(Of basTipoPreco)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' A String second argument selects this overload and an Integer one selects the TIPO lookup
    ''' above; this one filters by company and the STATUSCALCES value.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strStatuscalces As String) As List(Of basTipoPreco) Implements ITipoPreco.fnConsulta01

        Try

            Comando = "Select" & vbNewLine
            Comando = Comando & " TIPO," & vbNewLine
            Comando = Comando & " EMPRESA," & vbNewLine
            Comando = Comando & " PERCDESC," & vbNewLine
            Comando = Comando & " QTDUNID," & vbNewLine
            Comando = Comando & " UND," & vbNewLine
            Comando = Comando & " TIPOZERADO," & vbNewLine
            Comando = Comando & " CAMPOLIVRE1," & vbNewLine
            Comando = Comando & " CAMPOLIVRE2," & vbNewLine
            Comando = Comando & " STTR," & vbNewLine
            Comando = Comando & " DTINC," & vbNewLine
            Comando = Comando & " HRINC," & vbNewLine
            Comando = Comando & " DTATU," & vbNewLine
            Comando = Comando & " HRATU," & vbNewLine
            Comando = Comando & " TIPOPADRAO," & vbNewLine
            Comando = Comando & " STATUSCALCES," & vbNewLine
            Comando = Comando & " STATUSVERTIS" & vbNewLine
            Comando = Comando & " From" & vbNewLine
            Comando = Comando & " TBMATTP WITH(NOLOCK)" & vbNewLine
            Comando = Comando & " Where" & vbNewLine
            Comando = Comando & " EMPRESA = " & p_intEmpresa & vbNewLine
            ' The status text is wrapped in single quotes after fnTrataTexto doubles any
            ' apostrophe inside it, e.g. A'B is sent as 'A''B'.
            Comando = Comando & " And StatusCalces = '" & fnTrataTexto(p_strStatuscalces) & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = RegistroNaoEncontrado Then
                Retorno = New List(Of basTipoPreco)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Mirrors the STATUSCALCES overload of fnConsulta01 but matches the STATUSVERTIS column
    ''' instead.
    ''' </summary>
    Public Function fnConsulta02(p_intEmpresa As Integer,
                                p_strStatusvertis As String) As List(Of basTipoPreco) Implements ITipoPreco.fnConsulta02

        Try

            Comando = "Select" & vbNewLine
            Comando = Comando & " TIPO," & vbNewLine
            Comando = Comando & " EMPRESA," & vbNewLine
            Comando = Comando & " PERCDESC," & vbNewLine
            Comando = Comando & " QTDUNID," & vbNewLine
            Comando = Comando & " UND," & vbNewLine
            Comando = Comando & " TIPOZERADO," & vbNewLine
            Comando = Comando & " CAMPOLIVRE1," & vbNewLine
            Comando = Comando & " CAMPOLIVRE2," & vbNewLine
            Comando = Comando & " STTR," & vbNewLine
            Comando = Comando & " DTINC," & vbNewLine
            Comando = Comando & " HRINC," & vbNewLine
            Comando = Comando & " DTATU," & vbNewLine
            Comando = Comando & " HRATU," & vbNewLine
            Comando = Comando & " TIPOPADRAO," & vbNewLine
            Comando = Comando & " STATUSCALCES," & vbNewLine
            Comando = Comando & " STATUSVERTIS" & vbNewLine
            Comando = Comando & " From" & vbNewLine
            Comando = Comando & " TBMATTP WITH(NOLOCK)" & vbNewLine
            Comando = Comando & " Where" & vbNewLine
            Comando = Comando & " EMPRESA = " & p_intEmpresa & vbNewLine
            Comando = Comando & " And StatusVertis = '" & fnTrataTexto(p_strStatusvertis) & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = RegistroNaoEncontrado Then
                Retorno = New List(Of basTipoPreco)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Overwrites every non-key column of the row identified by p_TipoPreco.Tipo and .Empresa; TIPO
    ''' and EMPRESA are never changed here, so moving a row to another type or company takes an
    ''' insert.
    ''' </summary>
    Public Sub sbAlterar(p_TipoPreco As basTipoPreco) Implements ITipoPreco.sbAlterar

        Comando = "Update TBMATTP SET"
        ' Invariant culture writes decimals with a dot, e.g. 12.5 stays 12.5 even under a pt-BR
        ' thread culture, which would produce 12,5 and split the value at the comma inside the SET
        ' list.
        Comando = Comando & " PERCDESC = " & Convert.ToString(p_TipoPreco.Percdesc, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando = Comando & " QTDUNID = " & Convert.ToString(p_TipoPreco.Qtdunid, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando = Comando & " UND = '" & fnTrataTexto(p_TipoPreco.Und) & "',"
        Comando = Comando & " TIPOZERADO = '" & fnTrataTexto(p_TipoPreco.Tipozerado) & "',"
        Comando = Comando & " CAMPOLIVRE1 = '" & fnTrataTexto(p_TipoPreco.Campolivre1) & "',"
        ' CAMPOLIVRE2 and STTR are written without quotes, as numeric literals in their default
        ' string form, unlike the quoted text columns around them.
        Comando = Comando & " CAMPOLIVRE2 = " & p_TipoPreco.Campolivre2 & ","
        Comando = Comando & " STTR = " & p_TipoPreco.Sttr & ","
        Comando = Comando & " DTINC = '" & fnTrataTexto(p_TipoPreco.Dtinc) & "',"
        Comando = Comando & " HRINC = '" & fnTrataTexto(p_TipoPreco.Hrinc) & "',"
        Comando = Comando & " DTATU = '" & fnTrataTexto(p_TipoPreco.Dtatu) & "',"
        Comando = Comando & " HRATU = '" & fnTrataTexto(p_TipoPreco.Hratu) & "',"
        Comando = Comando & " TIPOPADRAO = '" & fnTrataTexto(p_TipoPreco.Tipopadrao) & "',"
        Comando = Comando & " STATUSCALCES = '" & fnTrataTexto(p_TipoPreco.Statuscalces) & "',"
        Comando = Comando & " STATUSVERTIS = '" & fnTrataTexto(p_TipoPreco.Statusvertis) & "',"
        ' Every SET item ends with a comma, and this drops the last one, so "STATUSVERTIS = 'X',"
        ' ends as "STATUSVERTIS = 'X'" before the Where clause is appended.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando = Comando & " Where"
        ' TIPO and EMPRESA select the row; if no row matches, the UPDATE itself changes nothing.
        Comando = Comando & " TIPO = " & p_TipoPreco.Tipo
        Comando = Comando & " And EMPRESA = " & p_TipoPreco.Empresa

        Try
            objDados.sbExecutaComando(Comando)
            ' The commit runs only after the statement succeeds; if either step raises a
            ' BancoDados error, control moves to the rollback below.
            objDados.sbFazCommit()
        Catch excecao As BancoDados.ExcecaoBancoDados
            ' Rollback failures are swallowed, so the error reported is the original database
            ' error and not the rollback's.
            Try
                objDados.sbFazRollback()
            Catch
            End Try

            ' A RegistroNaoEncontrado error is swallowed here, so the caller sees a normal return
            ' after the rollback; any other code is rethrown as "code - message".
            If excecao.Codigo <> RegistroNaoEncontrado Then
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch excecao As Exception
            Throw excecao
        End Try

    End Sub

    ''' <summary>
    ''' Adds one row with all sixteen columns taken from p_TipoPreco, including the TIPO and EMPRESA
    ''' pair, then commits.
    ''' </summary>
    Public Sub sbInserir(p_TipoPreco As basTipoPreco) Implements ITipoPreco.sbInserir

        Comando = "Insert Into TBMATTP ("
        Comando = Comando & " TIPO,"
        Comando = Comando & " EMPRESA,"
        Comando = Comando & " PERCDESC,"
        Comando = Comando & " QTDUNID,"
        Comando = Comando & " UND,"
        Comando = Comando & " TIPOZERADO,"
        Comando = Comando & " CAMPOLIVRE1,"
        Comando = Comando & " CAMPOLIVRE2,"
        Comando = Comando & " STTR,"
        Comando = Comando & " DTINC,"
        Comando = Comando & " HRINC,"
        Comando = Comando & " DTATU,"
        Comando = Comando & " HRATU,"
        Comando = Comando & " TIPOPADRAO,"
        Comando = Comando & " STATUSCALCES,"
        Comando = Comando & " STATUSVERTIS,"
        ' Replaces the trailing comma of the column list with the closing parenthesis, e.g.
        ' "...STATUSVERTIS," becomes "...STATUSVERTIS)"; the values list is closed the same way at
        ' its end.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando = Comando & " Values ("
        ' Values follow the same order as the column list above; reordering one list without the
        ' other would store data in the wrong columns.
        Comando = Comando & p_TipoPreco.Tipo & ","
        Comando = Comando & p_TipoPreco.Empresa & ","
        Comando = Comando & Convert.ToString(p_TipoPreco.Percdesc, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando = Comando & Convert.ToString(p_TipoPreco.Qtdunid, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Und) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Tipozerado) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Campolivre1) & "',"
        Comando = Comando & p_TipoPreco.Campolivre2 & ","
        Comando = Comando & p_TipoPreco.Sttr & ","
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Dtinc) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Hrinc) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Dtatu) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Hratu) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Tipopadrao) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Statuscalces) & "',"
        Comando = Comando & "'" & fnTrataTexto(p_TipoPreco.Statusvertis) & "',"
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            ' As in sbAlterar, the commit happens only after a successful execute.
            objDados.sbFazCommit()
        Catch excecao As BancoDados.ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch
            End Try
            ' Unlike sbAlterar, this rethrows every BancoDados error after the rollback attempt,
            ' RegistroNaoEncontrado included.
            Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
        Catch excecao As Exception
            Throw excecao
        End Try

    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Maps the first table of the DataSet to a list of basTipoPreco, one per row and in row order;
    ''' an empty table gives an empty list, and a DataSet with no tables throws.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basTipoPreco)

        Try
            ' For TIPO, EMPRESA, PERCDESC, QTDUNID, CAMPOLIVRE2 and STTR, IIf substitutes 0 when
            ' the text is empty, as it is for DBNull; otherwise the text is assigned, and Option
            ' Strict Off converts it to the property's type. A row with TIPO 3 and CAMPOLIVRE2
            ' NULL gives Tipo 3 and Campolivre2 0. Text columns are taken with ToString, so NULL
            ' becomes an empty string.
            fnMontaRetorno = (From Registro In p_dtsEntrada.Tables(0).Rows
                              Select Registro).Cast(Of DataRow).Select(Function(Registro) New basTipoPreco With {.Tipo = IIf(Registro("TIPO").ToString <> "", Registro("TIPO").ToString, 0),
                                                                                                                 .Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0),
                                                                                                                 .Percdesc = IIf(Registro("PERCDESC").ToString <> "", Registro("PERCDESC").ToString, 0),
                                                                                                                 .Qtdunid = IIf(Registro("QTDUNID").ToString <> "", Registro("QTDUNID").ToString, 0),
                                                                                                                 .Und = Registro("UND").ToString,
                                                                                                                 .Tipozerado = Registro("TIPOZERADO").ToString,
                                                                                                                 .Campolivre1 = Registro("CAMPOLIVRE1").ToString,
                                                                                                                .Campolivre2 = IIf(Registro("CAMPOLIVRE2").ToString <> "", Registro("CAMPOLIVRE2").ToString, 0),
                                                                                                                .Sttr = IIf(Registro("STTR").ToString <> "", Registro("STTR").ToString, 0),
                                                                                                                .Dtinc = Registro("DTINC").ToString,
                                                                                                                .Hrinc = Registro("HRINC").ToString,
                                                                                                                .Dtatu = Registro("DTATU").ToString,
                                                                                                                .Hratu = Registro("HRATU").ToString,
                                                                                                                .Tipopadrao = Registro("TIPOPADRAO").ToString,
                                                                                                                 .Statuscalces = Registro("STATUSCALCES").ToString,
                                                                                                                 .Statusvertis = Registro("STATUSVERTIS").ToString}).ToList
        Catch excecao As Exception
            Throw excecao
        End Try

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a single-quoted SQL literal, e.g. A'B
    ''' becomes A''B; callers add the surrounding quotes themselves.
    ''' </summary>
    Private Function fnTrataTexto(p_strTexto As String) As String
        Return Replace(p_strTexto, "'", "''")
    End Function

#End Region

End Class
