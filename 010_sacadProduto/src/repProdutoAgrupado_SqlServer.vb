' Reads and writes rows of the SQL Server table tbmatag through one BancoDados.Dados connection,
' and sbAlterar identifies a row by EMPRESA, CODIGO and ITEM. Each query method builds its SQL
' text in the shared field Comando and runs it with objDados.fnExecutaComando. It then passes the
' resulting DataSet to one of three mapping functions, which turn the first table into a list of
' basProdutoAgrupado, basProdutoAgrupadoGrid or basProdutoAgrupadoItensGrid. Text values go
' through fnTextoSql and are quoted, while numbers are written as bare literals. The data layer's
' "record not found" code becomes an empty list, and any other data-layer error is rethrown as a
' plain Exception that carries the code and message. A public constructor must run first to open
' the connection, sbAlterar and sbInserir commit right after their statement, and Dispose closes
' the connection when the caller is done.
Option Strict On
Option Explicit On
''' <summary>
''' Friend makes the class visible only inside its own assembly. Every public method here implements
''' a member of IProdutoAgrupado. All query, write and mapping methods are Overridable, so a derived
''' class can replace a single one of them.
''' </summary>
Friend Class repProdutoAgrupado_SqlServer
    Implements IProdutoAgrupado

#Region "Variáveis Globais"
    ''' <summary>
    ''' Every method uses this single connection. Only the public constructors set it, so an
    ''' instance built with the protected parameterless constructor holds Nothing here.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' Holds the SQL text. Each method starts it with a plain assignment, which discards the text
    ''' from the previous call, and then appends to it piece by piece.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Holds the list last produced by the basProdutoAgrupado queries, and those queries return it.
    ''' The two grid queries return their lists directly and leave this field untouched.
    ''' </summary>
    Protected Retorno As List(Of basProdutoAgrupado)
#End Region

#Region "Métodos Construtores"
    ''' <summary>
    ''' Opens no connection and leaves objDados as Nothing. A derived class using this constructor
    ''' has to assign the protected objDados itself, or the first query fails with a
    ''' NullReferenceException when objDados is dereferenced.
    ''' </summary>
    Protected Sub New()
    End Sub
    ''' <summary>
    ''' Opens a SQL Server connection through BancoDados.Dados and passes p_intIdConexao as its
    ''' sixth argument. Any failure while connecting propagates to the caller, so no instance is
    ''' created without a Dados object.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)

        Try

            '// Conecta com o Banco de Dados
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Works like the overload above but takes no connection identifier, so Dados is built with its
    ''' five-argument form.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)

        Try

            '// Conecta com o Banco de Dados
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "Destrutor"
    Public Sub Dispose() Implements IProdutoAgrupado.Dispose

        ' Every exception raised while closing is swallowed, so Dispose never throws. Calling it
        ' twice, or on an instance whose objDados is Nothing, simply returns.
        Try

            '// Fecha Conexão com o Banco
            objDados.sbFechaBanco()

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Métodos de Consulta"
    ''' <summary>
    ''' Returns every row of every company. If the data layer reports RegistroNaoEncontrado, the result
    ''' is an empty list and not an error.
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As List(Of basProdutoAgrupado) Implements IProdutoAgrupado.fnConsultaTodos
        Try

            '// Define Comando de SQL
            Comando = "Select" & vbCrLf
            ' This column list is repeated in every method that maps through fnMontaRetorno, which
            ' reads all 22 of these columns by name. Removing a column here makes the mapping fail
            ' with an ArgumentException from the DataRow indexer.
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " ITEM," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " QTDUND," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " CAMPO1," & vbCrLf
            Comando += " CAMPO2," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " CODFORN," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " DtInc," & vbCrLf
            Comando += " HrInc," & vbCrLf
            Comando += " DtAtu," & vbCrLf
            Comando += " HrAtu," & vbCrLf
            Comando += " Observacao," & vbCrLf
            Comando += " TIPO" & vbCrLf
            Comando += " From" & vbCrLf
            ' There is no Where clause, so every row of every EMPRESA is returned, in whatever
            ' order the server produces them.
            Comando += " tbmatag"

            '// Executa Comando SQL e Retorna Resultado
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            ' Only the RegistroNaoEncontrado code counts as a normal outcome. It sets Retorno to a
            ' new empty list, so callers can loop over the result without checking for Nothing.
            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Retorno = New List(Of basProdutoAgrupado)
            Else
                ' Any other data-layer code becomes a plain Exception whose message is the numeric
                ' code, a spaced dash and the data-layer text. For example, code 3 with text T
                ' gives "3 - T". Callers therefore see a System.Exception, not an
                ' ExcecaoBancoDados.
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            ' Errors from outside the data layer, such as a failed conversion inside
            ' fnMontaRetorno, reach the caller unchanged.
            Throw ex
        End Try

        ' Reached both after a successful mapping and after the not-found branch. Since ToList
        ' always builds a list, the result is never Nothing on a normal return.
        Return Retorno
    End Function
    ''' <summary>
    ''' Runs the same query as fnConsultaTodos but caps it with Top. For example, p_intLimite = 50
    ''' produces "Select Top 50", and 0 produces "Select Top 0", which returns no rows.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basProdutoAgrupado) Implements IProdutoAgrupado.fnConsultaTodos
        Try

            '// Define Comando de SQL
            Comando = "Select Top " + p_intLimite.ToString + vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " ITEM," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " QTDUND," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " CAMPO1," & vbCrLf
            Comando += " CAMPO2," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " CODFORN," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " DtInc," & vbCrLf
            Comando += " HrInc," & vbCrLf
            Comando += " DtAtu," & vbCrLf
            Comando += " HrAtu," & vbCrLf
            Comando += " Observacao," & vbCrLf
            Comando += " TIPO" & vbCrLf
            Comando += " From" & vbCrLf
            ' There is no Order By, so the server decides which rows make up the limit.
            Comando += " tbmatag"

            '// Executa Comando SQL e Retorna Resultado
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Retorno = New List(Of basProdutoAgrupado)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Limits the full column list to one company. For example, p_intEmpresa = 3 ends the SQL with
    ''' "Where Empresa = 3", and the integer goes in as a bare literal.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basProdutoAgrupado) Implements IProdutoAgrupado.fnConsultaEmpresa
        Try

            '// Define Comando de SQL
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " ITEM," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " QTDUND," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " CAMPO1," & vbCrLf
            Comando += " CAMPO2," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " CODFORN," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " DtInc," & vbCrLf
            Comando += " HrInc," & vbCrLf
            Comando += " DtAtu," & vbCrLf
            Comando += " HrAtu," & vbCrLf
            Comando += " Observacao," & vbCrLf
            Comando += " TIPO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " tbmatag" & vbCrLf
            Comando += " Where Empresa = " + p_intEmpresa.ToString

            '// Executa Comando SQL e Retorna Resultado
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Retorno = New List(Of basProdutoAgrupado)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Combines the company filter with the Top cap. For example, p_intEmpresa = 3 and p_intLimite
    ''' = 10 give "Select Top 10 ... Where Empresa = 3", which returns at most ten rows of company
    ''' 3.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basProdutoAgrupado) Implements IProdutoAgrupado.fnConsultaEmpresa
        Try

            '// Define Comando de SQL
            Comando = "Select Top " + p_intLimite.ToString + vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " ITEM," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " QTDUND," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " CAMPO1," & vbCrLf
            Comando += " CAMPO2," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " CODFORN," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " DtInc," & vbCrLf
            Comando += " HrInc," & vbCrLf
            Comando += " DtAtu," & vbCrLf
            Comando += " HrAtu," & vbCrLf
            Comando += " Observacao," & vbCrLf
            Comando += " TIPO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " tbmatag" & vbCrLf
            Comando += " Where Empresa = " + p_intEmpresa.ToString

            '// Executa Comando SQL e Retorna Resultado
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Retorno = New List(Of basProdutoAgrupado)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Filters on EMPRESA, CODIGO and ITEM, the same three columns sbAlterar uses to find the row
    ''' it updates. It therefore returns the row sbAlterar would change, or an empty list if no such
    ''' row exists.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodigo As String, ByVal p_intItem As Integer) As List(Of basProdutoAgrupado) Implements IProdutoAgrupado.fnConsulta01
        Try

            '// Define Comando de SQL
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " ITEM," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " QTDUND," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " CAMPO1," & vbCrLf
            Comando += " CAMPO2," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " CODFORN," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " DtInc," & vbCrLf
            Comando += " HrInc," & vbCrLf
            Comando += " DtAtu," & vbCrLf
            Comando += " HrAtu," & vbCrLf
            Comando += " Observacao," & vbCrLf
            Comando += " TIPO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " tbmatag" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " EMPRESA = " + p_intEmpresa.ToString + vbCrLf
            ' The code is escaped with fnTextoSql and compared as a quoted string literal. Unlike
            ' in fnConsultaAgrupamentoGridItens, it is not trimmed here.
            Comando += " And CODIGO = '" + fnTextoSql(p_strCodigo) + "'" + vbCrLf
            Comando += " And ITEM = " + p_intItem.ToString + vbCrLf

            '// Executa Comando SQL e Retorna Resultado
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Retorno = New List(Of basProdutoAgrupado)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Returns one row per distinct combination of CODIGO, NOME and STTR within a company, mapped
    ''' by fnMontaRetornoGrid. The not-found code again becomes an empty list.
    ''' </summary>
    Public Overridable Function fnConsultaAgrupamentoGrid(ByVal p_intEmpresa As Integer) As List(Of basProdutoAgrupadoGrid) Implements IProdutoAgrupado.fnConsultaAgrupamentoGrid

        Try

            '// Define Comando de SQL
            Comando = "Select" & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " STTR" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " tbmatag" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " EMPRESA = " + p_intEmpresa.ToString + vbCrLf
            ' Grouping on all three selected columns means a CODIGO appears once for each distinct
            ' NOME and STTR pair among its rows. For example, rows of code A with STTR 1, 1 and 2
            ' give two rows, (A, 1) and (A, 2).
            Comando += "group by CODIGO,Nome,STTR"


            '// Executa Comando SQL e Retorna Resultado
            Return fnMontaRetornoGrid(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            ' Unlike the basProdutoAgrupado queries, this method returns directly from each branch
            ' instead of going through Retorno.
            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Return New List(Of basProdutoAgrupadoGrid)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' Lists the item-level columns for one company and CODIGO in the reduced shape
    ''' basProdutoAgrupadoItensGrid. The ten selected columns are exactly the ten that
    ''' fnMontaRetornoGridItens reads.
    ''' </summary>
    Public Overridable Function fnConsultaAgrupamentoGridItens(ByVal p_intEmpresa As Integer, ByVal p_strCodigo As String) As List(Of basProdutoAgrupadoItensGrid) Implements IProdutoAgrupado.fnConsultaAgrupamentoGridItens

        Try

            '// Define Comando de SQL
            Comando = "Select" & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " TIPO," & vbCrLf
            Comando += " QTDUND" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " tbmatag" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " EMPRESA = " + p_intEmpresa.ToString + vbCrLf
            ' The code is trimmed before escaping, so " A1 " searches for "A1". A Nothing code
            ' makes Trim throw a NullReferenceException before fnTextoSql can replace it with
            ' empty text, and the generic Catch passes that error on.
            Comando += " and codigo = '" + fnTextoSql(p_strCodigo.Trim) + "'" + vbCrLf

            '// Executa Comando SQL e Retorna Resultado
            Return fnMontaRetornoGridItens(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Return New List(Of basProdutoAgrupadoItensGrid)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' Uses the same filter as the three-argument fnConsulta01 but without ITEM, so it returns
    ''' every item row stored under that company and code.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodigo As String) As List(Of basProdutoAgrupado) Implements IProdutoAgrupado.fnConsulta01
        Try

            '// Define Comando de SQL
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " ITEM," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " QTDUND," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " CAMPO1," & vbCrLf
            Comando += " CAMPO2," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " CODFORN," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " DtInc," & vbCrLf
            Comando += " HrInc," & vbCrLf
            Comando += " DtAtu," & vbCrLf
            Comando += " HrAtu," & vbCrLf
            Comando += " Observacao," & vbCrLf
            Comando += " TIPO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " tbmatag" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " EMPRESA = " + p_intEmpresa.ToString + vbCrLf
            Comando += " And CODIGO = '" + fnTextoSql(p_strCodigo) + "'" + vbCrLf

            '// Executa Comando SQL e Retorna Resultado
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Retorno = New List(Of basProdutoAgrupado)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Matches NOME with a plain equality test and no wildcard, so only rows whose whole name
    ''' equals the escaped p_strNome are returned. Whether case matters is decided by the database
    ''' collation.
    ''' </summary>
    Public Overridable Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_strNome As String) As List(Of basProdutoAgrupado) Implements IProdutoAgrupado.fnConsulta02
        Try

            '// Define Comando de SQL
            Comando = "Select" & vbCrLf
            Comando += " EMPRESA," & vbCrLf
            Comando += " CODIGO," & vbCrLf
            Comando += " NOME," & vbCrLf
            Comando += " ITEM," & vbCrLf
            Comando += " CODITEM," & vbCrLf
            Comando += " DSCITEM," & vbCrLf
            Comando += " CODEQUIV," & vbCrLf
            Comando += " QTD," & vbCrLf
            Comando += " UNDITEM," & vbCrLf
            Comando += " QTDUND," & vbCrLf
            Comando += " VALOR," & vbCrLf
            Comando += " CAMPO1," & vbCrLf
            Comando += " CAMPO2," & vbCrLf
            Comando += " STTR," & vbCrLf
            Comando += " CODFORN," & vbCrLf
            Comando += " RAZFORNEC," & vbCrLf
            Comando += " DtInc," & vbCrLf
            Comando += " HrInc," & vbCrLf
            Comando += " DtAtu," & vbCrLf
            Comando += " HrAtu," & vbCrLf
            Comando += " Observacao," & vbCrLf
            Comando += " TIPO" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " tbmatag" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " EMPRESA = " + p_intEmpresa.ToString + vbCrLf
            Comando += " And NOME = '" + fnTextoSql(p_strNome) + "'" + vbCrLf

            '// Executa Comando SQL e Retorna Resultado
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch EX As BancoDados.ExcecaoBancoDados

            If EX.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                '// Caso ocorra erro de não existe registros, cria uma lista vazio
                Retorno = New List(Of basProdutoAgrupado)
            Else
                Throw New Exception(CInt(EX.Codigo).ToString & " - " & EX.Mensagem)
            End If

        Catch ex As Exception

            Throw ex
        End Try

        Return Retorno
    End Function
#End Region

#Region "Métodos de Manutenção"
    ''' <summary>
    ''' Rewrites every non-key column of the row matched by Empresa, Codigo and Item. Those three
    ''' properties appear only in the Where clause, so this method cannot move a row to a different
    ''' key. The statement is committed right away through sbFazCommit.
    ''' </summary>
    Public Overridable Sub sbAlterar(ByVal p_ProdutoAgrupado As basProdutoAgrupado) Implements IProdutoAgrupado.sbAlterar
        Try

            '// Define Comando SQL
            Comando = "Update tbmatag SET"
            Comando += " NOME = '" + fnTextoSql(p_ProdutoAgrupado.Nome) + "',"
            Comando += " CODITEM = '" + fnTextoSql(p_ProdutoAgrupado.Coditem) + "',"
            Comando += " DSCITEM = '" + fnTextoSql(p_ProdutoAgrupado.Dscitem) + "',"
            Comando += " CODEQUIV = '" + fnTextoSql(p_ProdutoAgrupado.Codequiv) + "',"
            ' InvariantCulture keeps a dot as the decimal separator whatever the machine's
            ' culture. For example, 2.5 is written as 2.5, whereas a comma culture would write
            ' 2,5, and the comma would split the value in the SET list.
            Comando += " QTD = " + p_ProdutoAgrupado.Qtd.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += " UNDITEM = '" + fnTextoSql(p_ProdutoAgrupado.Unditem) + "',"
            Comando += " QTDUND = " + p_ProdutoAgrupado.Qtdund.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += " VALOR = " + p_ProdutoAgrupado.Valor.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += " CAMPO1 = " + p_ProdutoAgrupado.Campo1.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += " CAMPO2 = " + p_ProdutoAgrupado.Campo2.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            ' STTR, CODFORN and TIPO are written unquoted with the default ToString, so they enter
            ' the SQL as numeric literals.
            Comando += " STTR = " + p_ProdutoAgrupado.Sttr.ToString + ","
            Comando += " CODFORN = " + p_ProdutoAgrupado.Codforn.ToString + ","
            Comando += " RAZFORNEC = '" + fnTextoSql(p_ProdutoAgrupado.Razfornec) + "',"
            ' The date and time columns are sent as quoted text exactly as the object holds them.
            ' When the object came from fnMontaRetorno, that text is the column's own ToString
            ' output.
            Comando += " DtInc = '" + fnTextoSql(p_ProdutoAgrupado.Dtinc) + "',"
            Comando += " HrInc = '" + fnTextoSql(p_ProdutoAgrupado.Hrinc) + "',"
            Comando += " DtAtu = '" + fnTextoSql(p_ProdutoAgrupado.Dtatu) + "',"
            Comando += " HrAtu = '" + fnTextoSql(p_ProdutoAgrupado.Hratu) + "',"
            Comando += " Observacao = '" + fnTextoSql(p_ProdutoAgrupado.Observacao) + "',"
            Comando += " TIPO = " + p_ProdutoAgrupado.Tipo.ToString + ","
            ' Removes the comma left after the last SET assignment, so "TIPO = 2," becomes "TIPO =
            ' 2" before the Where is appended. New assignments can therefore be added with a
            ' trailing comma without changing this line.
            Comando = Comando.Substring(0, Comando.Length - 1)
            Comando += " Where"
            Comando += " EMPRESA = " + p_ProdutoAgrupado.Empresa.ToString
            Comando += " And CODIGO = '" + fnTextoSql(p_ProdutoAgrupado.Codigo) + "'"
            Comando += " And ITEM = " + p_ProdutoAgrupado.Item.ToString

            '// Executa Comando SQL e Atualiza Banco de Dados
            objDados.sbExecutaComando(Comando)
            ' The commit runs only if sbExecutaComando returned without throwing, so a failed
            ' statement skips it.
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados

            ' Data-layer failures are rethrown with a slash between code and text, for example
            ' "3/T", rather than the " - " used by the queries. Code that reads these messages has
            ' to handle both forms.
            Throw New Exception(CInt(ex.Codigo).ToString + "/" + ex.Mensagem)

        Catch ex As Exception

            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The column list and the Values list are matched by position, so they must stay in the same
    ''' order: 22 columns and 22 values, from EMPRESA to TIPO.
    ''' </summary>
    Public Overridable Sub sbInserir(ByVal p_ProdutoAgrupado As basProdutoAgrupado) Implements IProdutoAgrupado.sbInserir
        Try

            '// Define Comando SQL
            Comando = "Insert Into tbmatag ("
            Comando += " EMPRESA,"
            Comando += " CODIGO,"
            Comando += " NOME,"
            Comando += " ITEM,"
            Comando += " CODITEM,"
            Comando += " DSCITEM,"
            Comando += " CODEQUIV,"
            Comando += " QTD,"
            Comando += " UNDITEM,"
            Comando += " QTDUND,"
            Comando += " VALOR,"
            Comando += " CAMPO1,"
            Comando += " CAMPO2,"
            Comando += " STTR,"
            Comando += " CODFORN,"
            Comando += " RAZFORNEC,"
            Comando += " DtInc,"
            Comando += " HrInc,"
            Comando += " DtAtu,"
            Comando += " HrAtu,"
            Comando += " Observacao,"
            Comando += " TIPO,"
            ' Replaces the trailing comma after TIPO with the closing parenthesis of the column
            ' list.
            Comando = Comando.Substring(0, Comando.Length - 1) + ")"
            Comando += " Values ("
            ' Values follow the same quoting rules as in sbAlterar: text goes through fnTextoSql
            ' inside quotes, decimals use InvariantCulture, and integers are written bare.
            Comando += p_ProdutoAgrupado.Empresa.ToString + ","
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Codigo) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Nome) + "',"
            Comando += p_ProdutoAgrupado.Item.ToString + ","
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Coditem) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Dscitem) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Codequiv) + "',"
            Comando += p_ProdutoAgrupado.Qtd.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Unditem) + "',"
            Comando += p_ProdutoAgrupado.Qtdund.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += p_ProdutoAgrupado.Valor.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += p_ProdutoAgrupado.Campo1.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += p_ProdutoAgrupado.Campo2.ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Comando += p_ProdutoAgrupado.Sttr.ToString + ","
            Comando += p_ProdutoAgrupado.Codforn.ToString + ","
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Razfornec) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Dtinc) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Hrinc) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Dtatu) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Hratu) + "',"
            Comando += "'" + fnTextoSql(p_ProdutoAgrupado.Observacao) + "',"
            Comando += p_ProdutoAgrupado.Tipo.ToString + ","
            ' Applies the same step to the values, turning the comma after Tipo into the final
            ' ")".
            Comando = Comando.Substring(0, Comando.Length - 1) + ")"
            '// Executa Comando SQL e Atualiza Banco de Dados
            objDados.sbExecutaComando(Comando)
            ' As in sbAlterar, the insert is committed immediately. Any failure raised by the data
            ' layer reaches the caller as the "code/text" Exception.
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados

            Throw New Exception(CInt(ex.Codigo).ToString + "/" + ex.Mensagem)

        Catch ex As Exception

            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos Protegidos"
    '// Duplica as aspas simples para uso seguro do texto em literais SQL
    Private Shared Function fnTextoSql(ByVal p_strValor As String) As String
        ' Nothing is turned into empty text so that Replace is never called on a null reference.
        ' The property is then written as an empty quoted literal.
        If p_strValor Is Nothing Then
            Return ""
        End If
        ' Doubling each single quote keeps it inside the literal. For example, D'água becomes
        ' D''água, which SQL Server reads back as D'água.
        Return p_strValor.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Turns the first table of the DataSet into basProdutoAgrupado objects, one per row, in row
    ''' order. Any other tables in the DataSet are ignored.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basProdutoAgrupado)
        Try

            '// Carrega as Linhas do DataSet para Lista de Objetos do Retorno
            Dim query = From row In p_dtsEntrada.Tables(0).Rows.Cast(Of DataRow)
                        Select row

            ' For numeric columns, ToString turns DBNull into empty text and IIf replaces that
            ' with 0, so a null QTD becomes 0. Non-empty text goes through CInt or CDbl, which
            ' parse with the current culture, the same culture ToString used, so a stored 2.5
            ' reads back as 2.5. Text that is not a number makes the conversion throw, and the
            ' Catch below passes that on. Text columns just use ToString, so a null one becomes
            ' empty text.
            Return (From Registro As DataRow In query
                    Select New basProdutoAgrupado With {.Empresa = CInt(IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0)),
                                                        .Codigo = Registro("CODIGO").ToString,
                                                        .Nome = Registro("NOME").ToString,
                                                        .Item = CInt(IIf(Registro("ITEM").ToString <> "", Registro("ITEM").ToString, 0)),
                                                        .Coditem = Registro("CODITEM").ToString,
                                                        .Dscitem = Registro("DSCITEM").ToString,
                                                        .Codequiv = Registro("CODEQUIV").ToString,
                                                        .Qtd = CDbl(IIf(Registro("QTD").ToString <> "", Registro("QTD").ToString, 0)),
                                                        .Unditem = Registro("UNDITEM").ToString,
                                                        .Qtdund = CDbl(IIf(Registro("QTDUND").ToString <> "", Registro("QTDUND").ToString, 0)),
                                                        .Valor = CDbl(IIf(Registro("VALOR").ToString <> "", Registro("VALOR").ToString, 0)),
                                                        .Campo1 = CDbl(IIf(Registro("CAMPO1").ToString <> "", Registro("CAMPO1").ToString, 0)),
                                                        .Campo2 = CDbl(IIf(Registro("CAMPO2").ToString <> "", Registro("CAMPO2").ToString, 0)),
                                                        .Sttr = CInt(IIf(Registro("STTR").ToString <> "", Registro("STTR").ToString, 0)),
                                                        .Codforn = CInt(IIf(Registro("CODFORN").ToString <> "", Registro("CODFORN").ToString, 0)),
                                                        .Razfornec = Registro("RAZFORNEC").ToString,
                                                        .Dtinc = Registro("DtInc").ToString,
                                                        .Hrinc = Registro("HrInc").ToString,
                                                        .Dtatu = Registro("DtAtu").ToString,
                                                        .Hratu = Registro("HrAtu").ToString,
                                                        .Observacao = Registro("Observacao").ToString,
                                                        .Tipo = CInt(IIf(Registro("TIPO").ToString <> "", Registro("TIPO").ToString, 0))}).ToList

        Catch ex As Exception

            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Maps the grouped rows of fnConsultaAgrupamentoGrid. It reads only CODIGO, NOME and STTR, so
    ''' it works with any result that has those three columns.
    ''' </summary>
    Protected Overridable Function fnMontaRetornoGrid(ByVal p_dtsEntrada As DataSet) As List(Of basProdutoAgrupadoGrid)
        Try

            '// Carrega as Linhas do DataSet para Lista de Objetos do Retorno
            Dim query = From row In p_dtsEntrada.Tables(0).Rows.Cast(Of DataRow)
                        Select row

            ' STTR follows the same null-to-0 rule as in fnMontaRetorno, while CODIGO and NOME are
            ' taken as text.
            Return (From Registro As DataRow In query
                    Select New basProdutoAgrupadoGrid With {.Codigo = Registro("CODIGO").ToString,
                                                        .Nome = Registro("NOME").ToString,
                                                        .Sttr = CInt(IIf(Registro("STTR").ToString <> "", Registro("STTR").ToString, 0))}).ToList

        Catch ex As Exception

            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Maps the rows of fnConsultaAgrupamentoGridItens. Every column read here must appear in that
    ''' method's Select list, or the DataRow indexer throws an ArgumentException.
    ''' </summary>
    Protected Overridable Function fnMontaRetornoGridItens(ByVal p_dtsEntrada As DataSet) As List(Of basProdutoAgrupadoItensGrid)
        Try

            '// Carrega as Linhas do DataSet para Lista de Objetos do Retorno
            Dim query = From row In p_dtsEntrada.Tables(0).Rows.Cast(Of DataRow)
                        Select row

            ' Uses the same conversions as fnMontaRetorno: null or empty numeric columns become 0,
            ' and text columns become their ToString text. Columns are read by name, so the
            ' property order here does not have to follow the Select order.
            Return (From Registro As DataRow In query
                    Select New basProdutoAgrupadoItensGrid With {.Qtd = CDbl(IIf(Registro("QTD").ToString <> "", Registro("QTD").ToString, 0)),
                                                        .Unditem = Registro("UNDITEM").ToString,
                                                        .Qtdund = CDbl(IIf(Registro("QTDUND").ToString <> "", Registro("QTDUND").ToString, 0)),
                                                        .Valor = CDbl(IIf(Registro("VALOR").ToString <> "", Registro("VALOR").ToString, 0)),
                                                        .Razfornec = Registro("RAZFORNEC").ToString,
                                                        .Coditem = Registro("CODITEM").ToString,
                                                        .Dscitem = Registro("DSCITEM").ToString,
                                                        .Codequiv = Registro("CODEQUIV").ToString,
                                                        .Tipo = CInt(IIf(Registro("TIPO").ToString <> "", Registro("TIPO").ToString, 0)),
                                                        .Sttr = CInt(IIf(Registro("STTR").ToString <> "", Registro("STTR").ToString, 0))
                                                        }).ToList

        Catch ex As Exception

            Throw ex
        End Try

    End Function

#End Region
End Class
