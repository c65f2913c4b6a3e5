' Maps TBSNF rows to basStatusNotaFiscal objects and back through one shared list, strColunas,
' whose entries serve as table columns, as property names for CallByName and, with "@" added, as
' parameter names. Every lookup goes through fnConsulta, which adds an optional TOP, the caller's
' filter and a fixed order, then hands the DataSet to fnMontaRetorno. Inserts and updates take
' their parameters from fnParametros. They commit on success, or roll back and rethrow on any
' failure. Adding a column means adding it to strColunas and giving basStatusNotaFiscal a property
' of the same name.
Imports BancoDados

''' <summary>
''' Reads and writes the invoice status rows (TBSNF) on SQL Server. Every value goes to the server as a parameter; a
''' lookup without rows gives an empty list.
''' </summary>
Friend Class repStatusNotaFiscal_SqlServer
    Implements IStatusNotaFiscal

    ''' <summary>
    ''' The one database connection for this instance. Reads, writes, commit and rollback all run on
    ''' it, and Dispose closes it.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' Each query, insert or update overwrites this, so it holds only the most recent statement
    ''' text.
    ''' </summary>
    Private Comando As String

    ''' <summary>The columns of TBSNF; each is also the name of the basStatusNotaFiscal property that holds it.</summary>
    Private Shared ReadOnly strColunas() As String = {"EMPRESA", "TPMOV", "NUMNF", "SERIENF", "TMHNF", "NUMSL", "SERSELO", "VALORNF",
        "DTPROC", "NUMDOC", "PRIMITEM", "ULTITEM", "QTDITENS", "TAMDESCR", "STATUS", "DTINC", "HRINC", "DTATU", "HRATU"}

    ''' <summary>
    ''' Uses the connection defaults of Dados. A failure while opening is rethrown to the caller.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The database type is fixed as SqlServer here. Only the server, database, credentials and
    ''' connection id come from the caller.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Errors raised while closing are swallowed, so Dispose never throws.
    ''' </summary>
    Public Sub Dispose() Implements IStatusNotaFiscal.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub

    Private Function fnConsulta(p_strFiltro As String, p_dicParametros As Dictionary(Of String, Object), Optional p_intLimite As Integer = 0) As List(Of basStatusNotaFiscal)
        Try
            ' With limit 5 and filter "1 = 1" this gives "Select TOP 5 EMPRESA, TPMOV, ..., HRATU
            ' From TBSNF Where 1 = 1 Order By EMPRESA, TPMOV, NUMDOC". A limit of 0 or less omits
            ' TOP.
            Comando = "Select " & IIf(p_intLimite > 0, "TOP " & p_intLimite & " ", "") & String.Join(", ", strColunas) & " From TBSNF Where " & p_strFiltro & " Order By EMPRESA, TPMOV, NUMDOC"
            Return fnMontaRetorno(objDados.fnExecutaComando(Comando, p_dicParametros))
        Catch exBanco As ExcecaoBancoDados
            ' Other ExcecaoBancoDados errors are rethrown with their type intact. Exceptions of
            ' any other type are not caught here.
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return New List(Of basStatusNotaFiscal)
            Throw exBanco
        End Try
    End Function

    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basStatusNotaFiscal)
        Dim lstRetorno As New List(Of basStatusNotaFiscal)
        For Each Registro As DataRow In p_dtsEntrada.Tables(0).Rows
            Dim objStatus As New basStatusNotaFiscal
            For Each strColuna As String In strColunas
                ' A NULL column is skipped, so that property keeps its default from New.
                ' CallByName assigns late-bound and converts the value to the property's type. A
                ' column without a property of the same name throws.
                If Not IsDBNull(Registro.Item(strColuna)) Then CallByName(objStatus, strColuna, CallType.Let, Registro.Item(strColuna))
            Next
            lstRetorno.Add(objStatus)
        Next
        Return lstRetorno
    End Function

    Private Function fnParametros(p_objStatus As basStatusNotaFiscal) As Dictionary(Of String, Object)
        Dim dicRetorno As New Dictionary(Of String, Object)
        For Each strColuna As String In strColunas
            ' Every column becomes a parameter, for example VALORNF becomes "@VALORNF" holding the
            ' object's VALORNF value.
            dicRetorno.Add("@" & strColuna, CallByName(p_objStatus, strColuna, CallType.Get))
        Next
        Return dicRetorno
    End Function

    Public Function fnConsultaTodos() As List(Of basStatusNotaFiscal) Implements IStatusNotaFiscal.fnConsultaTodos
        ' fnConsulta always writes " Where ", so a filter is required, and "1 = 1" matches every
        ' row.
        Return fnConsulta("1 = 1", New Dictionary(Of String, Object))
    End Function

    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basStatusNotaFiscal) Implements IStatusNotaFiscal.fnConsultaTodos
        Return fnConsulta("1 = 1", New Dictionary(Of String, Object), p_intLimite)
    End Function

    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basStatusNotaFiscal) Implements IStatusNotaFiscal.fnConsultaEmpresa
        Return fnConsulta("EMPRESA = @EMPRESA", New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}})
    End Function

    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basStatusNotaFiscal) Implements IStatusNotaFiscal.fnConsultaEmpresa
        Return fnConsulta("EMPRESA = @EMPRESA", New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}}, p_intLimite)
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer) As List(Of basStatusNotaFiscal) Implements IStatusNotaFiscal.fnConsulta01
        Return fnConsulta("EMPRESA = @EMPRESA And TPMOV = @TPMOV", New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@TPMOV", p_intTpmov}})
    End Function

    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_strNumnf As String, p_strSerienf As String, p_intNumdoc As Integer, p_strStatus As String) As List(Of basStatusNotaFiscal) Implements IStatusNotaFiscal.fnConsulta01
        Return fnConsulta("EMPRESA = @EMPRESA And TPMOV = @TPMOV And NUMNF = @NUMNF And SERIENF = @SERIENF And NUMDOC = @NUMDOC And STATUS = @STATUS",
                          New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@TPMOV", p_intTpmov}, {"@NUMNF", p_strNumnf},
                                                                  {"@SERIENF", p_strSerienf}, {"@NUMDOC", p_intNumdoc}, {"@STATUS", p_strStatus}})
    End Function

    Public Function fnConsulta02(p_intEmpresa As Integer, p_intNumDoc As Long) As List(Of basStatusNotaFiscal) Implements IStatusNotaFiscal.fnConsulta02
        Return fnConsulta("EMPRESA = @EMPRESA And NUMDOC = @NUMDOC", New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMDOC", p_intNumDoc}})
    End Function

    ''' <summary>Updates the row of the company, movement type, number and series; no such row raises the "no row" error (23).</summary>
    Public Sub sbAlterar(p_StatusNotaFiscal As basStatusNotaFiscal) Implements IStatusNotaFiscal.sbAlterar
        Try
            Dim dicParametros As Dictionary(Of String, Object) = fnParametros(p_StatusNotaFiscal)
            ' The result is discarded. This Select runs only so that a missing key raises the "no
            ' row" error before any Update is sent.
            objDados.fnExecutaComando("Select EMPRESA From TBSNF Where EMPRESA = @EMPRESA And TPMOV = @TPMOV And NUMNF = @NUMNF And SERIENF = @SERIENF", dicParametros)
            ' Skip(4) leaves out EMPRESA, TPMOV, NUMNF and SERIENF, giving "TMHNF = @TMHNF, NUMSL
            ' = @NUMSL, ...". The key columns are never changed, and they must stay the first four
            ' entries of strColunas.
            Comando = "Update TBSNF Set " & String.Join(", ", strColunas.Skip(4).Select(Function(strColuna) strColuna & " = @" & strColuna)) &
                      " Where EMPRESA = @EMPRESA And TPMOV = @TPMOV And NUMNF = @NUMNF And SERIENF = @SERIENF"
            objDados.sbExecutaComando(Comando, dicParametros)
            objDados.sbFazCommit()
        Catch ex As Exception
            ' This also runs when the existence check fails, so a missing row rolls back before
            ' the error reaches the caller.
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

    Public Sub sbInserir(p_StatusNotaFiscal As basStatusNotaFiscal) Implements IStatusNotaFiscal.sbInserir
        Try
            ' Produces "Insert Into TBSNF (EMPRESA, TPMOV, ...) Values (@EMPRESA, @TPMOV, ...)",
            ' writing all 19 columns.
            Comando = "Insert Into TBSNF (" & String.Join(", ", strColunas) & ") Values (@" & String.Join(", @", strColunas) & ")"
            objDados.sbExecutaComando(Comando, fnParametros(p_StatusNotaFiscal))
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

End Class
