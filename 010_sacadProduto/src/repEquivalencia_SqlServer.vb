' Reads and writes rows of TBMATEQ for one company on SQL Server. Each row links an item code
' (CODITEM) to an equivalent code (CODEQUIV) of a given TIPO and carries units, prices, tax and
' grouping data. Every query method builds its SQL text in the shared Comando field, runs it
' through the Dados connection held by the instance, and passes the first table of the result to
' one of three mappers that turn rows into basEquivalencia or basEquivalenciaEstoque objects. A
' not-found report from the data layer becomes an empty list or zero, and any other database error
' is rethrown as a plain Exception carrying its code and message. The write methods change
' TBMATEQ, mark the item's TBMAT row PENDENTE, commit, and then write audit logs and TBMATEX
' markers. Comando, the result lists and the location fields are overwritten by every call, so one
' instance must not run two calls at the same time.
Imports BancoDados


''' <summary>
''' All members work through the single objDados held here. Queries, updates, commits and rollbacks
''' requested by any method of one instance therefore act on the same connection, and a commit
''' issued by one method also makes permanent whatever earlier statements were sent on it.
''' </summary>
Friend Class repEquivalencia_SqlServer
    Implements IEquivalencia

    ''' <summary>
    ''' Connection wrapper from BancoDados, created by a constructor and exposed unchanged through
    ''' Conexao. Dispose is the only member that asks it to close.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' SQL text under construction. Every method reassigns it from scratch before appending, so its
    ''' content is only meaningful during one call, and a second call on the same instance replaces
    ''' it.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds the result of the basEquivalencia queries. The mappers build a new list on every call,
    ''' so a list already handed to a caller is not changed by later calls, but this field only
    ''' keeps the latest one.
    ''' </summary>
    Private Retorno As List(Of basEquivalencia)
    ''' <summary>
    ''' Plays the same role as Retorno for the queries that return basEquivalenciaEstoque, including
    ''' the ones that join TBMAT for stock and cost columns.
    ''' </summary>
    Private RetornoComEstoque As List(Of basEquivalenciaEstoque)
    ''' <summary>
    ''' Row-count helper created with the connection. Only sbInserir uses it, adding one to the
    ''' stored count for TBMATEQ after a successful insert and commit.
    ''' </summary>
    Private objQtdREgTabelas As sa_glo_QtdRegTabelas.negQtdRegTabelas
    ''' <summary>
    ''' Subquery text that lists the item codes linked to one stock location. Each location-filtered
    ''' method rebuilds it immediately before use and splices it into an IN ( ) clause, so a stale
    ''' value from a previous call never reaches a statement.
    ''' </summary>
    Private strSubEstoque As String
    ''' <summary>
    ''' Company saved by the location-filtered methods. The Integer parameter is converted to text
    ''' when it is assigned here.
    ''' </summary>
    Private strEmpresa As String
    ''' <summary>
    ''' Location identifier saved by the location-filtered methods, kept as the text the caller
    ''' passed.
    ''' </summary>
    Private strLocalidade As String
    Private retornoBanco As DataSet

    ''' <summary>
    ''' Builds the connection with the parameterless Dados constructor, so the connection details
    ''' come from that class and not from the caller. No query runs during construction.
    ''' </summary>
    Sub New()
        Try
            ' The Dados object must exist before any method runs, because every query and write
            ' dereferences objDados without a null check.
            objDados = New Dados
            objQtdREgTabelas = New sa_glo_QtdRegTabelas.negQtdRegTabelas
        Catch ex As Exception
            ' A construction failure is passed on to the caller, and no partially built repository
            ' is returned.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the repository on an explicit connection. Server, database, user, password, database
    ''' type and connection id are passed unchanged to Dados.
    ''' </summary>
    Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
      ByVal p_strSenha As String, ByVal p_intTipoBanco As Dados.enmTipoBanco, ByVal p_intIdConexao As Integer)
        Try
            ' Only the Dados object depends on the arguments. The row-count helper on the next
            ' line is built the same way in both constructors.
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
            objQtdREgTabelas = New sa_glo_QtdRegTabelas.negQtdRegTabelas
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Destrutor
    ''' </summary>
    ''' <remarks>Desenvolvimento: 31/12/2008
    ''' </remarks>
    Public Sub Dispose() Implements IEquivalencia.Dispose
        ' Closes the connection. Any error while closing is swallowed, so Dispose never throws,
        ' even after a failed operation or a second call.
        Try
            objDados.sbFechaBanco()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 01/01/2009
    ''' 		Alterado em 05/03/2009</remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As List(Of basEquivalencia) Implements IEquivalencia.fnConsulta01

        ' Lists every TBMATEQ row of the company with no filter on TIPO or DISPON, so unavailable
        ' rows and every price type are returned. The company is concatenated as an Integer, so it
        ' always renders as plain digits in the text.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        ' WITH(NOLOCK) reads without waiting for locks held by open write transactions. Rows from
        ' changes that are not yet committed can therefore appear in the result, and rows being
        ' changed can be missed.
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa

        Try
            ' The DataSet goes straight into fnMontaRetorno, which reads columns by name. Removing
            ' or renaming a selected column, including VALATACADO, QTDATACADO or PERCVALATACADO,
            ' makes the mapper fail at run time rather than when the SQL is built.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            ' A not-found code means no row matched. The method then returns an empty list instead
            ' of Nothing, so callers can loop over the result without a null check.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                ' Any other database error loses its type here. The caller receives a plain
                ' Exception whose message is the code and the text joined by " - ", for example "5
                ' - message".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' Returns either the mapped rows or the empty list set by the not-found branch. Every
        ' other outcome has already left the method through an exception.
        Return Retorno

    End Function

    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 01/01/2009
    ''' 		Alterado em 05/03/2009</remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer,
                          ByVal p_strCodequivInicial As String,
                          ByVal p_strCodequivFinal As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsulta01

        ' Same columns as the company-wide query, but each piece ends in vbCrLf, so the statement
        ' text is multi-line. SQL Server treats the line breaks as ordinary whitespace.
        Comando = "Select" & vbCrLf
        Comando += " EMPRESA," & vbCrLf
        Comando += " CODEQUIV," & vbCrLf
        Comando += " TIPO," & vbCrLf
        Comando += " CODITEM," & vbCrLf
        Comando += " UNDITEM," & vbCrLf
        Comando += " QTDUND," & vbCrLf
        Comando += " VALOR," & vbCrLf
        Comando += " PERVALOR," & vbCrLf
        Comando += " NIVEL," & vbCrLf
        Comando += " DTIPROM," & vbCrLf
        Comando += " DTFPROM," & vbCrLf
        Comando += " PRCPROM," & vbCrLf
        Comando += " STTR," & vbCrLf
        Comando += " DSCITEM," & vbCrLf
        Comando += " GRPITEM," & vbCrLf
        Comando += " GRPITEM2," & vbCrLf
        Comando += " GRPITEM3," & vbCrLf
        Comando += " GRPITEM4," & vbCrLf
        Comando += " ULTCFORN," & vbCrLf
        Comando += " RAZFORNEC," & vbCrLf
        Comando += " CODREF," & vbCrLf
        Comando += " DISPON," & vbCrLf
        Comando += " IPI," & vbCrLf
        Comando += " CLASFISCAL," & vbCrLf
        Comando += " SITTRIB," & vbCrLf
        Comando += " PERCISEN," & vbCrLf
        Comando += " CODICMSS," & vbCrLf
        Comando += " PERCOMIS," & vbCrLf
        Comando += " PERDESC," & vbCrLf
        Comando += " FOTO," & vbCrLf
        Comando += " MENSAGEM," & vbCrLf
        Comando += " TEMAUTLD," & vbCrLf
        Comando += " PESOLIQUIDO," & vbCrLf
        Comando += " PESOBRUTO," & vbCrLf
        Comando += " CODRETICMS," & vbCrLf
        Comando += " UNDPESO," & vbCrLf
        Comando += " FATORCONVGER," & vbCrLf
        Comando += " UNDGER," & vbCrLf
        Comando += " UNIDCOMPRA," & vbCrLf
        Comando += " VALREDUZIDO," & vbCrLf
        Comando += " VALATACADO," & vbCrLf
        Comando += " QTDATACADO," & vbCrLf
        Comando += " PERCVALATACADO," & vbCrLf
        Comando += " CHAVEREG" & vbCrLf
        Comando += " From" & vbCrLf
        Comando += " TBMATEQ WITH(NOLOCK)" & vbCrLf
        Comando += " Where" & vbCrLf
        ' The company goes into the text as a number, while the two code limits below are bound as
        ' parameters.
        Comando += " EMPRESA = " & p_intEmpresa & vbCrLf
        ' BETWEEN includes both limits and compares strings in collation order, not numerically.
        ' With limits 'A100' and 'A200', both 'A15' and 'A1999' fall inside the range, because
        ' they sort between the limits character by character, while 'A3' falls outside.
        Comando += " And CODEQUIV between @CODEQUIVINICIAL and @CODEQUIVFINAL" & vbCrLf

        Try
            ' The dictionary keys match the @ names used in the text. The limits are passed
            ' exactly as given, with no trimming.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@CODEQUIVINICIAL", p_strCodequivInicial}, {"@CODEQUIVFINAL", p_strCodequivFinal}}))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 07/11/2008
    ''' </remarks>
    Public Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_strCodequiv As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsulta02

        ' Exact lookup of one equivalent code within the company, returning every TIPO and every
        ' availability state of that code.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' The code is bound as a parameter. Under SQL Server's = rules trailing spaces are
        ' ignored, so 'X1 ' matches a stored 'X1'.
        Comando += " And CODEQUIV = @CODEQUIV"

        Try
            ' The WHERE clause fixes neither TIPO nor CODITEM, and the write methods treat both as
            ' part of a row's key. One code can therefore return several rows, which is why the
            ' result is a list even for an exact match.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@CODEQUIV", p_strCodequiv}}))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 03/01/2009
    ''' </remarks>
    Public Function fnConsulta03(ByVal p_intEmpresa As Integer, ByVal p_strCodItem As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsulta03

        ' Lists every equivalent code that points to one item, whatever its type or availability.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' The item code is written into the statement text between single quotes instead of being
        ' bound as a parameter like the codes in the neighbouring overloads.
        Comando += " And CODITEM = '" & p_strCodItem & "'"
        ' Rows come back ordered by CODEQUIV, so repeated calls list the item's equivalences in
        ' the same order.
        Comando += " ORDER BY CODEQUIV"

        Try
            ' This call passes no parameter dictionary, because every value is already part of the
            ' text.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 28/09/2011 Issue 2427
    ''' </remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodequiv As String, ByVal p_intTipo As Integer) As List(Of basEquivalencia) Implements IEquivalencia.fnConsulta01

        ' Narrows the exact code lookup to one TIPO and to DISPON = 0.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' The equivalent code is bound as a parameter, while TIPO and the company are concatenated
        ' as Integers.
        Comando += " And CODEQUIV = @CODEQUIV"
        ' p_intTipo is an Integer, so it renders as plain digits. Passing a type that no row uses
        ' simply yields an empty list.
        Comando += " And TIPO = " & p_intTipo
        ' Rows whose DISPON is anything other than 0 are dropped here. fnConsulta02, which has the
        ' same code filter, returns them as well.
        Comando += " And DISPON = 0"

        Try
            ' Mapping and error handling are the same as in the other fnConsulta01 overloads. A
            ' not-found report again becomes an empty list.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@CODEQUIV", p_strCodequiv}}))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 16/02/2016
    ''' </remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strDscitem As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsulta01

        ' Substring search on the item description, returning rows of every type and availability.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' LIKE with a bound parameter. Only the percent signs added below make it a contains
        ' match.
        Comando += " And DSCITEM LIKE @DSCITEM"

        Try
            ' The text is wrapped as %text%, so 'PARAF' matches both 'PARAFUSO 3MM' and 'MINI
            ' PARAFUSO'. Any % or _ typed by the caller keeps its LIKE meaning, and an argument
            ' with no characters becomes '%%', which returns every row whose DSCITEM is not NULL.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@DSCITEM", "%" & p_strDscitem & "%"}}))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' An unmatched description produces an empty list, just as in the other lookups.
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function


    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 18/10/2011
    ''' </remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodequiv As String, ByVal p_intTipo As Integer, ByVal p_strCoditem As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsulta01

        ' Full key lookup on company, equivalent code, TIPO and item code, the same four columns
        ' sbAlterar and sbExcluir use in their WHERE clauses. DISPON is not filtered, so an
        ' unavailable row is still found.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And CODEQUIV = @CODEQUIV"
        Comando += " And TIPO = " & p_intTipo
        ' Both codes are bound as parameters and passed untrimmed. The write methods bind trimmed
        ' copies, so a code with a leading space found by sbAlterar may not be found here.
        Comando += " And CODITEM = @CODITEM"

        Try
            ' Two entries go into the dictionary, one for each @ name in the text.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@CODEQUIV", p_strCodequiv}, {"@CODITEM", p_strCoditem}}))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function


    'OS 2088 26/08/2020
    Public Function fnConsultaLimitadorEstoqueItemProducao(ByVal p_intEMPRESA As Integer, ByVal p_intTipoInfProduto As Integer) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaLimitadorEstoqueItemProducao
        ' Joins TBMATEQ to TBMAT to add stock and cost columns. Rows are restricted only by
        ' TBMAT.ItemProducao and the company: there is no TIPO, DISPON or Top limit, so every
        ' matching equivalence row is returned.
        Comando = "Select " & vbCrLf
        Comando += "t1.EMPRESA," & vbCrLf
        Comando += "t1.CODEQUIV," & vbCrLf
        Comando += "t1.TIPO," & vbCrLf
        Comando += " t1.CODITEM," & vbCrLf
        Comando += "t1.UNDITEM," & vbCrLf
        Comando += "t1.QTDUND," & vbCrLf
        Comando += "t1.VALOR," & vbCrLf
        Comando += "t1.PERVALOR," & vbCrLf
        Comando += "t1.NIVEL," & vbCrLf
        Comando += "t1.DTIPROM," & vbCrLf
        Comando += "t1.DTFPROM," & vbCrLf
        Comando += "t1.PRCPROM," & vbCrLf
        Comando += "t1.STTR," & vbCrLf
        Comando += "t1.DSCITEM," & vbCrLf
        Comando += "t1.ULTCFORN," & vbCrLf
        Comando += "t1.RAZFORNEC," & vbCrLf
        Comando += "t1.CODREF," & vbCrLf
        Comando += "t1.DISPON," & vbCrLf
        Comando += "t1.IPI," & vbCrLf
        Comando += "t1.CLASFISCAL," & vbCrLf
        Comando += "t1.SITTRIB," & vbCrLf
        Comando += "t1.PERCISEN," & vbCrLf
        Comando += "t1.CODICMSS," & vbCrLf
        Comando += "t1.PERCOMIS," & vbCrLf
        Comando += "t1.PERDESC," & vbCrLf
        Comando += "t1.FOTO," & vbCrLf
        Comando += "t1.MENSAGEM," & vbCrLf
        Comando += "t1.TEMAUTLD," & vbCrLf
        Comando += "t1.PESOLIQUIDO," & vbCrLf
        Comando += "t1.PESOBRUTO," & vbCrLf
        Comando += "t1.CODRETICMS," & vbCrLf
        Comando += "t1.UNDPESO," & vbCrLf
        Comando += "t1.FATORCONVGER," & vbCrLf
        Comando += "t1.UNDGER," & vbCrLf
        Comando += "t1.UNIDCOMPRA," & vbCrLf
        Comando += "t1.VALREDUZIDO," & vbCrLf
        Comando += "t1.CHAVEREG," & vbCrLf
        ' The t2 columns come from TBMAT. fnMontaRetornoComEstoqueProducao reads QtdItAtu,
        ' QtdItBloq, RazFornec, the four group columns, Dtfprom and ItemProducao from them by
        ' name.
        Comando += "t2.QtdItAtu," & vbCrLf
        Comando += "t2.QtdItBloq," & vbCrLf
        Comando += "t2.PrcItem4," & vbCrLf
        Comando += "t2.PrcItem," & vbCrLf
        Comando += "t2.CustMed," & vbCrLf
        Comando += "t2.UltCValor," & vbCrLf
        Comando += "t2.RazFornec," & vbCrLf
        Comando += "t2.Grpitem," & vbCrLf
        Comando += "t2.Grpitem2," & vbCrLf
        Comando += "t2.Grpitem3," & vbCrLf
        Comando += "t2.Grpitem4," & vbCrLf
        Comando += "t2.Dtfprom," & vbCrLf
        ' ItemProducao is selected only by this query, which is why it needs its own mapper.
        Comando += "t2.ItemProducao," & vbCrLf

        ' Free quantity is current stock minus blocked and damaged stock. With QtdItAtu 100,
        ' QtdItBloq 10 and QtdItDan 5 it is 100 - (10 + 5) = 85. A NULL in any of the three makes
        ' the result NULL, which the mapper turns into 0.
        Comando += " (t2.QtdItAtu - (t2.QtdItBloq + t2.QtdItDan)) as EstoqueDisponivel, " & vbCrLf
        ' TBMAT's per-unit costs are scaled by this equivalence's QTDUND. A PrcItem4 of 2.50 with
        ' QTDUND 12 gives PRECOCUSTO 30.00. CUSTOMEDIO and ULTIMOPRECO follow the same rule using
        ' CustMed and UltCValor.
        Comando += " (t2.PrcItem4 * t1.QTDUND) as PRECOCUSTO, " & vbCrLf
        Comando += " (t2.CustMed * t1.QTDUND) as CUSTOMEDIO, " & vbCrLf
        Comando += " (t2.UltCValor * t1.QTDUND) as ULTIMOPRECO, " & vbCrLf
        ' Estoque expresses current stock in units of this equivalence: 120 in stock with QTDUND
        ' 12 gives 10. QTDUND is the divisor, so it must be non-zero on every joined row for the
        ' statement to complete.
        Comando += " (t2.QtdItAtu/t1.QTDUND) as Estoque " & vbCrLf

        Comando += " From" & vbCrLf
        ' This query reads TBMATEQ without NOLOCK, so it waits for locks held by other writers.
        Comando += " TBMATEQ as t1 " & vbCrLf
        ' Inner join on both company and item code. An equivalence whose item has no TBMAT row in
        ' the same company is left out of the result.
        Comando += " inner join TBMAT as t2 on" & vbCrLf
        Comando += " t1.EMPRESA = t2.EMPRESA " & vbCrLf
        Comando += " And t1.CodItem = t2.CODITEM " & vbCrLf
        'Filtro para limitar por tipo 08/10/2020 OS 2088
        Comando += " where t2.ItemProducao = " & p_intTipoInfProduto & vbCrLf
        ' The company filter follows the ItemProducao filter. p_intTipoInfProduto is an Integer
        ' and goes into the text as plain digits.
        Comando += " and t1.EMPRESA = " & p_intEMPRESA & vbCrLf
        ' The result is ordered by item code. Rows that share a CODITEM have no defined order
        ' among themselves.
        Comando += " order by t1.CODITEM" & vbCrLf
        Try
            ' The DataSet is passed to the production mapper because it is the only mapper that
            ' also fills ItemProducao.
            RetornoComEstoque = fnMontaRetornoComEstoqueProducao(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' No matching row gives an empty basEquivalenciaEstoque list.
                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque

    End Function


    ''' <summary>
    ''' Retorna registros para sincronismo
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <returns></returns>
    ''' <remarks>Desenvolvido em 21/12/2016</remarks>
    Public Function fnConsultaCount(p_intEmpresa As Integer) As Integer Implements IEquivalencia.fnConsultaCount

        Try
            ' Counts the company's sellable rows. These use the same three filters as
            ' fnConsultaLimitador (company, DISPON = 0 and TIPO = IN_PrecoVenda), so the count
            ' equals what that method would return without its Top limit.
            Comando = "Select Count(*)"
            Comando += " From"
            Comando += " TBMATEQ WITH(NOLOCK)"
            Comando += " Where"
            Comando += " Empresa = " & p_intEmpresa
            ' DISPON is compared with the number 0, the same way the list queries compare it.
            Comando += " AND DISPON = 0 "
            ' The sale price type comes from the shared configuration, so the count changes if
            ' Configuracao.Config.IN_PrecoVenda is changed.
            Comando += " AND TIPO = " & Configuracao.Config.IN_PrecoVenda
            ' Count(*) always returns one row with one cell, so Rows(0).Item(0) is the count. The
            ' Object in that cell is converted to Integer on return.
            Return objDados.fnExecutaComando(Comando).Tables.Item(0).Rows.Item(0).Item(0)

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found report is treated as a count of zero rather than an error.
                Return 0
            Else
                ' Any other database error reaches the caller as a plain Exception with code and
                ' message joined by " - ".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Filtra a consulta com o estoque da filial
    ''' </summary>
    ''' <param name="p_intEMPRESA"></param>
    ''' <param name="p_estoque"></param>
    ''' <returns></returns>
    ''' <remarks>OS 314</remarks>
    Public Function fnConsultaLimitadorEstoque(ByVal p_intEMPRESA As Integer, ByVal p_Limitador As String, ByVal p_estoque As String) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaLimitadorEstoque
        ' The company and location are stored in the shared fields before the subquery text is
        ' built.
        strEmpresa = p_intEMPRESA
        strLocalidade = p_estoque

        strSubEstoque = "SELECT distinct CODITEM FROM SATBEST_LOCALIDADE_LOTE LL INNER JOIN SATBEST_LOCALIDADE L ON LL.IDLOCALIDADE = L.ID INNER JOIN SATBGLD_MATLOTE LOTE ON LL.IDLOTE = LOTE.ID and Empresa = " & strEmpresa & " where IDLOCALIDADE = " & strLocalidade
        ' Location subquery. Each SATBEST_LOCALIDADE_MATERIAL row for the location names either an
        ' item directly (TIPO 'MAT', joined to TBMAT) or a lot (TIPO 'LOTE', joined through
        ' SATBGLD_MATLOTE to the lot's item), and ISNULL takes whichever join matched, so both
        ' kinds yield an item code. The location id is written into the text unquoted, so
        ' p_estoque must hold a number.
        strSubEstoque = "select ISNULL(MAT.CodItem, MATL.CodItem) AS 'Codigo' from SATBEST_LOCALIDADE_MATERIAL loc_m LEFT JOIN TBMAT MAT ON loc_m.CODIGO = MAT.CodItem AND loc_m.TIPO = 'MAT' LEFT JOIN SATBGLD_MATLOTE LOTE ON loc_m.CODIGO = LOTE.ID AND loc_m.TIPO = 'LOTE' LEFT JOIN TBMAT MATL ON LOTE.CODITEM = MATL.CodItem where loc_m.IDLOCALIDADE = " & p_estoque

        ' p_Limitador is text placed directly after Top, so it must be a whole number in digits,
        ' such as '200'. Combined with the ORDER BY below, Top keeps the lowest item codes first.
        Comando = "Select Top " & p_Limitador & " " & vbCrLf
        Comando += "t1.EMPRESA," & vbCrLf
        Comando += "t1.CODEQUIV," & vbCrLf
        Comando += "t1.TIPO," & vbCrLf
        Comando += " t1.CODITEM," & vbCrLf
        Comando += "t1.UNDITEM," & vbCrLf
        Comando += "t1.QTDUND," & vbCrLf
        Comando += "t1.VALOR," & vbCrLf
        Comando += "t1.PERVALOR," & vbCrLf
        Comando += "t1.NIVEL," & vbCrLf
        Comando += "t1.DTIPROM," & vbCrLf
        Comando += "t1.DTFPROM," & vbCrLf
        Comando += "t1.PRCPROM," & vbCrLf
        Comando += "t1.STTR," & vbCrLf
        Comando += "t1.DSCITEM," & vbCrLf
        Comando += "t1.ULTCFORN," & vbCrLf
        Comando += "t1.RAZFORNEC," & vbCrLf
        Comando += "t1.CODREF," & vbCrLf
        Comando += "t1.DISPON," & vbCrLf
        Comando += "t1.IPI," & vbCrLf
        Comando += "t1.CLASFISCAL," & vbCrLf
        Comando += "t1.SITTRIB," & vbCrLf
        Comando += "t1.PERCISEN," & vbCrLf
        Comando += "t1.CODICMSS," & vbCrLf
        Comando += "t1.PERCOMIS," & vbCrLf
        Comando += "t1.PERDESC," & vbCrLf
        Comando += "t1.FOTO," & vbCrLf
        Comando += "t1.MENSAGEM," & vbCrLf
        Comando += "t1.TEMAUTLD," & vbCrLf
        Comando += "t1.PESOLIQUIDO," & vbCrLf
        Comando += "t1.PESOBRUTO," & vbCrLf
        Comando += "t1.CODRETICMS," & vbCrLf
        Comando += "t1.UNDPESO," & vbCrLf
        Comando += "t1.FATORCONVGER," & vbCrLf
        Comando += "t1.UNDGER," & vbCrLf
        Comando += "t1.UNIDCOMPRA," & vbCrLf
        Comando += "t1.VALREDUZIDO," & vbCrLf
        Comando += "t1.CHAVEREG," & vbCrLf
        Comando += "t2.QtdItAtu," & vbCrLf
        Comando += "t2.QtdItBloq," & vbCrLf
        Comando += "t2.PrcItem4," & vbCrLf
        Comando += "t2.PrcItem," & vbCrLf
        Comando += "t2.CustMed," & vbCrLf
        Comando += "t2.UltCValor," & vbCrLf
        Comando += "t2.RazFornec," & vbCrLf
        Comando += "t2.Grpitem," & vbCrLf
        Comando += "t2.Grpitem2," & vbCrLf
        Comando += "t2.Grpitem3," & vbCrLf
        Comando += "t2.Grpitem4," & vbCrLf
        Comando += "t2.Dtfprom," & vbCrLf

        Comando += " (t2.QtdItAtu - (t2.QtdItBloq + t2.QtdItDan)) as EstoqueDisponivel, " & vbCrLf
        Comando += " (t2.PrcItem4 * t1.QTDUND) as PRECOCUSTO, " & vbCrLf
        Comando += " (t2.CustMed * t1.QTDUND) as CUSTOMEDIO, " & vbCrLf
        Comando += " (t2.UltCValor * t1.QTDUND) as ULTIMOPRECO, " & vbCrLf
        Comando += " (t2.QtdItAtu/t1.QTDUND) as Estoque " & vbCrLf

        Comando += " From" & vbCrLf
        Comando += " TBMATEQ as t1 " & vbCrLf
        Comando += " inner join TBMAT as t2 on" & vbCrLf
        Comando += " t1.EMPRESA = t2.EMPRESA " & vbCrLf
        Comando += " And t1.CodItem = t2.CODITEM " & vbCrLf
        Comando += " where" & vbCrLf
        Comando += " t1.EMPRESA = " & p_intEMPRESA & vbCrLf
        ' TIPO must equal the configured sale price type, the same filter used by fnConsultaCount
        ' and fnConsultaLimitador.
        Comando += " and t1.TIPO = " & Configuracao.Config.IN_PrecoVenda & vbCrLf
        ' Only rows with Dispon = 0 are listed.
        Comando += " AND t1.Dispon = 0" & vbCrLf
        ' IN keeps only equivalences whose item appears in the location subquery. An item reached
        ' both directly and through a lot appears twice in the subquery, which IN ignores, so its
        ' rows are not duplicated.
        Comando += " AND t1.CODITEM IN ( " & strSubEstoque & ") " & vbCrLf
        ' Ordering by CODITEM makes the Top count take items in code order, so a larger limit
        ' extends the same list rather than choosing different rows.
        Comando += " order by t1.CODITEM" & vbCrLf

        Try
            ' fnMontaRetornoComEstoque expects exactly the t2 columns and computed aliases
            ' selected above. Adding a stock column here also requires a matching read in that
            ' mapper.
            RetornoComEstoque = fnMontaRetornoComEstoque(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque

    End Function


    ''' <summary>
    ''' Retorna registros para sincronismo
    ''' </summary>
    ''' <param name="p_intEMPRESA"></param>
    ''' <param name="p_intLimite"></param>
    ''' <returns></returns>
    ''' <remarks>Desenvolvido em 26/12/2016</remarks>
    Public Function fnConsultaLimitadorEstoque(ByVal p_intEMPRESA As Integer, ByVal p_intLimite As Integer) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaLimitadorEstoque

        ' Top-N of the company's sellable equivalences with stock data, ordered by item code, with
        ' no location filter. p_intLimite is an Integer, so it always renders as digits. A limit
        ' of 0 returns no rows and, through the not-found branch or an empty table, an empty list.
        Comando = "Select Top " & p_intLimite & " " & vbCrLf
        Comando += "t1.EMPRESA," & vbCrLf
        Comando += "t1.CODEQUIV," & vbCrLf
        Comando += "t1.TIPO," & vbCrLf
        Comando += " t1.CODITEM," & vbCrLf
        Comando += "t1.UNDITEM," & vbCrLf
        Comando += "t1.QTDUND," & vbCrLf
        Comando += "t1.VALOR," & vbCrLf
        Comando += "t1.PERVALOR," & vbCrLf
        Comando += "t1.NIVEL," & vbCrLf
        Comando += "t1.DTIPROM," & vbCrLf
        Comando += "t1.DTFPROM," & vbCrLf
        Comando += "t1.PRCPROM," & vbCrLf
        Comando += "t1.STTR," & vbCrLf
        Comando += "t1.DSCITEM," & vbCrLf
        Comando += "t1.ULTCFORN," & vbCrLf
        Comando += "t1.RAZFORNEC," & vbCrLf
        Comando += "t1.CODREF," & vbCrLf
        Comando += "t1.DISPON," & vbCrLf
        Comando += "t1.IPI," & vbCrLf
        Comando += "t1.CLASFISCAL," & vbCrLf
        Comando += "t1.SITTRIB," & vbCrLf
        Comando += "t1.PERCISEN," & vbCrLf
        Comando += "t1.CODICMSS," & vbCrLf
        Comando += "t1.PERCOMIS," & vbCrLf
        Comando += "t1.PERDESC," & vbCrLf
        Comando += "t1.FOTO," & vbCrLf
        Comando += "t1.MENSAGEM," & vbCrLf
        Comando += "t1.TEMAUTLD," & vbCrLf
        Comando += "t1.PESOLIQUIDO," & vbCrLf
        Comando += "t1.PESOBRUTO," & vbCrLf
        Comando += "t1.CODRETICMS," & vbCrLf
        Comando += "t1.UNDPESO," & vbCrLf
        Comando += "t1.FATORCONVGER," & vbCrLf
        Comando += "t1.UNDGER," & vbCrLf
        Comando += "t1.UNIDCOMPRA," & vbCrLf
        Comando += "t1.VALREDUZIDO," & vbCrLf
        Comando += "t1.CHAVEREG," & vbCrLf
        Comando += "t2.QtdItAtu," & vbCrLf
        Comando += "t2.QtdItBloq," & vbCrLf
        Comando += "t2.PrcItem4," & vbCrLf
        Comando += "t2.PrcItem," & vbCrLf
        Comando += "t2.CustMed," & vbCrLf
        Comando += "t2.UltCValor," & vbCrLf
        Comando += "t2.RazFornec," & vbCrLf
        Comando += "t2.Grpitem," & vbCrLf
        Comando += "t2.Grpitem2," & vbCrLf
        Comando += "t2.Grpitem3," & vbCrLf
        Comando += "t2.Grpitem4," & vbCrLf
        Comando += "t2.Dtfprom," & vbCrLf

        Comando += " (t2.QtdItAtu - (t2.QtdItBloq + t2.QtdItDan)) as EstoqueDisponivel, " & vbCrLf
        Comando += " (t2.PrcItem4 * t1.QTDUND) as PRECOCUSTO, " & vbCrLf
        Comando += " (t2.CustMed * t1.QTDUND) as CUSTOMEDIO, " & vbCrLf
        Comando += " (t2.UltCValor * t1.QTDUND) as ULTIMOPRECO, " & vbCrLf
        Comando += " (t2.QtdItAtu/t1.QTDUND) as Estoque " & vbCrLf

        Comando += " From" & vbCrLf
        Comando += " TBMATEQ as t1 " & vbCrLf
        Comando += " inner join TBMAT as t2 on" & vbCrLf
        Comando += " t1.EMPRESA = t2.EMPRESA " & vbCrLf
        Comando += " And t1.CodItem = t2.CODITEM " & vbCrLf
        ' The availability, company and type filters are the same as in the location variant,
        ' minus the IN clause.
        Comando += " where t1.Dispon = 0 " & vbCrLf
        Comando += " and t1.EMPRESA = " & p_intEMPRESA & vbCrLf
        Comando += " and t1.TIPO = " & Configuracao.Config.IN_PrecoVenda & vbCrLf
        Comando += " order by t1.CODITEM" & vbCrLf
        Try
            ' Mapping and error handling are shared with the other TBMAT-joined queries.
            RetornoComEstoque = fnMontaRetornoComEstoque(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque

    End Function

    ''' <summary>
    ''' Consulta pelo codigo equivalente e estoque
    ''' </summary>
    ''' <param name="p_intEMPRESA"></param>
    ''' <param name="p_objFiltros"></param>
    ''' <returns>Retorna um Objeto de EquivalenciaEstoque</returns>
    ''' <remarks>Desenvolvido em 21/02/2019</remarks>
    Public Function fnConsultaLimitadorEstoqueFiltro(ByVal p_intEMPRESA As Integer, ByVal p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaLimitadorEstoqueFiltro
        ' Builds the stock query from whichever basFiltros fields are non-blank after trimming,
        ' adding one AND clause per field. Text filters are bound as parameters, while the group
        ' and availability values are written into the text. Cont counts the filters that were set
        ' and controls both the ORDER BY and the Top 100 fallback.
        Comando = "Select "
        Comando += "t1.EMPRESA,"
        Comando += "t1.CODEQUIV,"
        Comando += "t1.TIPO,"
        Comando += " t1.CODITEM,"
        Comando += "t1.UNDITEM,"
        Comando += "t1.QTDUND,"
        Comando += "t1.VALOR,"
        Comando += "t1.PERVALOR,"
        Comando += "t1.NIVEL,"
        Comando += "t1.DTIPROM,"
        Comando += "t1.DTFPROM,"
        Comando += "t1.PRCPROM,"
        Comando += "t1.STTR,"
        Comando += "t1.DSCITEM,"
        Comando += "t1.ULTCFORN,"
        Comando += "t1.RAZFORNEC,"
        Comando += "t1.CODREF,"
        Comando += "t1.DISPON,"
        Comando += "t1.IPI,"
        Comando += "t1.CLASFISCAL,"
        Comando += "t1.SITTRIB,"
        Comando += "t1.PERCISEN,"
        Comando += "t1.CODICMSS,"
        Comando += "t1.PERCOMIS,"
        Comando += "t1.PERDESC,"
        Comando += "t1.FOTO,"
        Comando += "t1.MENSAGEM,"
        Comando += "t1.TEMAUTLD,"
        Comando += "t1.PESOLIQUIDO,"
        Comando += "t1.PESOBRUTO,"
        Comando += "t1.CODRETICMS,"
        Comando += "t1.UNDPESO,"
        Comando += "t1.FATORCONVGER,"
        Comando += "t1.UNDGER,"
        Comando += "t1.UNIDCOMPRA,"
        Comando += "t1.VALREDUZIDO,"
        Comando += "t1.CHAVEREG,"
        Comando += "t2.QtdItAtu,"
        Comando += "t2.QtdItBloq,"
        Comando += "t2.PrcItem4,"
        Comando += "t2.PrcItem,"
        Comando += "t2.CustMed,"
        Comando += "t2.UltCValor,"
        Comando += "t2.RazFornec,"
        Comando += "t2.Grpitem,"
        Comando += "t2.Grpitem2,"
        Comando += "t2.Grpitem3,"
        Comando += "t2.Grpitem4,"
        Comando += "t2.Dtfprom,"
        ' The computed columns follow the same formulas as the other joined queries, for example
        ' 100 - (10 + 5) = 85 for the available quantity.
        Comando += " (t2.QtdItAtu - (t2.QtdItBloq + t2.QtdItDan)) as EstoqueDisponivel, "
        Comando += " (t2.PrcItem4 * t1.QTDUND) as PRECOCUSTO, "
        Comando += " (t2.CustMed * t1.QTDUND) as CUSTOMEDIO, "
        Comando += " (t2.UltCValor * t1.QTDUND) as ULTIMOPRECO, "
        Comando += " (t2.QtdItAtu/t1.QTDUND) as Estoque "
        Comando += " From"
        Comando += " TBMATEQ as t1 "
        Comando += " inner join TBMAT as t2 on"
        Comando += " t1.EMPRESA = t2.EMPRESA "
        Comando += " And t1.CodItem = t2.CODITEM "
        Comando += " Where  "
        ' The company and the configured sale type are always part of the WHERE clause, whatever
        ' filters are set.
        Comando += " t1.EMPRESA = " & p_intEMPRESA
        Comando += " and t1.TIPO = " & Configuracao.Config.IN_PrecoVenda
        ' When Disponibilidade is blank, only rows with Dispon '0' are listed. A non-blank
        ' Disponibilidade replaces this default with the IN list added near the end.
        If p_objFiltros.Disponibilidade.Trim() = "" Then
            Comando += " and t1.Dispon = '0' "
        End If
        ' Holds only the parameters of the filters actually set. With no filters it stays empty
        ' and the statement has no parameters.
        Dim dicParametros As New Dictionary(Of String, Object)
        Dim Cont As Integer
        ' The test trims the supplier, but the parameter is bound with the value as given.
        If p_objFiltros.Fornecedor.Trim <> "" Then
            Comando += " And t1.UltCForn = @Fornecedor"
            dicParametros.Add("@Fornecedor", p_objFiltros.Fornecedor)
            Cont += 1
        End If
        If p_objFiltros.ReferenciaProduto.Trim <> "" Then
            Comando += " And t1.CodRef = @ReferenciaProduto"
            dicParametros.Add("@ReferenciaProduto", p_objFiltros.ReferenciaProduto)
            Cont += 1
        End If
        If p_objFiltros.Codigo.Trim <> "" Then
            ' Codigo and CodigoEquiv get only a leading %, so they match codes that end with the
            ' text: '123' matches 'AB123' but not '1234'.
            Comando += " And t1.CodItem like @Codigo"
            dicParametros.Add("@Codigo", "%" & p_objFiltros.Codigo)
            Cont += 1
        End If
        If p_objFiltros.CodigoEquiv.Trim <> "" Then
            Comando += " And t1.CodEquiv like @CodigoEquiv"
            dicParametros.Add("@CodigoEquiv", "%" & p_objFiltros.CodigoEquiv)
            Cont += 1
        End If
        If p_objFiltros.ClasseFiscal.Trim <> "" Then
            ' Fiscal class is an exact match.
            Comando += " And t1.ClasFiscal = @ClasseFiscal"
            dicParametros.Add("@ClasseFiscal", p_objFiltros.ClasseFiscal)
            Cont += 1
        End If
        If p_objFiltros.DescricaoProduto.Trim <> "" Then
            ' DescricaoProduto gets only a trailing %, which makes it a prefix match: 'CABO'
            ' matches 'CABO USB' but not 'MICRO CABO'. PalavraDescricao, the next filter, matches
            ' the word anywhere in the text.
            Comando += " And t1.DscItem like @DescricaoProduto"
            dicParametros.Add("@DescricaoProduto", p_objFiltros.DescricaoProduto & "%")
            Cont += 1
        End If
        If p_objFiltros.PalavraDescricao.Trim <> "" Then
            ' Both description filters can be set together. Each adds its own AND, so a row must
            ' satisfy the prefix match and the contains match at once.
            Comando += " And t1.DscItem like @PalavraDescricao"
            dicParametros.Add("@PalavraDescricao", "%" & p_objFiltros.PalavraDescricao & "%")
            Cont += 1
        End If
        If p_objFiltros.DescricaoAlternativa.Trim <> "" Then
            ' The alternative description in MENSAGEM uses the same prefix and contains pair as
            ' DSCITEM.
            Comando += " And t1.Mensagem like @DescricaoAlternativa"
            dicParametros.Add("@DescricaoAlternativa", p_objFiltros.DescricaoAlternativa & "%")
            Cont += 1
        End If
        If p_objFiltros.PalavraDescricaoAlternativa.Trim <> "" Then
            Comando += " And t1.Mensagem like @PalavraDescricaoAlternativa"
            dicParametros.Add("@PalavraDescricaoAlternativa", "%" & p_objFiltros.PalavraDescricaoAlternativa & "%")
            Cont += 1
        End If
        If p_objFiltros.NaturezaProduto.Trim <> "" Then
            Cont += 1
        End If
        If p_objFiltros.SituacaoTributaria.Trim <> "" Then
            ' Tax situation is an exact match, bound as a parameter.
            Comando += " And t1.SitTrib = @SituacaoTributaria"
            dicParametros.Add("@SituacaoTributaria", p_objFiltros.SituacaoTributaria)
            Cont += 1
        End If
        If p_objFiltros.Grupo1.Trim <> "" Then
            ' The group value is placed between single quotes inside IN ( ), so a value X produces
            ' GrpItem in ('X'). The other three group filters follow the same pattern on their own
            ' columns.
            Comando += " And t1.GrpItem in ('" & p_objFiltros.Grupo1 & "')"
            Cont += 1
        End If
        If p_objFiltros.Grupo2.Trim <> "" Then
            Comando += " And t1.GrpItem2 in ('" & p_objFiltros.Grupo2 & "')"
            Cont += 1
        End If
        If p_objFiltros.Grupo3.Trim <> "" Then
            Comando += " And t1.GrpItem3 in ('" & p_objFiltros.Grupo3 & "')"
            Cont += 1
        End If
        If p_objFiltros.Grupo4.Trim <> "" Then
            Comando += " And t1.GrpItem4 in ('" & p_objFiltros.Grupo4 & "')"
            Cont += 1
        End If
        ' ORDER BY CODITEM is added only when at least one filter was set and Disponibilidade is
        ' blank. When Disponibilidade is set, its own clause ends with ORDER BY Dispon, and when
        ' nothing was set at all the statement has no ORDER BY.
        If Cont > 0 AndAlso p_objFiltros.Disponibilidade.Trim = "" Then
            Comando += " order by t1.CODITEM"
        End If
        If p_objFiltros.Disponibilidade.Trim <> "" Then
            ' Disponibilidade is written as a raw list, so '0,1' gives Dispon in (0,1). This
            ' clause must stay last, because it ends the statement with its ORDER BY, and it
            ' raises Cont so the Top 100 fallback is skipped.
            Comando += " And t1.Dispon in (" & p_objFiltros.Disponibilidade & ") order by t1.Dispon"
            Cont += 1
        End If
        ' With no filter at all, Top 100 is spliced in after the first six characters. 'Select
        ' t1.EMPRESA,...' becomes 'Select Top 100  t1.EMPRESA,...', which works only while the
        ' text starts with exactly 'Select'.
        If Cont = 0 Then
            Dim comando_Inicio As String
            Dim comando_Fim As String
            Dim nTamanho As Integer
            nTamanho = Comando.Length
            ' Substring(0, 6) takes the word Select, and Substring(6) takes everything after it.
            ' The extra space left at the join is harmless to SQL.
            comando_Inicio = Comando.Substring(0, 6) 'Garante o Select
            comando_Inicio = comando_Inicio & " Top " & 100 & " "
            comando_Fim = Comando.Substring(6, nTamanho - 6) 'Pega o Resto da string
            Comando = comando_Inicio & comando_Fim 'Monta o comando novamente
        End If

        Try
            ' The dictionary is passed even when it is empty. Every value it holds corresponds to
            ' an @ name appended above.
            RetornoComEstoque = fnMontaRetornoComEstoque(objDados.fnExecutaComando(Comando, dicParametros))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque
    End Function
    ''' <summary>
    ''' Retorna registros para sincronismo
    ''' </summary>
    ''' <param name="p_intEMPRESA"></param>
    ''' <param name="p_strCoditemInicial"></param>
    ''' <param name="p_intLimite"></param>
    ''' <returns></returns>
    Public Function fnConsultaLimitadorEstoque(ByVal p_intEMPRESA As Integer, ByVal p_strCoditemInicial As String, ByVal p_intLimite As Integer) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaLimitadorEstoque
        ' Paged read for synchronisation. It returns at most p_intLimite sellable rows whose
        ' CODITEM sorts after p_strCoditemInicial, in CODITEM order, so the next page is requested
        ' with the last CODITEM received. For example, a limit of 500 starting at '0000' returns
        ' up to 500 rows; if the last one has CODITEM '0499', the next call passes '0499'.
        Comando = "Select Top " & p_intLimite & " "
        Comando += "t1.EMPRESA,"
        Comando += "t1.CODEQUIV,"
        Comando += "t1.TIPO,"
        Comando += " t1.CODITEM,"
        Comando += "t1.UNDITEM,"
        Comando += "t1.QTDUND,"
        Comando += "t1.VALOR,"
        Comando += "t1.PERVALOR,"
        Comando += "t1.NIVEL,"
        Comando += "t1.DTIPROM,"
        Comando += "t1.DTFPROM,"
        Comando += "t1.PRCPROM,"
        Comando += "t1.STTR,"
        Comando += "t1.DSCITEM,"
        Comando += "t1.ULTCFORN,"
        Comando += "t1.RAZFORNEC,"
        Comando += "t1.CODREF,"
        Comando += "t1.DISPON,"
        Comando += "t1.IPI,"
        Comando += "t1.CLASFISCAL,"
        Comando += "t1.SITTRIB,"
        Comando += "t1.PERCISEN,"
        Comando += "t1.CODICMSS,"
        Comando += "t1.PERCOMIS,"
        Comando += "t1.PERDESC,"
        Comando += "t1.FOTO,"
        Comando += "t1.MENSAGEM,"
        Comando += "t1.TEMAUTLD,"
        Comando += "t1.PESOLIQUIDO,"
        Comando += "t1.PESOBRUTO,"
        Comando += "t1.CODRETICMS,"
        Comando += "t1.UNDPESO,"
        Comando += "t1.FATORCONVGER,"
        Comando += "t1.UNDGER,"
        Comando += "t1.UNIDCOMPRA,"
        Comando += "t1.VALREDUZIDO,"
        Comando += "t1.CHAVEREG,"
        Comando += "t2.QtdItAtu,"
        Comando += "t2.QtdItBloq,"
        Comando += "t2.PrcItem4,"
        Comando += "t2.PrcItem,"
        Comando += "t2.CustMed,"
        Comando += "t2.UltCValor,"
        Comando += "t2.RazFornec,"
        Comando += "t2.Grpitem,"
        Comando += "t2.Grpitem2,"
        Comando += "t2.Grpitem3,"
        Comando += "t2.Grpitem4,"
        Comando += "t2.Dtfprom,"
        Comando += " (t2.QtdItAtu - (t2.QtdItBloq + t2.QtdItDan)) as EstoqueDisponivel, "
        Comando += " (t2.PrcItem4 * t1.QTDUND) as PRECOCUSTO, "
        Comando += " (t2.CustMed * t1.QTDUND) as CUSTOMEDIO, "
        Comando += " (t2.UltCValor * t1.QTDUND) as ULTIMOPRECO, "
        Comando += " (t2.QtdItAtu/t1.QTDUND) as Estoque "
        Comando += " From"
        ' From this point the pieces end in vbCrLf, while the column list above is on one line.
        ' Both are valid whitespace for SQL.
        Comando += " TBMATEQ as t1 " & vbCrLf
        Comando += " inner join TBMAT as t2 on " & vbCrLf
        Comando += " t1.EMPRESA = t2.EMPRESA " & vbCrLf
        Comando += " And t1.CodItem = t2.CODITEM " & vbCrLf
        Comando += " where"
        Comando += " t1.EMPRESA = " & p_intEMPRESA
        ' Strictly greater than, so the start code itself is not returned again. The comparison
        ' follows string collation, not numeric order.
        Comando += " And t1.CodItem > '" & p_strCoditemInicial & "'"
        Comando += " And t1.TIPO = " & Configuracao.Config.IN_PrecoVenda
        ' The sellable filters match the other sync queries, so paging covers the same rows that
        ' fnConsultaCount counts.
        Comando += " And t1.Dispon = 0"
        ' Paging depends on this ORDER BY: without it, Top would not return the next codes after
        ' the start value.
        Comando += " order by t1.CODITEM"

        Try
            ' An empty page comes back as an empty list, which a paging caller can use as its stop
            ' signal.
            RetornoComEstoque = fnMontaRetornoComEstoque(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque

    End Function


    ''' <summary>
    ''' Executar uma consulta para buscar os dados do estoque 
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <param name="p_objFiltros">Objetos de filtros</param>
    ''' <returns>Retorna um Objeto de EquivalenciaEstoque</returns>
    ''' <remarks> Em 20/02/2019 </remarks>
    Public Function fnConsultaFiltrosLikeEstoque(ByVal p_intEmpresa As Integer, ByVal p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaFiltrosLikeEstoque

        ' Same filter set as fnConsultaFiltrosLike, but returns basEquivalenciaEstoque. It reads
        ' TBMATEQ alone, so no stock or cost column is selected.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        ' No TIPO or DISPON filter is applied, so unavailable rows and every price type can match.
        Comando += " Empresa = " & p_intEmpresa

        ' Each filter that is set adds both a clause and its parameter here. Cont counts them and
        ' triggers the Top 100 fallback when it stays 0.
        Dim dicParametros As New Dictionary(Of String, Object)
        Dim Cont As Integer

        ' Supplier, reference, fiscal class and tax situation are exact matches, bound with
        ' trimmed values.
        If p_objFiltros.Fornecedor.Trim <> "" Then
            Comando += " And UltCForn = @Fornecedor"
            dicParametros.Add("@Fornecedor", p_objFiltros.Fornecedor.Trim)
            Cont += 1
        End If

        If p_objFiltros.ReferenciaProduto.Trim <> "" Then
            Comando += " And CodRef = @ReferenciaProduto"
            dicParametros.Add("@ReferenciaProduto", p_objFiltros.ReferenciaProduto.Trim)
            Cont += 1
        End If

        If p_objFiltros.Codigo.Trim <> "" Then
            Comando += " And CodItem like @Codigo"
            ' Code, equivalent code and both descriptions are trimmed and wrapped in % on both
            ' sides, a contains match: '12' matches 'A123' and '912'.
            dicParametros.Add("@Codigo", "%" & p_objFiltros.Codigo.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.CodigoEquiv.Trim <> "" Then
            Comando += " And CodEquiv like @CodigoEquiv"
            dicParametros.Add("@CodigoEquiv", "%" & p_objFiltros.CodigoEquiv.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.ClasseFiscal.Trim <> "" Then
            Comando += " And ClasFiscal = @ClasseFiscal"
            dicParametros.Add("@ClasseFiscal", p_objFiltros.ClasseFiscal.Trim)
            Cont += 1
        End If

        If p_objFiltros.DescricaoProduto.Trim <> "" Then
            Comando += " And DscItem like @DescricaoProduto"
            ' Unlike fnConsultaLimitadorEstoqueFiltro, which uses a prefix match, DescricaoProduto
            ' here matches anywhere in the description.
            dicParametros.Add("@DescricaoProduto", "%" & p_objFiltros.DescricaoProduto.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.DescricaoAlternativa.Trim <> "" Then
            Comando += " And Mensagem like @DescricaoAlternativa"
            dicParametros.Add("@DescricaoAlternativa", "%" & p_objFiltros.DescricaoAlternativa.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.NaturezaProduto.Trim <> "" Then
            Cont += 1
        End If

        If p_objFiltros.SituacaoTributaria.Trim <> "" Then
            Comando += " And SitTrib = @SituacaoTributaria"
            dicParametros.Add("@SituacaoTributaria", p_objFiltros.SituacaoTributaria.Trim)
            Cont += 1
        End If

        If p_objFiltros.Grupo1.Trim <> "" Then
            ' The group filters are written into the text between quotes inside IN ( ), trimmed
            ' first.
            Comando += " And GrpItem in ('" & p_objFiltros.Grupo1.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo2.Trim <> "" Then
            Comando += " And GrpItem2 in ('" & p_objFiltros.Grupo2.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo3.Trim <> "" Then
            Comando += " And GrpItem3 in ('" & p_objFiltros.Grupo3.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo4.Trim <> "" Then
            Comando += " And GrpItem4 in ('" & p_objFiltros.Grupo4.Trim & "')"
            Cont += 1
        End If

        ' With no filter set, the statement becomes Top 100 of the company with no ORDER BY, so
        ' which hundred rows come back is up to SQL Server.
        If Cont = 0 Then
            Dim comando_Inicio As String
            Dim comando_Fim As String
            Dim nTamanho As Integer

            nTamanho = Comando.Length

            comando_Inicio = Comando.Substring(0, 6) 'Garante o Select

            comando_Inicio = comando_Inicio & " Top " & 100 & " "

            comando_Fim = Comando.Substring(6, nTamanho - 6) 'Pega o Resto da string

            Comando = comando_Inicio & comando_Fim 'Monta o comando novamente

        End If

        Try
            ' Rows are mapped by fnMontaRetorno, and each basEquivalencia is passed to the
            ' basEquivalenciaEstoque constructor. The stock and cost fields get whatever that
            ' constructor assigns, since no such column exists in this result.
            RetornoComEstoque = fnMontaRetorno(objDados.fnExecutaComando(Comando, dicParametros)).Select(Function(objEquivalencia) New basEquivalenciaEstoque(objEquivalencia)).ToList

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                ' No match gives an empty list of the stock type.
                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque
    End Function

    ''' <summary>
    ''' Executar uma consulta para buscar os dados do estoque 
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <param name="p_objFiltros">Objetos de filtros</param>
    ''' <returns>Retorna um Objeto de EquivalenciaEstoque</returns>
    ''' <remarks>Desenvolvido em 17/01/2019</remarks>
    Public Function fnConsultaFiltrosEstoque(ByVal p_intEmpresa As Integer, ByVal p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaFiltrosEstoque
        ' Exact-match variant of the filtered stock query. Every text filter uses =, the table is
        ' joined to TBMAT for stock and costs, and there is no TIPO or DISPON restriction.
        Comando = "Select"
        Comando += " t1.EMPRESA,"
        Comando += " t1.CODEQUIV,"
        Comando += " t1.TIPO,"
        Comando += " t1.CODITEM,"
        Comando += " t1.UNDITEM,"
        Comando += " t1.QTDUND,"
        Comando += " t1.VALOR,"
        Comando += " t1.PERVALOR,"
        Comando += " t1.NIVEL,"
        Comando += " t1.DTIPROM,"
        Comando += " t1.DTFPROM,"
        Comando += " t1.PRCPROM,"
        Comando += " t1.STTR,"
        Comando += " t1.DSCITEM,"
        Comando += " t1.GRPITEM,"
        Comando += " t1.GRPITEM2,"
        Comando += " t1.GRPITEM3,"
        Comando += " t1.GRPITEM4,"
        Comando += " t1.ULTCFORN,"
        Comando += " t1.RAZFORNEC,"
        Comando += " t1.CODREF,"
        Comando += " t1.DISPON,"
        Comando += " t1.IPI,"
        Comando += " t1.CLASFISCAL,"
        Comando += " t1.SITTRIB,"
        Comando += " t1.PERCISEN,"
        Comando += " t1.CODICMSS,"
        Comando += " t1.PERCOMIS,"
        Comando += " t1.PERDESC,"
        Comando += " t1.FOTO,"
        Comando += " t1.MENSAGEM,"
        Comando += " t1.TEMAUTLD,"
        Comando += " t1.PESOLIQUIDO,"
        Comando += " t1.PESOBRUTO,"
        Comando += " t1.CODRETICMS,"
        Comando += " t1.UNDPESO,"
        Comando += " t1.FATORCONVGER,"
        Comando += " t1.UNDGER,"
        Comando += " t1.UNIDCOMPRA,"
        Comando += " t1.VALREDUZIDO,"
        ' Only QtdItAtu and QtdItBloq come from t2 here. When fnMontaRetornoComEstoque reads
        ' RazFornec, Grpitem to Grpitem4 and Dtfprom, the names resolve to the t1 columns selected
        ' above, because DataTable column lookup falls back to a match that ignores case.
        Comando += " t1.CHAVEREG,"
        Comando += " t2.QtdItAtu,"
        Comando += " t2.QtdItBloq,"
        ' The computed columns still use PrcItem4, CustMed, UltCValor and QtdItDan from t2, even
        ' though those columns are not selected on their own.
        Comando += " (t2.QtdItAtu - (t2.QtdItBloq + t2.QtdItDan)) as EstoqueDisponivel, "
        Comando += " (t2.PrcItem4 * t1.QTDUND) as PRECOCUSTO, "
        Comando += " (t2.CustMed * t1.QTDUND) as CUSTOMEDIO, "
        Comando += " (t2.UltCValor * t1.QTDUND) as ULTIMOPRECO, "
        Comando += " (t2.QtdItAtu/t1.QTDUND) as Estoque "
        Comando += " From"
        ' Only TBMATEQ carries NOLOCK. TBMAT is read with the default locking.
        Comando += " TBMATEQ as t1 WITH(NOLOCK)"
        Comando += " inner join TBMAT as t2 on"
        Comando += " t1.EMPRESA = t2.EMPRESA "
        Comando += " And t1.CodItem = t2.CODITEM "
        Comando += " Where"
        Comando += " t1.Empresa = " & p_intEmpresa

        Dim dicParametros As New Dictionary(Of String, Object)
        Dim Cont As Integer

        If p_objFiltros.Fornecedor.Trim <> "" Then
            Comando += " And t1.UltCForn = @Fornecedor"
            dicParametros.Add("@Fornecedor", p_objFiltros.Fornecedor.Trim)
            Cont += 1
        End If

        If p_objFiltros.Codigo.Trim <> "" Then
            ' Item code, equivalent code and descriptions are all exact matches here, unlike the
            ' LIKE variants.
            Comando += " And t1.CodItem = @Codigo"
            dicParametros.Add("@Codigo", p_objFiltros.Codigo.Trim)
            Cont += 1
        End If

        If p_objFiltros.CodigoEquiv.Trim <> "" Then
            Comando += " And t1.CodEquiv = @CodigoEquiv"
            dicParametros.Add("@CodigoEquiv", p_objFiltros.CodigoEquiv.Trim)
            Cont += 1
        End If

        If p_objFiltros.ReferenciaProduto.Trim <> "" Then
            Comando += " And t1.CodRef = @ReferenciaProduto"
            dicParametros.Add("@ReferenciaProduto", p_objFiltros.ReferenciaProduto.Trim)
            Cont += 1
        End If

        If p_objFiltros.ClasseFiscal.Trim <> "" Then
            Comando += " And t1.ClasFiscal = @ClasseFiscal"
            dicParametros.Add("@ClasseFiscal", p_objFiltros.ClasseFiscal.Trim)
            Cont += 1
        End If

        If p_objFiltros.DescricaoProduto.Trim <> "" Then
            ' DescricaoProduto must equal the stored description exactly, apart from the trailing
            ' spaces that = ignores.
            Comando += " And t1.DscItem = @DescricaoProduto"
            dicParametros.Add("@DescricaoProduto", p_objFiltros.DescricaoProduto.Trim)
            Cont += 1
        End If

        If p_objFiltros.DescricaoAlternativa.Trim <> "" Then
            Comando += " And t1.Mensagem = @DescricaoAlternativa"
            dicParametros.Add("@DescricaoAlternativa", p_objFiltros.DescricaoAlternativa.Trim)
            Cont += 1
        End If

        If p_objFiltros.NaturezaProduto.Trim <> "" Then
            Cont += 1
        End If

        If p_objFiltros.SituacaoTributaria.Trim <> "" Then
            Comando += " And t1.SitTrib = @SituacaoTributaria"
            dicParametros.Add("@SituacaoTributaria", p_objFiltros.SituacaoTributaria.Trim)
            Cont += 1
        End If

        If p_objFiltros.Grupo1.Trim <> "" Then
            Comando += " And t1.GrpItem in ('" & p_objFiltros.Grupo1.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo2.Trim <> "" Then
            Comando += " And t1.GrpItem2 in ('" & p_objFiltros.Grupo2.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo3.Trim <> "" Then
            Comando += " And t1.GrpItem3 in ('" & p_objFiltros.Grupo3.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo4.Trim <> "" Then
            Comando += " And t1.GrpItem4 in ('" & p_objFiltros.Grupo4.Trim & "')"
            Cont += 1
        End If

        ' The fallback is the same as in the other filtered queries: with no filter, the statement
        ' is limited to Top 100 and has no ORDER BY.
        If Cont = 0 Then
            Dim comando_Inicio As String
            Dim comando_Fim As String
            Dim nTamanho As Integer

            nTamanho = Comando.Length

            comando_Inicio = Comando.Substring(0, 6) 'Garante o Select

            comando_Inicio = comando_Inicio & " Top " & 100 & " "

            comando_Fim = Comando.Substring(6, nTamanho - 6) 'Pega o Resto da string

            Comando = comando_Inicio & comando_Fim 'Monta o comando novamente

        End If

        Try
            ' The dictionary holds only the parameters of filters that were set.
            RetornoComEstoque = fnMontaRetornoComEstoque(objDados.fnExecutaComando(Comando, dicParametros))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque
    End Function

    ''' <summary>
    ''' Filtra a consulta com o estoque da filial
    ''' </summary>
    ''' <param name="p_intEMPRESA"></param>
    ''' <param name="p_strCoditem"></param>
    ''' <returns></returns>
    ''' <remarks>OS 314</remarks>
    Public Function fnConsultaEstoqueFilial(ByVal p_intEMPRESA As Integer, ByVal p_strCoditem As String) As List(Of basEquivalenciaEstoque) Implements IEquivalencia.fnConsultaEstoqueFilial
        ' Returns every equivalence of one item together with its TBMAT stock and costs, of any
        ' TIPO or availability.
        Comando = "Select "
        Comando += "t1.EMPRESA,"
        Comando += "t1.CODEQUIV,"
        Comando += "t1.TIPO,"
        Comando += " t1.CODITEM,"
        Comando += "t1.UNDITEM,"
        Comando += "t1.QTDUND,"
        Comando += "t1.VALOR,"
        Comando += "t1.PERVALOR,"
        Comando += "t1.NIVEL,"
        Comando += "t1.DTIPROM,"
        Comando += "t1.DTFPROM,"
        Comando += "t1.PRCPROM,"
        Comando += "t1.STTR,"
        Comando += "t1.DSCITEM,"
        Comando += "t1.ULTCFORN,"
        Comando += "t1.RAZFORNEC,"
        Comando += "t1.CODREF,"
        Comando += "t1.DISPON,"
        Comando += "t1.IPI,"
        Comando += "t1.CLASFISCAL,"
        Comando += "t1.SITTRIB,"
        Comando += "t1.PERCISEN,"
        Comando += "t1.CODICMSS,"
        Comando += "t1.PERCOMIS,"
        Comando += "t1.PERDESC,"
        Comando += "t1.FOTO,"
        Comando += "t1.MENSAGEM,"
        Comando += "t1.TEMAUTLD,"
        Comando += "t1.PESOLIQUIDO,"
        Comando += "t1.PESOBRUTO,"
        Comando += "t1.CODRETICMS,"
        Comando += "t1.UNDPESO,"
        Comando += "t1.FATORCONVGER,"
        Comando += "t1.UNDGER,"
        Comando += "t1.UNIDCOMPRA,"
        Comando += "t1.VALREDUZIDO,"
        Comando += "t1.CHAVEREG,"
        Comando += "t2.QtdItAtu,"
        Comando += "t2.QtdItBloq,"
        Comando += "t2.PrcItem4,"
        Comando += "t2.PrcItem,"
        Comando += "t2.CustMed,"
        Comando += "t2.UltCValor,"
        Comando += "t2.RazFornec,"
        Comando += "t2.Grpitem,"
        Comando += "t2.Grpitem2,"
        Comando += "t2.Grpitem3,"
        Comando += "t2.Grpitem4,"
        Comando += "t2.Dtfprom,"

        ' The computed columns are the same as in the other joined queries. Each row scales the
        ' shared TBMAT values by its own QTDUND, so two equivalences of one item show different
        ' Estoque values.
        Comando += " (t2.QtdItAtu - (t2.QtdItBloq + t2.QtdItDan)) as EstoqueDisponivel, "
        Comando += " (t2.PrcItem4 * t1.QTDUND) as PRECOCUSTO, "
        Comando += " (t2.CustMed * t1.QTDUND) as CUSTOMEDIO, "
        Comando += " (t2.UltCValor * t1.QTDUND) as ULTIMOPRECO, "
        Comando += " (t2.QtdItAtu/t1.QTDUND) as Estoque "

        Comando += " From"
        Comando += " TBMATEQ as t1 " & vbCrLf
        Comando += " inner join TBMAT as t2 on " & vbCrLf
        Comando += " t1.EMPRESA = t2.EMPRESA " & vbCrLf
        Comando += " And t1.CodItem = t2.CODITEM " & vbCrLf
        Comando += " where"
        Comando += " t1.EMPRESA = " & p_intEMPRESA
        ' The item code is written into the text between single quotes.
        Comando += " And t1.CodItem = '" & p_strCoditem & "'"
        ' Every row returned has the same CODITEM, so this ordering does not fix the order among
        ' them.
        Comando += " order by t1.CODITEM"

        Try
            ' A missing item gives an empty list.
            RetornoComEstoque = fnMontaRetornoComEstoque(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                RetornoComEstoque = New List(Of basEquivalenciaEstoque)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return RetornoComEstoque
    End Function


    ''' <summary>
    ''' Retorna registros para sincronismo
    ''' </summary>
    ''' <param name="p_intEMPRESA"></param>
    ''' <param name="p_Limitador"></param>
    ''' <returns></returns>
    ''' <remarks>Desenvolvido em 26/12/2016</remarks>
    Public Function fnConsultaLimitador(ByVal p_intEMPRESA As Integer, ByVal p_Limitador As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaLimitador
        ' Top-N of the company's sellable rows with no ORDER BY, so which N rows are returned is
        ' left to SQL Server. p_Limitador is text placed after Top and must be digits.
        Comando = "Select Top " & p_Limitador & " "
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"

        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"

        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        ' Rows are read with NOLOCK, like the other TBMATEQ-only queries.
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEMPRESA
        ' Dispon = 0 and the configured sale type form the same sellable filter that
        ' fnConsultaCount counts.
        Comando += " AND Dispon = 0"
        ' There is no space after the = sign, which SQL accepts, so the digits of IN_PrecoVenda
        ' follow it directly.
        Comando += " AND TIPO =" & Configuracao.Config.IN_PrecoVenda
        Try
            ' Mapped with fnMontaRetorno, the same mapper used by the fnConsulta overloads.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsultaLimitador(ByVal p_intEMPRESA As Integer, ByVal p_Limitador As String, ByVal p_estoque As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaLimitador
        ' The company and location are saved in the shared fields before the subquery is built.
        strEmpresa = p_intEMPRESA
        strLocalidade = p_estoque

        strSubEstoque = "SELECT distinct CODITEM FROM SATBEST_LOCALIDADE_LOTE LL INNER JOIN SATBEST_LOCALIDADE L ON LL.IDLOCALIDADE = L.ID INNER JOIN SATBGLD_MATLOTE LOTE ON LL.IDLOTE = LOTE.ID and Empresa = " & strEmpresa & " where IDLOCALIDADE = " & strLocalidade
        ' This is the same location subquery as in fnConsultaLimitadorEstoque, with the location
        ' written unquoted into the text.
        strSubEstoque = "select ISNULL(MAT.CodItem, MATL.CodItem) AS 'Codigo' from SATBEST_LOCALIDADE_MATERIAL loc_m LEFT JOIN TBMAT MAT ON loc_m.CODIGO = MAT.CodItem AND loc_m.TIPO = 'MAT' LEFT JOIN SATBGLD_MATLOTE LOTE ON loc_m.CODIGO = LOTE.ID AND loc_m.TIPO = 'LOTE' LEFT JOIN TBMAT MATL ON LOTE.CODITEM = MATL.CodItem where loc_m.IDLOCALIDADE = " & p_estoque

        ' Same Top-N read as the overload without location, again without ORDER BY.
        Comando = "Select Top " & p_Limitador & " "
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"

        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"

        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEMPRESA
        Comando += " AND Dispon = 0"
        ' Only items linked to the location, directly or through a lot, are kept. The remaining
        ' filters match the overload without location.
        Comando += " AND CODITEM IN ( " & strSubEstoque & ") "
        ' The type filter comes after the IN clause. The order of the AND conditions does not
        ' change the result.
        Comando += " AND TIPO =" & Configuracao.Config.IN_PrecoVenda
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Issue 3151</remarks>
    Public Function fnConsultaDscItem(ByVal p_intEmpresa As Integer, ByVal p_strDscitem As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaDscItem
        ' Works like the description overload of fnConsulta01, but returns only sellable rows:
        ' TIPO equal to IN_PrecoVenda and Dispon = 0.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' The description is bound as a contains pattern, so 'CABO' matches 'CABO USB' and 'MICRO
        ' CABO'.
        Comando += " And DSCITEM LIKE @DSCITEM"
        ' This filter is what separates this method from fnConsulta01: the description overload
        ' there returns every type.
        Comando += " AND TIPO =" & Configuracao.Config.IN_PrecoVenda
        Comando += " AND Dispon = 0"


        Try
            ' The bound value is %text%. A caller's % or _ keeps its LIKE meaning.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@DSCITEM", "%" & p_strDscitem & "%"}}))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>OS 291</remarks>
    Public Function fnConsultaDscItem(ByVal p_intEmpresa As Integer, ByVal p_strDscitem As String, ByVal p_estoque As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaDscItem
        ' The company and location are saved in the shared fields before the subquery is built.
        strEmpresa = p_intEmpresa
        strLocalidade = p_estoque

        strSubEstoque = "SELECT distinct CODITEM FROM SATBEST_LOCALIDADE_LOTE LL INNER JOIN SATBEST_LOCALIDADE L ON LL.IDLOCALIDADE = L.ID INNER JOIN SATBGLD_MATLOTE LOTE ON LL.IDLOTE = LOTE.ID and Empresa = " & strEmpresa & " where IDLOCALIDADE = " & strLocalidade
        ' This is the same location subquery as in the other location-filtered methods.
        strSubEstoque = "select ISNULL(MAT.CodItem, MATL.CodItem) AS 'Codigo' from SATBEST_LOCALIDADE_MATERIAL loc_m LEFT JOIN TBMAT MAT ON loc_m.CODIGO = MAT.CodItem AND loc_m.TIPO = 'MAT' LEFT JOIN SATBGLD_MATLOTE LOTE ON loc_m.CODIGO = LOTE.ID AND loc_m.TIPO = 'LOTE' LEFT JOIN TBMAT MATL ON LOTE.CODITEM = MATL.CodItem where loc_m.IDLOCALIDADE = " & p_estoque

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And DSCITEM LIKE @DSCITEM"
        Comando += " AND TIPO =" & Configuracao.Config.IN_PrecoVenda
        Comando += " AND Dispon = 0"
        ' The contains search is additionally limited to items linked to the location.
        Comando += " AND CODITEM IN ( " & strSubEstoque & ") "

        Try
            ' Only the description is bound as a parameter. The location id is already part of the
            ' text.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@DSCITEM", "%" & p_strDscitem & "%"}}))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    '''  Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    Public Function fnConsultaCodEquiv(ByVal p_intEmpresa As Integer, ByVal p_strCodequiv As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaCodEquiv
        ' Optional clause that stays empty when no equivalent code is given.
        Dim Comando_CodEquiv As String
        Dim dicParametros As New Dictionary(Of String, Object)

        ' A code with no characters drops the CODEQUIV clause and lists every sellable row of the
        ' company. The test does not trim, so a value made only of spaces keeps the clause and is
        ' trimmed before it is bound.
        If p_strCodequiv = "" Then
            Comando_CodEquiv = ""
        Else
            ' The code is bound trimmed, so surrounding spaces typed by the caller do not prevent
            ' a match.
            Comando_CodEquiv = " And CODEQUIV = @CODEQUIV"
            dicParametros.Add("@CODEQUIV", p_strCodequiv.Trim())
        End If

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' Either an empty string or the CODEQUIV clause is appended here.
        Comando += Comando_CodEquiv
        Comando += " And Tipo = " & Configuracao.Config.IN_PrecoVenda
        Comando += " AND Dispon = 0"

        Try
            ' When no code was given, the dictionary is empty and the statement has no parameters.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, dicParametros))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function


    ''' <summary>
    '''  Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>OS 291</remarks>
    Public Function fnConsultaCodEquiv(ByVal p_intEmpresa As Integer, ByVal p_strCodequiv As String, p_estoque As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaCodEquiv
        ' Location variant of fnConsultaCodEquiv. The optional code clause is built first, then
        ' the location subquery.
        Dim Comando_CodEquiv As String
        Dim dicParametros As New Dictionary(Of String, Object)

        If p_strCodequiv = "" Then
            Comando_CodEquiv = ""
        Else
            Comando_CodEquiv = " And CODEQUIV = @CODEQUIV"
            dicParametros.Add("@CODEQUIV", p_strCodequiv.Trim())
        End If

        strEmpresa = p_intEmpresa
        strLocalidade = p_estoque

        strSubEstoque = "SELECT distinct CODITEM FROM SATBEST_LOCALIDADE_LOTE LL INNER JOIN SATBEST_LOCALIDADE L ON LL.IDLOCALIDADE = L.ID INNER JOIN SATBGLD_MATLOTE LOTE ON LL.IDLOTE = LOTE.ID and Empresa = " & strEmpresa & " where IDLOCALIDADE = " & strLocalidade
        ' This is the same location subquery as in the other location-filtered methods.
        strSubEstoque = "select ISNULL(MAT.CodItem, MATL.CodItem) AS 'Codigo' from SATBEST_LOCALIDADE_MATERIAL loc_m LEFT JOIN TBMAT MAT ON loc_m.CODIGO = MAT.CodItem AND loc_m.TIPO = 'MAT' LEFT JOIN SATBGLD_MATLOTE LOTE ON loc_m.CODIGO = LOTE.ID AND loc_m.TIPO = 'LOTE' LEFT JOIN TBMAT MATL ON LOTE.CODITEM = MATL.CodItem where loc_m.IDLOCALIDADE = " & p_estoque

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += Comando_CodEquiv
        Comando += " And Tipo = " & Configuracao.Config.IN_PrecoVenda
        Comando += " AND Dispon = 0"
        ' Sellable rows are further restricted to items linked to the location.
        Comando += " AND CODITEM IN ( " & strSubEstoque & ") "

        Try
            ' Mapping and error handling are shared with the overload without location.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, dicParametros))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function


    ''' <summary>
    '''  Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    Public Function fnConsultaCodItem(ByVal p_intEmpresa As Integer, ByVal p_strCodItem As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaCodItem
        ' Despite its name, this variable holds the optional CODITEM clause.
        Dim Comando_CodEquiv As String

        ' With no item code, every sellable row of the company is listed.
        If p_strCodItem = "" Then
            Comando_CodEquiv = ""
        Else
            ' The item code goes into the text between quotes and is not trimmed in this overload.
            Comando_CodEquiv = " And CODITEM = '" & p_strCodItem & "'"
        End If

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' The optional item clause sits between the company and type filters.
        Comando += Comando_CodEquiv
        Comando += " And Tipo = " & Configuracao.Config.IN_PrecoVenda
        Comando += " AND Dispon = 0"

        Try
            ' No dictionary is passed, because every value is already part of the text.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    '''  Executa uma consulta ao banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>OS 291</remarks>
    Public Function fnConsultaCodItem(ByVal p_intEmpresa As Integer, ByVal p_strCodItem As String, ByVal p_estoque As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaCodItem
        ' Location variant of fnConsultaCodItem.
        Dim Comando_CodEquiv As String

        If p_strCodItem = "" Then
            Comando_CodEquiv = ""
        Else
            ' This overload trims the item code before writing it into the text, unlike the
            ' overload without location.
            Comando_CodEquiv = " And CODITEM = '" & p_strCodItem.Trim() & "'"
        End If

        strEmpresa = p_intEmpresa
        strLocalidade = p_estoque

        strSubEstoque = "SELECT distinct CODITEM FROM SATBEST_LOCALIDADE_LOTE LL INNER JOIN SATBEST_LOCALIDADE L ON LL.IDLOCALIDADE = L.ID INNER JOIN SATBGLD_MATLOTE LOTE ON LL.IDLOTE = LOTE.ID and Empresa = " & strEmpresa & " where IDLOCALIDADE = " & strLocalidade
        strSubEstoque = "select ISNULL(MAT.CodItem, MATL.CodItem) AS 'Codigo' from SATBEST_LOCALIDADE_MATERIAL loc_m LEFT JOIN TBMAT MAT ON loc_m.CODIGO = MAT.CodItem AND loc_m.TIPO = 'MAT' LEFT JOIN SATBGLD_MATLOTE LOTE ON loc_m.CODIGO = LOTE.ID AND loc_m.TIPO = 'LOTE' LEFT JOIN TBMAT MATL ON LOTE.CODITEM = MATL.CodItem where loc_m.IDLOCALIDADE = " & p_estoque


        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += Comando_CodEquiv
        Comando += " And Tipo = " & Configuracao.Config.IN_PrecoVenda
        Comando += " AND Dispon = 0"
        ' The item filter and the location filter both apply, so an item not linked to the
        ' location returns an empty list even when its code matches.
        Comando += " AND CODITEM IN ( " & strSubEstoque & ") "


        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Executa uma consulta retornando os itens de um agrupamento
    ''' </summary>
    ''' <param name="p_intEmpresa">Codigo da empresa</param>
    ''' <param name="p_strCodAgrupamento">Codigo do agrupamento a ser pesquisado</param>
    ''' <returns>Retorna um objeto basEquivalencia dos itens do agrupamento</returns>
    Public Function fnConsultaItensAgrupamento(ByVal p_intEmpresa As Integer, ByVal p_strCodAgrupamento As String) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaItensAgrupamento

        ' Lists the sellable equivalences that belong to a grouping recorded in TBMATAG.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        ' The TBMATAG subquery maps a grouping code to its member equivalent codes for the same
        ' company, with the trimmed grouping code quoted in the text. A code listed twice in the
        ' group still returns its rows once, because IN ignores duplicates.
        Comando += " AND CODEQUIV in (select CODEQUIV from TBMATAG where CODIGO = '" & p_strCodAgrupamento.Trim & "' and empresa = " & p_intEmpresa & ") "
        ' Only the configured sale type and, on the next line, Dispon = 0 rows are kept, so an
        ' unavailable member drops out of the list.
        Comando += " And Tipo = " & Configuracao.Config.IN_PrecoVenda
        Comando += " AND Dispon = 0"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Consulta a qtd no agrupamento
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_strCodAgrupamento"></param>
    ''' <param name="p_codigo"></param>
    ''' <returns></returns>
    ''' <remarks>OS 291</remarks>
    Public Function fnConsultaQtdAgrup(ByVal p_intEmpresa As Integer, ByVal p_strCodAgrupamento As String, ByVal p_codigo As String) As Integer Implements IEquivalencia.fnConsultaQtdAgrup
        ' Reads QTD from TBMATAG for one grouping code, company and equivalent code. Both codes
        ' are trimmed and quoted in the text.
        Comando = "select QTD from TBMATAG WITH(NOLOCK) where CODIGO = '" & p_strCodAgrupamento.Trim & "' and empresa = " & p_intEmpresa & " and codequiv = '" & p_codigo.Trim & "'"

        ' The Integer default of 0 is what is returned when no row matches.
        Dim qtd As Integer
        Dim ds As DataSet
        Try
            ds = objDados.fnExecutaComando(Comando)

            ' Each row overwrites qtd, so when several rows match, the last one read wins: QTD
            ' values 3 then 5 give 5. With no rows the loop body never runs and qtd stays 0.
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' QTD is converted implicitly to Integer, so a NULL QTD cannot be converted and
                ' the call fails.
                qtd = ds.Tables(0).Rows(i).Item("QTD")
            Next


        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found report returns 0, the same value as an empty table.
                qtd = 0
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return qtd
    End Function

    ''' <summary>
    ''' The text values of the equivalence that sbAlterar and sbInserir write, as parameters (@column); the
    ''' row is found by @CHAVE_CODITEM and @CHAVE_CODEQUIV, the trimmed codes.
    ''' </summary>
    Private Function fnParametros(ByVal p_Equivalencia As basEquivalencia) As Dictionary(Of String, Object)
        ' Only the text-like fields are bound here. The numeric fields are written into the SQL
        ' text by sbAlterar and sbInserir. @CHAVE_CODITEM and @CHAVE_CODEQUIV are trimmed copies
        ' used in WHERE clauses, while @CODITEM and @CODEQUIV write the values unchanged.
        Return New Dictionary(Of String, Object) From {
            {"@CODEQUIV", p_Equivalencia.Codequiv}, {"@CODITEM", p_Equivalencia.Coditem}, {"@UNDITEM", p_Equivalencia.Unditem},
            {"@DTIPROM", p_Equivalencia.Dtiprom}, {"@DTFPROM", p_Equivalencia.Dtfprom}, {"@DSCITEM", p_Equivalencia.Dscitem},
            {"@GRPITEM", p_Equivalencia.Grpitem}, {"@GRPITEM2", p_Equivalencia.Grpitem2}, {"@GRPITEM3", p_Equivalencia.Grpitem3},
            {"@GRPITEM4", p_Equivalencia.Grpitem4}, {"@RAZFORNEC", p_Equivalencia.Razfornec}, {"@CODREF", p_Equivalencia.Codref},
            {"@DISPON", p_Equivalencia.Dispon}, {"@CLASFISCAL", p_Equivalencia.Clasfiscal}, {"@SITTRIB", p_Equivalencia.Sittrib},
            {"@FOTO", p_Equivalencia.Foto}, {"@MENSAGEM", p_Equivalencia.Mensagem}, {"@UNDPESO", p_Equivalencia.Undpeso},
            {"@UNDGER", p_Equivalencia.Undger}, {"@UNIDCOMPRA", p_Equivalencia.Unidcompra}, {"@CHAVEREG", p_Equivalencia.Chavereg},
            {"@CHAVE_CODITEM", p_Equivalencia.Coditem.Trim}, {"@CHAVE_CODEQUIV", p_Equivalencia.Codequiv.Trim}}
    End Function

    ''' <summary>
    ''' Altera um Registro no Banco de Dados
    ''' </summary>
    ''' <param name="p_Equivalencia">Variável que contém os dados a ser alterado</param>
    ''' <remarks>Desenvolvido em 23/10/2008
    ''' 		Alterado em 05/03/2009
    ''' 		Alterado em 17/09/2009 - Grupo de acesso
    ''' </remarks>
    Public Sub sbAlterar(ByVal p_Equivalencia As basEquivalencia, Optional ByVal p_strUsuarioLiberacao As String = "") Implements IEquivalencia.sbAlterar
        ' Order of work: snapshot the row, update it, mark the item PENDENTE in TBMAT, commit,
        ' then snapshot again and log the before and after tables. Only a database error from the
        ' update or the commit rolls back and reaches the caller. Failures of either snapshot, of
        ' the status mark or of the change log are only written to the error log.
        Try
            ' One dictionary serves every statement of this method. Each statement refers only to
            ' the names it needs.
            Dim dicParametros As Dictionary(Of String, Object) = fnParametros(p_Equivalencia)

            'Grupo de Acesso 17/09/2009
            Dim dsAntes As DataSet = Nothing, dsDepois As DataSet

            'grava dados antes de alterar
            Try
                ' The before snapshot uses the same key as the update, so dsAntes holds the row as
                ' it was. If this read fails, dsAntes stays Nothing and the change log at the end
                ' then fails inside its own Try, where it is only logged.
                Comando = "Select * From TBMATEQ WITH(NOLOCK) "
                Comando += " Where"
                Comando += " EMPRESA = " & p_Equivalencia.Empresa
                Comando += " And CODITEM = @CHAVE_CODITEM"
                Comando += " And CODEQUIV = @CHAVE_CODEQUIV"
                Comando += " And TIPO = " & p_Equivalencia.Tipo

                ' The snapshot is read with NOLOCK on the same connection that will run the
                ' update.
                dsAntes = objDados.fnExecutaComando(Comando, dicParametros)
            Catch ex As Exception
                ' The error is logged with the configured user and processing continues with the
                ' update.
                sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            End Try

            ' UPDATE built piece by piece. Text values come from the dictionary and numbers are
            ' written as literals.
            Comando = "Update TBMATEQ SET"
            Comando = Comando & " CODITEM = @CODITEM,"
            Comando = Comando & " UNDITEM = @UNDITEM,"
            ' Replace turns a decimal comma from the current culture into the dot that SQL
            ' expects, so a Qtdund of 2,5 becomes 2.5. Every numeric field below uses the same
            ' conversion.
            Comando = Comando & " QTDUND = " & p_Equivalencia.Qtdund.ToString.Replace(",", ".") & ","
            Comando = Comando & " VALOR = " & p_Equivalencia.Valor.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERVALOR = " & p_Equivalencia.Pervalor.ToString.Replace(",", ".") & ","
            Comando = Comando & " NIVEL = " & p_Equivalencia.Nivel.ToString.Replace(",", ".") & ","
            Comando = Comando & " DTIPROM = @DTIPROM,"
            Comando = Comando & " DTFPROM = @DTFPROM,"
            Comando = Comando & " PRCPROM = " & p_Equivalencia.Prcprom.ToString.Replace(",", ".") & ","
            Comando = Comando & " STTR = " & p_Equivalencia.Sttr.ToString.Replace(",", ".") & ","
            Comando = Comando & " DSCITEM = @DSCITEM,"

            Comando = Comando & " GRPITEM = @GRPITEM,"
            Comando = Comando & " GRPITEM2 = @GRPITEM2,"
            Comando = Comando & " GRPITEM3 = @GRPITEM3,"
            Comando = Comando & " GRPITEM4 = @GRPITEM4,"

            Comando = Comando & " ULTCFORN = " & p_Equivalencia.Ultcforn.ToString.Replace(",", ".") & ","
            Comando = Comando & " RAZFORNEC = @RAZFORNEC,"
            Comando = Comando & " CODREF = @CODREF,"
            ' DISPON is written from a parameter, while the read queries compare it with the
            ' number 0.
            Comando = Comando & " DISPON = @DISPON,"
            Comando = Comando & " IPI = " & p_Equivalencia.Ipi.ToString.Replace(",", ".") & ","
            Comando = Comando & " CLASFISCAL = @CLASFISCAL,"
            Comando = Comando & " SITTRIB = @SITTRIB,"
            Comando = Comando & " PERCISEN = " & p_Equivalencia.Percisen.ToString.Replace(",", ".") & ","
            Comando = Comando & " CODICMSS = " & p_Equivalencia.Codicmss.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERCOMIS = " & p_Equivalencia.Percomis.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERDESC = " & p_Equivalencia.Perdesc.ToString.Replace(",", ".") & ","
            Comando = Comando & " FOTO = @FOTO,"
            Comando = Comando & " MENSAGEM = @MENSAGEM,"
            Comando = Comando & " TEMAUTLD = " & p_Equivalencia.Temautld.ToString.Replace(",", ".") & ","
            Comando = Comando & " PESOLIQUIDO = " & p_Equivalencia.Pesoliquido.ToString.Replace(",", ".") & ","
            Comando = Comando & " PESOBRUTO = " & p_Equivalencia.Pesobruto.ToString.Replace(",", ".") & ","
            Comando = Comando & " CODRETICMS = " & p_Equivalencia.Codreticms.ToString.Replace(",", ".") & ","
            Comando = Comando & " UNDPESO = @UNDPESO,"
            Comando = Comando & " FATORCONVGER = " & p_Equivalencia.Fatorconvger.ToString.Replace(",", ".") & ","
            Comando = Comando & " UNDGER = @UNDGER,"
            Comando = Comando & " UNIDCOMPRA = @UNIDCOMPRA,"
            Comando = Comando & " VALREDUZIDO = " & p_Equivalencia.Valreduzido.ToString.Replace(",", ".") & ","
            Comando = Comando & " CHAVEREG = @CHAVEREG,"

            ' Removes the comma left after the last SET item, CHAVEREG.
            Comando = Comando.Substring(0, Comando.Length - 1)

            ' The OUTPUT clause sits between SET and WHERE, the position UPDATE syntax requires.
            Comando += " Output Deleted.*, Inserted.*"
            Comando += " Where"
            ' The key is company, trimmed item code, trimmed equivalent code and TIPO. The new
            ' CODITEM and CODEQUIV come from the same object as the key, so this update rewrites
            ' the row's other columns but cannot move the row to different codes.
            Comando += " EMPRESA = " & p_Equivalencia.Empresa
            Comando += " And CODITEM = @CHAVE_CODITEM"
            Comando += " And CODEQUIV = @CHAVE_CODEQUIV"
            Comando += " And TIPO = " & p_Equivalencia.Tipo


            ' A database error here skips the status mark and the commit and goes to the rollback
            ' handler below.
            objDados.sbExecutaComando(Comando, dicParametros)

            'Tratar a qtde activity 22/02/2018 -  osc 1376
            Try
                ' Marks the item's TBMAT row with StatusCalces = 'PENDENTE' before the commit
                ' below, so the update and the mark are committed together.
                Comando = "Update TBMAT set StatusCalces = 'PENDENTE'"
                Comando += " Where"
                Comando += " EMPRESA = " & p_Equivalencia.Empresa
                Comando += " And CODITEM = @CHAVE_CODITEM"

                objDados.sbExecutaComando(Comando, dicParametros)

            Catch ex As Exception
                ' A failure of the mark is logged, and the equivalence update is still committed.
                sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            End Try

            ' From this point on, the change is permanent. The remaining steps only read and log.
            objDados.sbFazCommit()

            'Grupo de Acesso
            Try
                ' The after snapshot uses the same key, so it holds the row as it now stands for
                ' the change log.
                Comando = "Select * From TBMATEQ WITH(NOLOCK) "
                Comando += " Where"
                Comando += " EMPRESA = " & p_Equivalencia.Empresa
                Comando += " And CODITEM = @CHAVE_CODITEM"
                Comando += " And CODEQUIV = @CHAVE_CODEQUIV"
                Comando += " And TIPO = " & p_Equivalencia.Tipo

                dsDepois = objDados.fnExecutaComando(Comando, dicParametros)

                ' Writes the change log from both snapshots and p_strUsuarioLiberacao. Any failure
                ' here, including a missing before snapshot, is only logged.
                sa_glo_Componentes.negLogSistema.sbGravarLogAlteracao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, 9, p_Equivalencia.Codequiv, dsAntes.Tables(0), dsDepois.Tables(0), p_strUsuarioLiberacao)
            Catch ex As Exception
                sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            End Try

        Catch Ex As ExcecaoBancoDados
            Try
                ' Rollback errors are ignored so that the original database error is the one
                ' reported.
                objDados.sbFazRollback()
            Catch
            End Try
            ' The code and message are joined by " - ", as in the query methods.
            Throw New Exception(Ex.Codigo & " - " & Ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Insere um Registro no banco de Dados
    ''' </summary>
    ''' <param name="p_Equivalencia">Variável que contém os dados a ser inserido</param>
    ''' <remarks>Desenvolvido em 23/10/2008
    ''' 		Alterado em 05/03/2009
    ''' 		Alterado em 17/09/2009 - Grupo de acesso
    ''' </remarks>
    Public Sub sbInserir(ByVal p_Equivalencia As basEquivalencia, Optional ByVal p_strUsuarioLiberacao As String = "") Implements IEquivalencia.sbInserir
        ' Order: insert, mark the item PENDENTE, commit, read back the new row for the inclusion
        ' log, add one to the stored TBMATEQ count, then delete any TBMATEX row for the same key
        ' and commit again. Unlike sbAlterar, a failure of the status mark, the read-back or the
        ' count update is not caught locally, so it reaches the outer handlers.
        Dim dsDepois As DataSet
        ' The same dictionary is shared by the insert, the status mark, the read-back and the
        ' TBMATEX delete.
        Dim dicParametros As Dictionary(Of String, Object) = fnParametros(p_Equivalencia)

        Try
            ' The column list and the value list below must keep the same order, one value per
            ' column.
            Comando = "Insert Into TBMATEQ ("
            Comando += " EMPRESA,"
            Comando += " CODEQUIV,"
            Comando += " TIPO,"
            Comando += " CODITEM,"
            Comando += " UNDITEM,"

            Comando += " QTDUND,"
            Comando += " VALOR,"
            Comando += " PERVALOR,"
            Comando += " NIVEL,"
            Comando += " DTIPROM,"
            Comando += " DTFPROM,"

            Comando += " PRCPROM,"
            Comando += " STTR,"
            Comando += " DSCITEM,"

            Comando += " GRPITEM,"
            Comando += " GRPITEM2,"
            Comando += " GRPITEM3,"
            Comando += " GRPITEM4,"

            Comando += " ULTCFORN,"
            Comando += " RAZFORNEC,"
            Comando += " CODREF,"
            Comando += " DISPON,"
            Comando += " IPI,"
            Comando += " CLASFISCAL,"
            Comando += " SITTRIB,"
            Comando += " PERCISEN,"
            Comando += " CODICMSS,"
            Comando += " PERCOMIS,"
            Comando += " PERDESC,"
            Comando += " FOTO,"
            Comando += " MENSAGEM,"
            Comando += " TEMAUTLD,"
            Comando += " PESOLIQUIDO,"
            Comando += " PESOBRUTO,"
            Comando += " CODRETICMS,"
            Comando += " UNDPESO,"
            Comando += " FATORCONVGER,"
            Comando += " UNDGER,"
            Comando += " UNIDCOMPRA,"
            Comando += " VALREDUZIDO,"
            Comando += " CHAVEREG,"

            ' Drops the comma after CHAVEREG and closes the column list.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"

            ' The OUTPUT clause returns the inserted row as part of the statement.
            Comando += " Output Inserted.*"
            Comando += " Values ("
            ' Company and TIPO are written as literals, and the codes come from parameters.
            Comando += p_Equivalencia.Empresa.ToString.Replace(",", ".") & ","
            'Concatenar com vírgula
            Comando += "@CODEQUIV,"
            'Concatenar com vírgula
            Comando += p_Equivalencia.Tipo.ToString.Replace(",", ".") & ","
            'Concatenar com vírgula
            Comando += "@CODITEM,"
            'Concatenar com vírgula
            Comando += "@UNDITEM,"

            ' Numbers go through the same comma-to-dot conversion as in sbAlterar, so 2,5 becomes
            ' 2.5.
            Comando += p_Equivalencia.Qtdund.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Valor.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Pervalor.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Nivel.ToString.Replace(",", ".") & ","
            Comando += "@DTIPROM,"
            Comando += "@DTFPROM,"

            Comando += p_Equivalencia.Prcprom.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Sttr.ToString.Replace(",", ".") & ","
            Comando += "@DSCITEM,"

            Comando += "@GRPITEM,"
            Comando += "@GRPITEM2,"
            Comando += "@GRPITEM3,"
            Comando += "@GRPITEM4,"

            Comando += p_Equivalencia.Ultcforn.ToString.Replace(",", ".") & ","
            Comando += "@RAZFORNEC,"
            Comando += "@CODREF,"
            'Concatenar com vírgula
            Comando += "@DISPON,"
            Comando += p_Equivalencia.Ipi.ToString.Replace(",", ".") & ","
            'Concatenar com vírgula
            Comando += "@CLASFISCAL,"
            'Concatenar com vírgula
            Comando += "@SITTRIB,"
            Comando += p_Equivalencia.Percisen.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Codicmss.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Percomis.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Perdesc.ToString.Replace(",", ".") & ","
            'Concatenar com vírgula
            Comando += "@FOTO,"
            'Concatenar com vírgula
            Comando += "@MENSAGEM,"
            Comando += p_Equivalencia.Temautld.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Pesoliquido.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Pesobruto.ToString.Replace(",", ".") & ","
            Comando += p_Equivalencia.Codreticms.ToString.Replace(",", ".") & ","
            'Concatenar com vírgula
            Comando += "@UNDPESO,"
            Comando += p_Equivalencia.Fatorconvger.ToString.Replace(",", ".") & ","
            'Concatenar com vírgula
            Comando += "@UNDGER,"
            'Concatenar com vírgula
            Comando += "@UNIDCOMPRA,"
            Comando += p_Equivalencia.Valreduzido.ToString.Replace(",", ".") & ","
            'Concatenar com vírgula
            Comando += "@CHAVEREG,"

            ' Removes the final comma after @CHAVEREG and closes the value list.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"

            ' A duplicate key or any other database error here skips everything below and goes to
            ' the rollback handler.
            objDados.sbExecutaComando(Comando, dicParametros)

            'Tratar a qtde activity 22/02/2018 -  osc 1376
            Comando = "Update TBMAT set StatusCalces = 'PENDENTE'"
            Comando += " Where"
            Comando += " EMPRESA = " & p_Equivalencia.Empresa
            Comando += " And CODITEM = @CHAVE_CODITEM"

            ' The status mark is sent before the commit, so the insert and the mark are committed
            ' together.
            objDados.sbExecutaComando(Comando, dicParametros)

            ' First commit: the insert and the status mark become permanent before any logging or
            ' bookkeeping runs.
            objDados.sbFazCommit()

            'Grupo de Acesso 17/09/2009
            Comando = "Select * From TBMATEQ WITH(NOLOCK) "
            Comando += " Where"
            Comando += " EMPRESA = " & p_Equivalencia.Empresa
            Comando += " And CODITEM = @CHAVE_CODITEM"
            Comando += " And CODEQUIV = @CHAVE_CODEQUIV"
            Comando += " And TIPO = " & p_Equivalencia.Tipo

            ' The read-back finds the new row by the trimmed codes, company and TIPO, the same key
            ' sbAlterar uses.
            dsDepois = objDados.fnExecutaComando(Comando, dicParametros)

            Try
                ' A logging failure is only recorded in the error log.
                sa_glo_Componentes.negLogSistema.sbGravarLogInclusao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, 10, p_Equivalencia.Codequiv, dsDepois.Tables(0), p_strUsuarioLiberacao)
            Catch ex As Exception
                sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            End Try

            'NKR183 Quantidades
            objQtdREgTabelas.fnAtualizaQtdRegTabelas("TBMATEQ", 1)

            ' A TBMATEX row for this key is the deletion marker that sbExcluir writes, so deleting
            ' it after a re-insert stops the key from being reported as deleted. This delete and
            ' its second commit are only logged if they fail.
            Try
                'NKR183 Replicar
                Comando = "Delete From TBMATEX Where"
                Comando += " EMPRESA = " & p_Equivalencia.Empresa
                Comando += " And CODITEM = @CHAVE_CODITEM"
                Comando += " And TIPO = " & p_Equivalencia.Tipo
                Comando += " And CODEQUIV = @CHAVE_CODEQUIV"

                ' The delete uses company, trimmed item code, TIPO and trimmed equivalent code,
                ' the same key sbExcluir writes into TBMATEX.
                objDados.sbExecutaComando(Comando, dicParametros)

                ' Second commit, covering only the marker delete.
                objDados.sbFazCommit()
            Catch ex As Exception
                sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            End Try

        Catch ex As ExcecaoBancoDados
            Try
                ' As in sbAlterar, a failed rollback is ignored and the original error is the one
                ' reported.
                objDados.sbFazRollback()
            Catch
            End Try
            ' Here the code and message are joined by "/", not by " - " as in sbAlterar and the
            ' queries.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Apaga um registro no banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <param name="p_strCodequiv">Código Equivalente</param>
    ''' <param name="p_intTipo"></param>
    ''' <param name="p_strCoditem"></param>
    ''' <remarks>Desenvolvido em 25/11/2008
    ''' 		Alterado em 05/03/2009
    ''' 		Alterado em 17/09/2009 - Grupo de acesso
    ''' </remarks>
    Public Sub sbExcluir(ByVal p_intEmpresa As Integer, ByVal p_strCodequiv As String, ByVal p_intTipo As Integer, ByVal p_strCoditem As String, Optional ByVal p_strUsuarioLiberacao As String = "") Implements IEquivalencia.sbExcluir

        ' Order: snapshot the row, delete it, mark the item PENDENTE, write a TBMATEX marker,
        ' commit, then write the exclusion log from the snapshot. The four statements share one
        ' commit, so a database error in any of them rolls all of them back.
        Try
            ' Both codes are trimmed before binding, so surrounding spaces from the caller do not
            ' prevent a match.
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@CODEQUIV", p_strCodequiv.Trim}, {"@CODITEM", p_strCoditem.Trim}}
            'Grupo de Acesso 17/09/2009
            Dim ds As DataSet
            ' This snapshot is read without NOLOCK, unlike the ones in sbAlterar and sbInserir.
            Comando = "Select * From TBMATEQ "
            Comando += " Where"
            Comando += " EMPRESA = " & p_intEmpresa
            Comando += " And CodItem = @CODITEM"
            Comando += " And CODEQUIV = @CODEQUIV"
            Comando += " And TIPO = " & p_intTipo

            ' ds holds the row as it was before the delete, and it is the only record of that row
            ' that the exclusion log receives.
            ds = objDados.fnExecutaComando(Comando, dicParametros)

            ' The delete uses the same four-column key as the snapshot.
            Comando = "Delete TBMATEQ "
            Comando += " Where"
            Comando += " EMPRESA = " & p_intEmpresa
            Comando += " And CodItem = @CODITEM"
            Comando += " And CODEQUIV = @CODEQUIV"
            Comando += " And TIPO = " & p_intTipo

            ' Deleting a key that does not exist affects no row and does not stop the steps that
            ' follow.
            objDados.sbExecutaComando(Comando, dicParametros)

            'Tratar a qtde activity 22/02/2018 -  osc 1376
            Comando = "Update TBMAT set StatusCalces = 'PENDENTE'"
            Comando += " Where"
            Comando += " EMPRESA = " & p_intEmpresa
            Comando += " And CODITEM = @CODITEM"

            ' The item is marked PENDENTE in TBMAT before the commit, the same as after an insert
            ' or update.
            objDados.sbExecutaComando(Comando, dicParametros)

            'NKR183 Replicar
            Comando = "Insert into TBMATEX(Empresa, CodEquiv, Tipo,  CodItem,  Status,  StatusCalces, StatusVertis) "
            ' Records a marker row for the deleted key with Status 0 and both status columns set
            ' to 'PENDENTE'. sbInserir removes this marker if the same key is inserted again.
            Comando += " Values ("
            Comando += p_intEmpresa & ", "
            Comando += "@CODEQUIV, "
            Comando += p_intTipo & ", "
            Comando += "@CODITEM, "
            Comando += "0, "
            Comando += "'PENDENTE', "
            Comando += "'PENDENTE')"

            objDados.sbExecutaComando(Comando, dicParametros)
            ' A single commit covers the delete, the status mark and the marker.
            objDados.sbFazCommit()

            ' Logging runs after the commit and outside any local Try. A logging error therefore
            ' reaches the caller as an Exception even though the deletion is already permanent.
            sa_glo_Componentes.negLogSistema.sbGravarLogExclusao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, 8, p_strCodequiv.Trim, ds.Tables(0), p_strUsuarioLiberacao)

        Catch ex As ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch
            End Try
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Retorna informações para o usuário
    ''' </summary>
    ''' <param name="p_Entrada">Datset com os dados de retorno</param>
    ''' <returns>Variável do tipo <c>basEquivalencia</c></returns> 
    ''' <remarks>Desenvolvido em 07/11/2008
    ''' </remarks>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basEquivalencia)

        ' Builds one basEquivalencia per row of the first table, in row order, so Retorno(intCont)
        ' always refers to the object just added.
        Dim intCont As Integer
        Dim Retorno As List(Of basEquivalencia)

        Try
            ' The list is created before the loop, so an empty table yields an empty list rather
            ' than Nothing.
            Retorno = New List(Of basEquivalencia)

            ' Only Tables(0) is read. Any further result sets in the DataSet are ignored.
            For intCont = 0 To p_Entrada.Tables(0).Rows.Count - 1
                Retorno.Add(New basEquivalencia)
                ' Numeric columns: a NULL reads as an empty string through ToString and becomes 0,
                ' and any other value is passed as text and converted to the property's type when
                ' assigned. QTDUND NULL gives 0, and '12' gives 12. IIf evaluates both branches,
                ' which is harmless here because both are plain reads.
                Retorno(intCont).Empresa = IIf(p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString, 0)
                ' Text columns copy ToString directly, so a NULL becomes an empty string.
                Retorno(intCont).Codequiv = p_Entrada.Tables(0).Rows(intCont)("CODEQUIV").ToString
                Retorno(intCont).Tipo = IIf(p_Entrada.Tables(0).Rows(intCont)("TIPO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("TIPO").ToString, 0)
                Retorno(intCont).Coditem = p_Entrada.Tables(0).Rows(intCont)("CODITEM").ToString
                Retorno(intCont).Unditem = p_Entrada.Tables(0).Rows(intCont)("UNDITEM").ToString
                Retorno(intCont).Qtdund = IIf(p_Entrada.Tables(0).Rows(intCont)("QTDUND").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QTDUND").ToString, 0)
                Retorno(intCont).Valor = IIf(p_Entrada.Tables(0).Rows(intCont)("VALOR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("VALOR").ToString, 0)
                Retorno(intCont).Pervalor = IIf(p_Entrada.Tables(0).Rows(intCont)("PERVALOR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERVALOR").ToString, 0)
                Retorno(intCont).Nivel = IIf(p_Entrada.Tables(0).Rows(intCont)("NIVEL").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("NIVEL").ToString, 0)
                ' Both promotion dates are kept as the text ToString produces for the stored
                ' value. No date parsing happens here.
                Retorno(intCont).Dtiprom = p_Entrada.Tables(0).Rows(intCont)("DTIPROM").ToString
                Retorno(intCont).Dtfprom = p_Entrada.Tables(0).Rows(intCont)("DTFPROM").ToString
                Retorno(intCont).Prcprom = IIf(p_Entrada.Tables(0).Rows(intCont)("PRCPROM").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PRCPROM").ToString, 0)
                Retorno(intCont).Sttr = IIf(p_Entrada.Tables(0).Rows(intCont)("STTR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("STTR").ToString, 0)
                Retorno(intCont).Dscitem = p_Entrada.Tables(0).Rows(intCont)("DSCITEM").ToString

                Retorno(intCont).Grpitem = p_Entrada.Tables(0).Rows(intCont)("GRPITEM").ToString
                Retorno(intCont).Grpitem2 = p_Entrada.Tables(0).Rows(intCont)("GRPITEM2").ToString
                Retorno(intCont).Grpitem3 = p_Entrada.Tables(0).Rows(intCont)("GRPITEM3").ToString
                Retorno(intCont).Grpitem4 = p_Entrada.Tables(0).Rows(intCont)("GRPITEM4").ToString

                Retorno(intCont).Ultcforn = IIf(p_Entrada.Tables(0).Rows(intCont)("ULTCFORN").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("ULTCFORN").ToString, 0)
                Retorno(intCont).Razfornec = p_Entrada.Tables(0).Rows(intCont)("RAZFORNEC").ToString
                Retorno(intCont).Codref = p_Entrada.Tables(0).Rows(intCont)("CODREF").ToString
                ' DISPON is copied as text without the 0 default, so a NULL DISPON becomes an
                ' empty string, not 0.
                Retorno(intCont).Dispon = p_Entrada.Tables(0).Rows(intCont)("DISPON").ToString
                Retorno(intCont).Ipi = IIf(p_Entrada.Tables(0).Rows(intCont)("IPI").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("IPI").ToString, 0)
                Retorno(intCont).Clasfiscal = p_Entrada.Tables(0).Rows(intCont)("CLASFISCAL").ToString
                Retorno(intCont).Sittrib = p_Entrada.Tables(0).Rows(intCont)("SITTRIB").ToString
                Retorno(intCont).Percisen = IIf(p_Entrada.Tables(0).Rows(intCont)("PERCISEN").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERCISEN").ToString, 0)
                Retorno(intCont).Codicmss = IIf(p_Entrada.Tables(0).Rows(intCont)("CODICMSS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CODICMSS").ToString, 0)
                Retorno(intCont).Percomis = IIf(p_Entrada.Tables(0).Rows(intCont)("PERCOMIS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERCOMIS").ToString, 0)
                Retorno(intCont).Perdesc = IIf(p_Entrada.Tables(0).Rows(intCont)("PERDESC").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERDESC").ToString, 0)
                Retorno(intCont).Foto = p_Entrada.Tables(0).Rows(intCont)("FOTO").ToString
                Retorno(intCont).Mensagem = p_Entrada.Tables(0).Rows(intCont)("MENSAGEM").ToString
                Retorno(intCont).Temautld = IIf(p_Entrada.Tables(0).Rows(intCont)("TEMAUTLD").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("TEMAUTLD").ToString, 0)
                Retorno(intCont).Pesoliquido = IIf(p_Entrada.Tables(0).Rows(intCont)("PESOLIQUIDO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PESOLIQUIDO").ToString, 0)
                Retorno(intCont).Pesobruto = IIf(p_Entrada.Tables(0).Rows(intCont)("PESOBRUTO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PESOBRUTO").ToString, 0)
                Retorno(intCont).Codreticms = IIf(p_Entrada.Tables(0).Rows(intCont)("CODRETICMS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CODRETICMS").ToString, 0)
                Retorno(intCont).Undpeso = p_Entrada.Tables(0).Rows(intCont)("UNDPESO").ToString
                Retorno(intCont).Fatorconvger = IIf(p_Entrada.Tables(0).Rows(intCont)("FATORCONVGER").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("FATORCONVGER").ToString, 0)
                Retorno(intCont).Undger = p_Entrada.Tables(0).Rows(intCont)("UNDGER").ToString
                Retorno(intCont).Unidcompra = p_Entrada.Tables(0).Rows(intCont)("UNIDCOMPRA").ToString
                Retorno(intCont).Valreduzido = IIf(p_Entrada.Tables(0).Rows(intCont)("VALREDUZIDO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("VALREDUZIDO").ToString, 0)
                ' Every query mapped here must select VALATACADO, QTDATACADO and PERCVALATACADO.
                ' The TBMAT-joined queries do not select them and use the other two mappers.
                Retorno(intCont).ValAtacado = IIf(p_Entrada.Tables(0).Rows(intCont)("VALATACADO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("VALATACADO").ToString, 0)
                Retorno(intCont).QtdAtacado = IIf(p_Entrada.Tables(0).Rows(intCont)("QTDATACADO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QTDATACADO").ToString, 0)
                Retorno(intCont).PercValAtacado = IIf(p_Entrada.Tables(0).Rows(intCont)("PERCVALATACADO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERCVALATACADO").ToString, 0)
                Retorno(intCont).Chavereg = p_Entrada.Tables(0).Rows(intCont)("CHAVEREG").ToString
            Next
        Catch ex As Exception
            Throw ex
        End Try

        ' The result is a new list on every call, independent of the Retorno field.
        Return Retorno

    End Function

    ''' <summary>
    ''' Retorna informações para o usuário
    ''' </summary>
    ''' <param name="p_Entrada">Datset com os dados de retorno</param>
    ''' <returns>Variável do tipo <c>basEquivalenciaEstoque</c></returns> 
    ''' <remarks>Desenvolvido em 20/02/2019
    '''</remarks>
    Private Function fnMontaRetornoComEstoque(ByVal p_Entrada As DataSet) As List(Of basEquivalenciaEstoque)

        ' Maps the TBMAT-joined queries: the TBMATEQ columns as in fnMontaRetorno, without the
        ' wholesale columns, plus stock counts and computed costs. The result must contain the
        ' aliases EstoqueDisponivel, Estoque, PRECOCUSTO, CUSTOMEDIO and ULTIMOPRECO and the
        ' columns QtdItBloq and QtdItAtu.
        Dim intCont As Integer
        Dim Retorno As List(Of basEquivalenciaEstoque)

        Try
            Retorno = New List(Of basEquivalenciaEstoque)

            For intCont = 0 To p_Entrada.Tables(0).Rows.Count - 1
                Retorno.Add(New basEquivalenciaEstoque)
                Retorno(intCont).Empresa = IIf(p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString, 0)
                Retorno(intCont).Codequiv = p_Entrada.Tables(0).Rows(intCont)("CODEQUIV").ToString
                Retorno(intCont).Tipo = IIf(p_Entrada.Tables(0).Rows(intCont)("TIPO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("TIPO").ToString, 0)
                Retorno(intCont).Coditem = p_Entrada.Tables(0).Rows(intCont)("CODITEM").ToString
                Retorno(intCont).Unditem = p_Entrada.Tables(0).Rows(intCont)("UNDITEM").ToString
                Retorno(intCont).Qtdund = IIf(p_Entrada.Tables(0).Rows(intCont)("QTDUND").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QTDUND").ToString, 0)
                Retorno(intCont).Valor = IIf(p_Entrada.Tables(0).Rows(intCont)("VALOR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("VALOR").ToString, 0)
                Retorno(intCont).Pervalor = IIf(p_Entrada.Tables(0).Rows(intCont)("PERVALOR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERVALOR").ToString, 0)
                Retorno(intCont).Nivel = IIf(p_Entrada.Tables(0).Rows(intCont)("NIVEL").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("NIVEL").ToString, 0)
                Retorno(intCont).Dtiprom = p_Entrada.Tables(0).Rows(intCont)("DTIPROM").ToString
                Retorno(intCont).Dtfprom = p_Entrada.Tables(0).Rows(intCont)("DTFPROM").ToString
                Retorno(intCont).Prcprom = IIf(p_Entrada.Tables(0).Rows(intCont)("PRCPROM").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PRCPROM").ToString, 0)
                Retorno(intCont).Sttr = IIf(p_Entrada.Tables(0).Rows(intCont)("STTR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("STTR").ToString, 0)
                Retorno(intCont).Dscitem = p_Entrada.Tables(0).Rows(intCont)("DSCITEM").ToString
                Retorno(intCont).Ultcforn = IIf(p_Entrada.Tables(0).Rows(intCont)("ULTCFORN").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("ULTCFORN").ToString, 0)
                Retorno(intCont).Razfornec = p_Entrada.Tables(0).Rows(intCont)("RAZFORNEC").ToString
                Retorno(intCont).Codref = p_Entrada.Tables(0).Rows(intCont)("CODREF").ToString
                Retorno(intCont).Dispon = p_Entrada.Tables(0).Rows(intCont)("DISPON").ToString
                Retorno(intCont).Ipi = IIf(p_Entrada.Tables(0).Rows(intCont)("IPI").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("IPI").ToString, 0)
                Retorno(intCont).Clasfiscal = p_Entrada.Tables(0).Rows(intCont)("CLASFISCAL").ToString
                Retorno(intCont).Sittrib = p_Entrada.Tables(0).Rows(intCont)("SITTRIB").ToString
                Retorno(intCont).Percisen = IIf(p_Entrada.Tables(0).Rows(intCont)("PERCISEN").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERCISEN").ToString, 0)
                Retorno(intCont).Codicmss = IIf(p_Entrada.Tables(0).Rows(intCont)("CODICMSS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CODICMSS").ToString, 0)
                Retorno(intCont).Percomis = IIf(p_Entrada.Tables(0).Rows(intCont)("PERCOMIS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERCOMIS").ToString, 0)
                Retorno(intCont).Perdesc = IIf(p_Entrada.Tables(0).Rows(intCont)("PERDESC").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERDESC").ToString, 0)
                Retorno(intCont).Foto = p_Entrada.Tables(0).Rows(intCont)("FOTO").ToString
                Retorno(intCont).Mensagem = p_Entrada.Tables(0).Rows(intCont)("MENSAGEM").ToString
                Retorno(intCont).Temautld = IIf(p_Entrada.Tables(0).Rows(intCont)("TEMAUTLD").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("TEMAUTLD").ToString, 0)
                Retorno(intCont).Pesoliquido = IIf(p_Entrada.Tables(0).Rows(intCont)("PESOLIQUIDO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PESOLIQUIDO").ToString, 0)
                Retorno(intCont).Pesobruto = IIf(p_Entrada.Tables(0).Rows(intCont)("PESOBRUTO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PESOBRUTO").ToString, 0)
                Retorno(intCont).Codreticms = IIf(p_Entrada.Tables(0).Rows(intCont)("CODRETICMS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CODRETICMS").ToString, 0)
                Retorno(intCont).Undpeso = p_Entrada.Tables(0).Rows(intCont)("UNDPESO").ToString
                Retorno(intCont).Fatorconvger = IIf(p_Entrada.Tables(0).Rows(intCont)("FATORCONVGER").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("FATORCONVGER").ToString, 0)
                Retorno(intCont).Undger = p_Entrada.Tables(0).Rows(intCont)("UNDGER").ToString
                Retorno(intCont).Unidcompra = p_Entrada.Tables(0).Rows(intCont)("UNIDCOMPRA").ToString
                Retorno(intCont).Valreduzido = IIf(p_Entrada.Tables(0).Rows(intCont)("VALREDUZIDO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("VALREDUZIDO").ToString, 0)
                Retorno(intCont).Chavereg = p_Entrada.Tables(0).Rows(intCont)("CHAVEREG").ToString
                ' A NULL becomes 0, and any other value goes through CInt, which rounds to the
                ' nearest whole number with ties going to the even one. An available quantity of
                ' 2.5 becomes 2, and 3.5 becomes 4.
                Retorno(intCont).QtdEstoqueDisponivel = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("EstoqueDisponivel").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("EstoqueDisponivel").ToString, 0))
                ' Estoque is computed in equivalence units, so a value of 120/12 = 10 is stored as
                ' 10, and a fractional result is rounded as above.
                Retorno(intCont).QuantidadeEstoque = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("Estoque").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("Estoque").ToString, 0))

                ' Costs become Double through CDbl, with NULL giving 0. A PRECOCUSTO of 30.00
                ' stays 30.
                Retorno(intCont).PRECOCUSTO = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("PRECOCUSTO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PRECOCUSTO").ToString, 0))
                Retorno(intCont).CUSTOMEDIO = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("CUSTOMEDIO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CUSTOMEDIO").ToString, 0))
                Retorno(intCont).ULTIMOPRECO = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("ULTIMOPRECO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("ULTIMOPRECO").ToString, 0))

                ' Blocked and current stock are whole numbers after CInt, with NULL giving 0.
                Retorno(intCont).QtdItemBloquiado = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("QtdItBloq").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QtdItBloq").ToString, 0))
                Retorno(intCont).QtdItAtu = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("QtdItAtu").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QtdItAtu").ToString, 0))
                ' The supplier name, the group columns and Dtfprom are read under the names the
                ' joined queries select from TBMAT. Most of those queries select no t1 group
                ' column, so these reads are the only source of the group fields.
                Retorno(intCont).Razfornec = p_Entrada.Tables(0).Rows(intCont)("RazFornec").ToString
                Retorno(intCont).Grpitem = p_Entrada.Tables(0).Rows(intCont)("Grpitem").ToString
                Retorno(intCont).Grpitem2 = p_Entrada.Tables(0).Rows(intCont)("Grpitem2").ToString
                Retorno(intCont).Grpitem3 = p_Entrada.Tables(0).Rows(intCont)("Grpitem3").ToString
                Retorno(intCont).Grpitem4 = p_Entrada.Tables(0).Rows(intCont)("Grpitem4").ToString
                ' Ipi is assigned a second time, now through CDbl. The later value is the one the
                ' object keeps.
                Retorno(intCont).Ipi = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("IPI").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("IPI").ToString, 0))
                Retorno(intCont).Dtfprom = p_Entrada.Tables(0).Rows(intCont)("Dtfprom").ToString

            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function


    'OS 2088 26/08/2020
    Private Function fnMontaRetornoComEstoqueProducao(ByVal p_Entrada As DataSet) As List(Of basEquivalenciaEstoque)


        ' Identical to fnMontaRetornoComEstoque except for the ItemProducao field at the end. Only
        ' fnConsultaLimitadorEstoqueItemProducao selects that column, so only its result can be
        ' mapped here.
        Dim intCont As Integer
        Dim Retorno As List(Of basEquivalenciaEstoque)

        Try
            Retorno = New List(Of basEquivalenciaEstoque)

            For intCont = 0 To p_Entrada.Tables(0).Rows.Count - 1
                Retorno.Add(New basEquivalenciaEstoque)
                Retorno(intCont).Empresa = IIf(p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString, 0)
                Retorno(intCont).Codequiv = p_Entrada.Tables(0).Rows(intCont)("CODEQUIV").ToString
                Retorno(intCont).Tipo = IIf(p_Entrada.Tables(0).Rows(intCont)("TIPO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("TIPO").ToString, 0)
                Retorno(intCont).Coditem = p_Entrada.Tables(0).Rows(intCont)("CODITEM").ToString
                Retorno(intCont).Unditem = p_Entrada.Tables(0).Rows(intCont)("UNDITEM").ToString
                Retorno(intCont).Qtdund = IIf(p_Entrada.Tables(0).Rows(intCont)("QTDUND").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QTDUND").ToString, 0)
                Retorno(intCont).Valor = IIf(p_Entrada.Tables(0).Rows(intCont)("VALOR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("VALOR").ToString, 0)
                Retorno(intCont).Pervalor = IIf(p_Entrada.Tables(0).Rows(intCont)("PERVALOR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERVALOR").ToString, 0)
                Retorno(intCont).Nivel = IIf(p_Entrada.Tables(0).Rows(intCont)("NIVEL").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("NIVEL").ToString, 0)
                Retorno(intCont).Dtiprom = p_Entrada.Tables(0).Rows(intCont)("DTIPROM").ToString
                Retorno(intCont).Dtfprom = p_Entrada.Tables(0).Rows(intCont)("DTFPROM").ToString
                Retorno(intCont).Prcprom = IIf(p_Entrada.Tables(0).Rows(intCont)("PRCPROM").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PRCPROM").ToString, 0)
                Retorno(intCont).Sttr = IIf(p_Entrada.Tables(0).Rows(intCont)("STTR").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("STTR").ToString, 0)
                Retorno(intCont).Dscitem = p_Entrada.Tables(0).Rows(intCont)("DSCITEM").ToString
                Retorno(intCont).Ultcforn = IIf(p_Entrada.Tables(0).Rows(intCont)("ULTCFORN").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("ULTCFORN").ToString, 0)
                Retorno(intCont).Razfornec = p_Entrada.Tables(0).Rows(intCont)("RAZFORNEC").ToString
                Retorno(intCont).Codref = p_Entrada.Tables(0).Rows(intCont)("CODREF").ToString
                Retorno(intCont).Dispon = p_Entrada.Tables(0).Rows(intCont)("DISPON").ToString
                Retorno(intCont).Ipi = IIf(p_Entrada.Tables(0).Rows(intCont)("IPI").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("IPI").ToString, 0)
                Retorno(intCont).Clasfiscal = p_Entrada.Tables(0).Rows(intCont)("CLASFISCAL").ToString
                Retorno(intCont).Sittrib = p_Entrada.Tables(0).Rows(intCont)("SITTRIB").ToString
                Retorno(intCont).Percisen = IIf(p_Entrada.Tables(0).Rows(intCont)("PERCISEN").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERCISEN").ToString, 0)
                Retorno(intCont).Codicmss = IIf(p_Entrada.Tables(0).Rows(intCont)("CODICMSS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CODICMSS").ToString, 0)
                Retorno(intCont).Percomis = IIf(p_Entrada.Tables(0).Rows(intCont)("PERCOMIS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERCOMIS").ToString, 0)
                Retorno(intCont).Perdesc = IIf(p_Entrada.Tables(0).Rows(intCont)("PERDESC").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PERDESC").ToString, 0)
                Retorno(intCont).Foto = p_Entrada.Tables(0).Rows(intCont)("FOTO").ToString
                Retorno(intCont).Mensagem = p_Entrada.Tables(0).Rows(intCont)("MENSAGEM").ToString
                Retorno(intCont).Temautld = IIf(p_Entrada.Tables(0).Rows(intCont)("TEMAUTLD").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("TEMAUTLD").ToString, 0)
                Retorno(intCont).Pesoliquido = IIf(p_Entrada.Tables(0).Rows(intCont)("PESOLIQUIDO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PESOLIQUIDO").ToString, 0)
                Retorno(intCont).Pesobruto = IIf(p_Entrada.Tables(0).Rows(intCont)("PESOBRUTO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PESOBRUTO").ToString, 0)
                Retorno(intCont).Codreticms = IIf(p_Entrada.Tables(0).Rows(intCont)("CODRETICMS").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CODRETICMS").ToString, 0)
                Retorno(intCont).Undpeso = p_Entrada.Tables(0).Rows(intCont)("UNDPESO").ToString
                Retorno(intCont).Fatorconvger = IIf(p_Entrada.Tables(0).Rows(intCont)("FATORCONVGER").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("FATORCONVGER").ToString, 0)
                Retorno(intCont).Undger = p_Entrada.Tables(0).Rows(intCont)("UNDGER").ToString
                Retorno(intCont).Unidcompra = p_Entrada.Tables(0).Rows(intCont)("UNIDCOMPRA").ToString
                Retorno(intCont).Valreduzido = IIf(p_Entrada.Tables(0).Rows(intCont)("VALREDUZIDO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("VALREDUZIDO").ToString, 0)
                Retorno(intCont).Chavereg = p_Entrada.Tables(0).Rows(intCont)("CHAVEREG").ToString
                Retorno(intCont).QtdEstoqueDisponivel = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("EstoqueDisponivel").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("EstoqueDisponivel").ToString, 0))
                Retorno(intCont).QuantidadeEstoque = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("Estoque").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("Estoque").ToString, 0))

                Retorno(intCont).PRECOCUSTO = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("PRECOCUSTO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("PRECOCUSTO").ToString, 0))
                Retorno(intCont).CUSTOMEDIO = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("CUSTOMEDIO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("CUSTOMEDIO").ToString, 0))
                Retorno(intCont).ULTIMOPRECO = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("ULTIMOPRECO").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("ULTIMOPRECO").ToString, 0))

                Retorno(intCont).QtdItemBloquiado = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("QtdItBloq").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QtdItBloq").ToString, 0))
                Retorno(intCont).QtdItAtu = CInt(IIf(p_Entrada.Tables(0).Rows(intCont)("QtdItAtu").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("QtdItAtu").ToString, 0))
                Retorno(intCont).Razfornec = p_Entrada.Tables(0).Rows(intCont)("RazFornec").ToString
                Retorno(intCont).Grpitem = p_Entrada.Tables(0).Rows(intCont)("Grpitem").ToString
                Retorno(intCont).Grpitem2 = p_Entrada.Tables(0).Rows(intCont)("Grpitem2").ToString
                Retorno(intCont).Grpitem3 = p_Entrada.Tables(0).Rows(intCont)("Grpitem3").ToString
                Retorno(intCont).Grpitem4 = p_Entrada.Tables(0).Rows(intCont)("Grpitem4").ToString
                Retorno(intCont).Ipi = CDbl(IIf(p_Entrada.Tables(0).Rows(intCont)("IPI").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("IPI").ToString, 0))
                Retorno(intCont).Dtfprom = p_Entrada.Tables(0).Rows(intCont)("Dtfprom").ToString
                ' ItemProducao follows the same NULL-to-0 rule as the other numeric fields.
                Retorno(intCont).ItemProducao = IIf(p_Entrada.Tables(0).Rows(intCont)("ItemProducao").ToString <> "", p_Entrada.Tables(0).Rows(intCont)("ItemProducao").ToString, 0)

            Next
        Catch ex As Exception
            Throw ex
        End Try


        ' Returns the new list, which is empty when the table had no rows.
        Return Retorno
    End Function

    ''' <summary>
    ''' Retorna informações com os valores filtrados
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_objFiltros"></param>
    ''' <returns></returns>
    ''' <remarks>Em 25/01/2019</remarks>
    Public Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, ByVal p_objFiltros As basFiltros) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaFiltros

        ' Exact-match filters on TBMATEQ alone, returning basEquivalencia. No TIPO or DISPON
        ' filter is applied, so unavailable rows are included.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        ' The company filter is always present, and the optional filters are added after it.
        Comando += " Empresa = " & p_intEmpresa

        Dim dicParametros As New Dictionary(Of String, Object)
        Dim Cont As Integer

        If p_objFiltros.Fornecedor.Trim <> "" Then
            Comando += " And UltCForn = @Fornecedor"
            dicParametros.Add("@Fornecedor", p_objFiltros.Fornecedor.Trim)
            Cont += 1
        End If

        ' Item code, equivalent code, both descriptions, supplier, reference, fiscal class and tax
        ' situation all use = with trimmed, bound values.
        If p_objFiltros.Codigo.Trim <> "" Then
            Comando += " And CodItem = @Codigo"
            dicParametros.Add("@Codigo", p_objFiltros.Codigo.Trim)
            Cont += 1
        End If

        If p_objFiltros.CodigoEquiv.Trim <> "" Then
            Comando += " And CodEquiv = @CodigoEquiv"
            dicParametros.Add("@CodigoEquiv", p_objFiltros.CodigoEquiv.Trim)
            Cont += 1
        End If

        If p_objFiltros.ReferenciaProduto.Trim <> "" Then
            Comando += " And CodRef = @ReferenciaProduto"
            dicParametros.Add("@ReferenciaProduto", p_objFiltros.ReferenciaProduto.Trim)
            Cont += 1
        End If

        If p_objFiltros.ClasseFiscal.Trim <> "" Then
            Comando += " And ClasFiscal = @ClasseFiscal"
            dicParametros.Add("@ClasseFiscal", p_objFiltros.ClasseFiscal.Trim)
            Cont += 1
        End If

        ' DescricaoProduto must equal the stored description exactly. fnConsultaFiltrosLike is the
        ' variant that searches inside it.
        If p_objFiltros.DescricaoProduto.Trim <> "" Then
            Comando += " And DscItem = @DescricaoProduto"
            dicParametros.Add("@DescricaoProduto", p_objFiltros.DescricaoProduto.Trim)
            Cont += 1
        End If

        If p_objFiltros.DescricaoAlternativa.Trim <> "" Then
            Comando += " And Mensagem = @DescricaoAlternativa"
            dicParametros.Add("@DescricaoAlternativa", p_objFiltros.DescricaoAlternativa.Trim)
            Cont += 1
        End If

        If p_objFiltros.NaturezaProduto.Trim <> "" Then
            Cont += 1
        End If

        If p_objFiltros.SituacaoTributaria.Trim <> "" Then
            Comando += " And SitTrib = @SituacaoTributaria"
            dicParametros.Add("@SituacaoTributaria", p_objFiltros.SituacaoTributaria.Trim)
            Cont += 1
        End If

        If p_objFiltros.Grupo1.Trim <> "" Then
            ' Group values are trimmed and written between quotes inside IN ( ).
            Comando += " And GrpItem in ('" & p_objFiltros.Grupo1.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo2.Trim <> "" Then
            Comando += " And GrpItem2 in ('" & p_objFiltros.Grupo2.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo3.Trim <> "" Then
            Comando += " And GrpItem3 in ('" & p_objFiltros.Grupo3.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo4.Trim <> "" Then
            Comando += " And GrpItem4 in ('" & p_objFiltros.Grupo4.Trim & "')"
            Cont += 1
        End If

        ' Without any filter that was set, the statement becomes 'Select Top 100  EMPRESA,...'.
        ' The six-character split relies on the text starting with exactly 'Select'.
        If Cont = 0 Then
            Dim comando_Inicio As String
            Dim comando_Fim As String
            Dim nTamanho As Integer

            nTamanho = Comando.Length

            comando_Inicio = Comando.Substring(0, 6) 'Garante o Select

            comando_Inicio = comando_Inicio & " Top " & 100 & " "

            comando_Fim = Comando.Substring(6, nTamanho - 6) 'Pega o Resto da string

            Comando = comando_Inicio & comando_Fim 'Monta o comando novamente

        End If

        Try
            ' The dictionary holds only the parameters of the filters that were set.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, dicParametros))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Retorna informações com os valores filtrados
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_objFiltros"></param>
    ''' <returns></returns>
    ''' <remarks>Em 25/01/2019</remarks>
    Public Function fnConsultaFiltrosLike(ByVal p_intEmpresa As Integer, ByVal p_objFiltros As basFiltros) As List(Of basEquivalencia) Implements IEquivalencia.fnConsultaFiltrosLike

        ' Contains-match counterpart of fnConsultaFiltros. The filter clauses are the same as in
        ' fnConsultaFiltrosLikeEstoque, but rows map to basEquivalencia.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODEQUIV,"
        Comando += " TIPO,"
        Comando += " CODITEM,"
        Comando += " UNDITEM,"
        Comando += " QTDUND,"
        Comando += " VALOR,"
        Comando += " PERVALOR,"
        Comando += " NIVEL,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " PRCPROM,"
        Comando += " STTR,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " CODREF,"
        Comando += " DISPON,"
        Comando += " IPI,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " TEMAUTLD,"
        Comando += " PESOLIQUIDO,"
        Comando += " PESOBRUTO,"
        Comando += " CODRETICMS,"
        Comando += " UNDPESO,"
        Comando += " FATORCONVGER,"
        Comando += " UNDGER,"
        Comando += " UNIDCOMPRA,"
        Comando += " VALREDUZIDO,"
        Comando += " VALATACADO,"
        Comando += " QTDATACADO,"
        Comando += " PERCVALATACADO,"
        Comando += " CHAVEREG"
        Comando += " From"
        Comando += " TBMATEQ WITH(NOLOCK)"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa

        Dim dicParametros As New Dictionary(Of String, Object)
        Dim Cont As Integer

        If p_objFiltros.Fornecedor.Trim <> "" Then
            Comando += " And UltCForn = @Fornecedor"
            dicParametros.Add("@Fornecedor", p_objFiltros.Fornecedor.Trim)
            Cont += 1
        End If

        If p_objFiltros.ReferenciaProduto.Trim <> "" Then
            Comando += " And CodRef = @ReferenciaProduto"
            dicParametros.Add("@ReferenciaProduto", p_objFiltros.ReferenciaProduto.Trim)
            Cont += 1
        End If

        ' Code, equivalent code and both descriptions are wrapped in % on both sides, so '12'
        ' matches 'A123'. The other filters remain exact matches.
        If p_objFiltros.Codigo.Trim <> "" Then
            Comando += " And CodItem like @Codigo"
            dicParametros.Add("@Codigo", "%" & p_objFiltros.Codigo.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.CodigoEquiv.Trim <> "" Then
            Comando += " And CodEquiv like @CodigoEquiv"
            dicParametros.Add("@CodigoEquiv", "%" & p_objFiltros.CodigoEquiv.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.ClasseFiscal.Trim <> "" Then
            Comando += " And ClasFiscal = @ClasseFiscal"
            dicParametros.Add("@ClasseFiscal", p_objFiltros.ClasseFiscal.Trim)
            Cont += 1
        End If

        If p_objFiltros.DescricaoProduto.Trim <> "" Then
            ' Unlike fnConsultaFiltros, the description can match anywhere in DSCITEM.
            Comando += " And DscItem like @DescricaoProduto"
            dicParametros.Add("@DescricaoProduto", "%" & p_objFiltros.DescricaoProduto.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.DescricaoAlternativa.Trim <> "" Then
            Comando += " And Mensagem like @DescricaoAlternativa"
            dicParametros.Add("@DescricaoAlternativa", "%" & p_objFiltros.DescricaoAlternativa.Trim & "%")
            Cont += 1
        End If

        If p_objFiltros.NaturezaProduto.Trim <> "" Then
            Cont += 1
        End If

        If p_objFiltros.SituacaoTributaria.Trim <> "" Then
            Comando += " And SitTrib = @SituacaoTributaria"
            dicParametros.Add("@SituacaoTributaria", p_objFiltros.SituacaoTributaria.Trim)
            Cont += 1
        End If

        If p_objFiltros.Grupo1.Trim <> "" Then
            Comando += " And GrpItem in ('" & p_objFiltros.Grupo1.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo2.Trim <> "" Then
            Comando += " And GrpItem2 in ('" & p_objFiltros.Grupo2.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo3.Trim <> "" Then
            Comando += " And GrpItem3 in ('" & p_objFiltros.Grupo3.Trim & "')"
            Cont += 1
        End If

        If p_objFiltros.Grupo4.Trim <> "" Then
            Comando += " And GrpItem4 in ('" & p_objFiltros.Grupo4.Trim & "')"
            Cont += 1
        End If

        ' With nothing set, Top 100 is spliced in after 'Select' and there is no ORDER BY.
        If Cont = 0 Then
            Dim comando_Inicio As String
            Dim comando_Fim As String
            Dim nTamanho As Integer

            nTamanho = Comando.Length

            comando_Inicio = Comando.Substring(0, 6) 'Garante o Select

            comando_Inicio = comando_Inicio & " Top " & 100 & " "

            comando_Fim = Comando.Substring(6, nTamanho - 6) 'Pega o Resto da string

            Comando = comando_Inicio & comando_Fim 'Monta o comando novamente

        End If

        Try
            ' Mapping and error handling are the same as in fnConsultaFiltros.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando, dicParametros))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                Retorno = New List(Of basEquivalencia)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Hands out the same Dados object this repository uses. Commands a caller runs through it
    ''' share the repository's connection, and they are also affected by the commits and rollbacks
    ''' the write methods request.
    ''' </summary>
    Public ReadOnly Property Conexao() As BancoDados.Dados Implements IEquivalencia.Conexao
        Get
            Return objDados
        End Get
    End Property

End Class
