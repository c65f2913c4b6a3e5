''' <summary>
''' Classe para envio de informações sobre consulta para o Banco de Dados SqlServer
''' Criado em: 28/11/2019 11:06:11
''' </summary>
Friend Class repFichaFinanceira_SqlServer
    Implements IFichaFinanceira
#Region "Declaracoes Locais"
    ''' <summary>
    ''' Connection wrapper that every query runs through and that Dispose closes. The public
    ''' constructors set it for the database type of their class. The parameterless constructor
    ''' leaves it Nothing, so a query on such an instance throws, and the callers' Catch clauses
    ''' pass that exception on.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the most recent query. Each query method starts it with "=" before appending
    ''' with "+=", so no text from an earlier call carries over.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Result of the most recent query. Each query method sets it in either its Try or its Catch
    ''' and then returns it, so it holds only the last call's list.
    ''' </summary>
    Protected Retorno As List(Of basFichaFinanceira)
#End Region

#Region "Construtores"
    ''' <summary>
    ''' Leaves objDados Nothing. Visual Basic calls this constructor implicitly from every
    ''' repFichaFinanceira_MySql constructor that names no other base constructor, so the derived
    ''' class can build without opening a SQL Server connection first.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Builds a SQL Server connection wrapper and hands p_intIdConexao to Dados unchanged. If Dados
    ''' throws, the exception reaches the caller and no instance is returned.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String,
                   p_strUsuario As String, p_strSenha As String,
                   p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the overload above without the connection id, so it uses the Dados constructor that
    ''' takes five arguments.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String,
                   p_strUsuario As String, p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Destrutor"
    ''' <summary>
    ''' Closes the connection through sbFechaBanco and discards any exception it raises. That
    ''' includes the one raised when objDados is Nothing, so Dispose does not throw on an instance
    ''' built by the parameterless constructor or when it is called again.
    ''' </summary>
    Public Sub Dispose() Implements IFichaFinanceira.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub
#End Region

#Region "Metodo Ler"
    ''' <summary>
    ''' Lê todos os FichaFinanceira do banco
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function fnConsultaTodos() As List(Of basFichaFinanceira) Implements IFichaFinanceira.fnConsultaTodos
        ' Reads every row of the view savw_FichaFinanceira with no filter and no ORDER BY, so row
        ' order is whatever the database returns. The column list must stay in step with the names
        ' fnMontaRetorno reads. A column dropped from the SELECT makes the DataRow lookup throw
        ' ArgumentException, which reaches the caller through the last Catch.
        Try
            Comando = "Select" & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira"
            ' fnExecutaComando returns the DataSet that fnMontaRetorno turns into the list.
            ' Because fnMontaRetorno ends with ToList, every row is converted before this line
            ' finishes, so conversion errors are raised inside this Try.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado means the query ran but matched nothing. That case becomes an empty
            ' list, so callers never get Nothing. Every other database error is rethrown as a
            ' plain Exception whose message is "code - message", so callers cannot catch
            ' ExcecaoBancoDados from these methods.
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            ' Reached only by exceptions other than ExcecaoBancoDados. The Exception thrown in the
            ' clause above is not caught here, because a Catch clause never handles an exception
            ' raised in a sibling clause.
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lê todos os FichaFinanceira do banco
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function fnConsultaTodos(p_intLimite As Integer) As List(Of basFichaFinanceira) Implements IFichaFinanceira.fnConsultaTodos
        Try
            ' Same query as the unlimited overload with SQL Server's TOP. For example, p_intLimite
            ' = 10 builds "Select Top 10" followed by the column list. With no ORDER BY, the
            ' database decides which ten rows come back. repFichaFinanceira_MySql overrides this
            ' method because it needs LIMIT instead.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lê FichaFinanceira do banco por Data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function fnConsultaData(p_intEmpresa As Integer,
                                               p_strData As String) As List(Of basFichaFinanceira) Implements IFichaFinanceira.fnConsultaData
        ' Filters by company and by DataAtualizacao strictly later than the given text. How the
        ' text literal is compared with the column depends on the database and its settings, not
        ' on this code.
        Try
            Comando = "Select" & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira" & vbNewLine
            ' No line break follows the company number, so the date condition lands on the same
            ' line. The leading space in " And" keeps the two tokens apart.
            Comando += " Where Empresa = " & p_intEmpresa
            ' Replace doubles each single quote so the value cannot end the literal early. For
            ' example, an input of A'B is sent as 'A''B'.
            Comando += " And DataAtualizacao > '" & Replace(p_strData, "'", "''") & "'"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lê todos os FichaFinanceira de uma determinada Empresa
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basFichaFinanceira) Implements IFichaFinanceira.fnConsultaEmpresa
        ' Returns every row of one company. For example, p_intEmpresa = 3 ends the text with
        ' "Where Empresa = 3". The result is an empty list when the company has no rows.
        Try
            Comando = "Select" & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira" & vbNewLine
            Comando += " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lê todos os FichaFinanceira de uma determinada Empresa
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer,
                                                  p_intLimite As Integer) As List(Of basFichaFinanceira) Implements IFichaFinanceira.fnConsultaEmpresa
        ' Combines the company filter with TOP. The MySQL subclass overrides this overload to put
        ' LIMIT after the WHERE clause instead.
        Try
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira" & vbNewLine
            Comando += " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lê um FichaFinanceira do banco através da chave primária
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function fnConsulta00(p_intEmpresa As Integer,
                                             p_intCodcliente As Integer) As List(Of basFichaFinanceira) Implements IFichaFinanceira.fnConsulta00
        ' Looks up the pair empresa and CodCliente, yet still returns a list. The list is empty
        ' when nothing matches and holds every matching row otherwise, so a caller that wants one
        ' record must take the first element itself.
        Try
            Comando = "Select" & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira" & vbNewLine
            Comando += " Where" & vbNewLine
            Comando += " empresa = " & p_intEmpresa & vbNewLine
            ' For example, arguments (1, 42) produce "empresa = 1" and "And CodCliente = 42" on
            ' separate lines.
            Comando += " And CodCliente = " & p_intCodcliente & vbNewLine
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lê um FichaFinanceira do banco através da chave primária
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function fnConsulta00(p_intEmpresa As Integer,
                                             p_intCodcliente As Integer,
                                             p_dblMaiorcompra As Double) As List(Of basFichaFinanceira) Implements IFichaFinanceira.fnConsulta00
        ' Returns the same list shape and handles errors the same way as the two-argument
        ' overload. The only difference is the extra condition appended below.
        Try
            Comando = "Select" & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira" & vbNewLine
            Comando += " Where" & vbNewLine
            Comando += " empresa = " & p_intEmpresa & vbNewLine
            Comando += " And CodCliente = " & p_intCodcliente & vbNewLine
            ' This adds an exact equality test on MaiorCompra on top of the company and
            ' customer filters. The Double is written into the text with the invariant culture,
            ' so the decimal separator is always a point.
            Comando += " And MaiorCompra = " & p_dblMaiorcompra.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
#End Region

#Region "Metodos auxiliares"

    ''' <summary>
    ''' Monta o objeto de retorno da consulta
    ''' </summary>
    ''' <param name="p_dtsEntrada"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basFichaFinanceira)
        ' Only Tables(0) is read, so further tables in the DataSet are ignored, and a DataSet with
        ' no tables makes Tables(0) throw. Each row yields one basFichaFinanceira in row order,
        ' and zero rows yield an empty list. Column lookup by name in a DataTable ignores case, so
        ' "empresa" matches the view's column whatever case it uses.
        Try
            ' For numeric columns a NULL becomes 0: DBNull's ToString is "", so IIf picks 0.
            ' Otherwise the column's text is passed on and converted to the property's type on
            ' assignment. IIf evaluates both branches, so ToString runs twice per column. Date and
            ' SituacaoCliente columns are copied as text with no default, so a NULL there becomes
            ' "".
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows Select New basFichaFinanceira With {
                        .Empresa = IIf(Registro("empresa").ToString <> "", Registro("empresa").ToString, 0),
                        .Codcliente = IIf(Registro("CodCliente").ToString <> "", Registro("CodCliente").ToString, 0),
                        .Maiorcompra = IIf(Registro("MaiorCompra").ToString <> "", Registro("MaiorCompra").ToString, 0),
                        .Menorcompra = IIf(Registro("MenorCompra").ToString <> "", Registro("MenorCompra").ToString, 0),
                        .Compramedia = IIf(Registro("CompraMedia").ToString <> "", Registro("CompraMedia").ToString, 0),
                        .Maioratraso = IIf(Registro("MaiorAtraso").ToString <> "", Registro("MaiorAtraso").ToString, 0),
                        .Menoratraso = IIf(Registro("MenorAtraso").ToString <> "", Registro("MenorAtraso").ToString, 0),
                        .Atrasomedio = IIf(Registro("AtrasoMedio").ToString <> "", Registro("AtrasoMedio").ToString, 0),
                        .Limitedecredito = IIf(Registro("LimiteDeCredito").ToString <> "", Registro("LimiteDeCredito").ToString, 0),
                        .Limitedisponivel = IIf(Registro("Limitedisponivel").ToString <> "", Registro("Limitedisponivel").ToString, 0),
                        .Titulosabertos = IIf(Registro("TitulosAbertos").ToString <> "", Registro("TitulosAbertos").ToString, 0),
                        .Dataprimeiracompra = Registro("DataPrimeiraCompra").ToString,
                        .Dataultimacompra = Registro("DataUltimaCompra").ToString,
                        .Valorultimacompra = IIf(Registro("ValorUltimaCompra").ToString <> "", Registro("ValorUltimaCompra").ToString, 0),
                        .Situacaocliente = Registro("SituacaoCliente").ToString,
                        .Dataatualizacao = Registro("DataAtualizacao").ToString
                        }).ToList
        Catch ex As Exception
            ' Errors from building the list leave here, such as ArgumentException for a column
            ' name missing from the table. The calling query method passes them on unchanged,
            ' since they are not ExcecaoBancoDados.
            Throw ex
        End Try
    End Function
#End Region

End Class

''' <summary>
''' Classe para envio de informações sobre consulta para o Banco de Dados MySql
''' Criado em: 28/11/2019 11:06:11
''' </summary>
Friend Class repFichaFinanceira_MySql
    Inherits repFichaFinanceira_SqlServer
#Region "Construtores"
    ''' <summary>
    ''' Chains to the base class's parameterless constructor, so objDados stays Nothing.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Runs the base parameterless constructor implicitly, then sets objDados for MySQL. Every
    ''' query except the two limited ones is inherited from the SQL Server class and runs unchanged
    ''' on this connection.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String,
                   p_strUsuario As String, p_strSenha As String,
                   p_intIdConexao As Integer)
        Try
            ' Only the database type differs from the base constructor. p_intIdConexao is passed
            ' through in the same position.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySql, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the overload above without the connection id.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String,
                   p_strUsuario As String, p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySql)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Metodo Ler"
    ''' <summary>
    ''' Lê todos os FichaFinanceira do banco
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As List(Of basFichaFinanceira)
        Try
            ' The SELECT has no TOP; the row count comes from LIMIT at the end of the text.
            Comando = "Select" & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira" & vbNewLine
            ' LIMIT takes an offset and a count. For example, p_intLimite = 10 ends the text with
            ' " LIMIT 0, 10", meaning the first ten rows the database returns. Calls through
            ' IFichaFinanceira reach this override because the base method that implements the
            ' interface is Overridable.
            Comando += " LIMIT 0, " & p_intLimite
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lê todos os FichaFinanceira de uma determinada Empresa
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer,
                                                p_intLimite As Integer) As List(Of basFichaFinanceira)
        ' The company condition ends with a line break and the limit comes last, since MySQL
        ' syntax places LIMIT after WHERE. For example, arguments (3, 5) end the text with "Where
        ' Empresa = 3" and then " LIMIT 0, 5".
        Try
            Comando = "Select" & vbNewLine
            Comando += " empresa," & vbNewLine
            Comando += " CodCliente," & vbNewLine
            Comando += " MaiorCompra," & vbNewLine
            Comando += " MenorCompra," & vbNewLine
            Comando += " CompraMedia," & vbNewLine
            Comando += " MaiorAtraso," & vbNewLine
            Comando += " MenorAtraso," & vbNewLine
            Comando += " AtrasoMedio," & vbNewLine
            Comando += " LimiteDeCredito," & vbNewLine
            Comando += " Limitedisponivel," & vbNewLine
            Comando += " TitulosAbertos," & vbNewLine
            Comando += " DataPrimeiraCompra," & vbNewLine
            Comando += " DataUltimaCompra," & vbNewLine
            Comando += " ValorUltimaCompra," & vbNewLine
            Comando += " SituacaoCliente," & vbNewLine
            Comando += " DataAtualizacao" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " savw_FichaFinanceira" & vbNewLine
            Comando += " Where Empresa = " & p_intEmpresa & vbNewLine
            Comando += " LIMIT 0, " & p_intLimite
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exDados As BancoDados.ExcecaoBancoDados
            If exDados.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basFichaFinanceira)
            Else
                Throw New Exception(exDados.Codigo & " - " & exDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
#End Region

End Class

''' <summary>
''' Classe para envio de informações sobre consulta para o Banco de Dados Oracle
''' Criado em: 28/11/2019 11:06:11
''' </summary>
Friend Class repFichaFinanceira_Oracle

#Region "Construtores"
    ''' <summary>
    ''' The only constructor that completes, and being Protected it can be called only from a
    ''' derived class. The class implements no interface and declares no query methods.
    ''' </summary>
    Protected Sub New()

    End Sub

    ''' <summary>
    ''' Always throws NotImplementedException before opening anything, so no instance can be created
    ''' from connection details.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String,
                   p_strUsuario As String, p_strSenha As String,
                   p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

    ''' <summary>
    ''' Same as the overload above without the connection id: it always throws
    ''' NotImplementedException.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String,
                   p_strUsuario As String, p_strSenha As String)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
#End Region
End Class
