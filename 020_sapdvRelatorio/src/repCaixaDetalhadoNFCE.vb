''' <summary>
''' Reads rows from the savw_pdv_CaixaNFCE view on SQL Server and turns them into lists of
''' basCaixaDetalhadoNFCE. Each query method writes its SQL text into the shared Comando field, runs
''' it through objDados.fnExecutaComando, and passes the returned DataSet to fnMontaRetorno. The
''' result is stored in Retorno and returned. A database "record not found" error becomes an empty
''' list, and any other BancoDados error is rethrown as a plain Exception whose text is "code -
''' message". A constructor that opens objDados must run before any query, and Dispose closes it
''' afterwards.
''' </summary>
Friend Class repCaixaDetalhadoNFCE_SqlServer
    Implements ICaixaDetalhadoNFCE

#Region "Atributos"
    ''' <summary>
    ''' Connection wrapper that every query and Dispose use. Only the public constructors create it,
    ''' so an instance built through the protected parameterless constructor has none until a
    ''' subclass assigns one.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' Holds the SQL text of the latest query. Every query method starts it with a plain
    ''' assignment, so no text carries over from an earlier call.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Holds the latest query result. Each path through a query method either assigns it or throws
    ''' before the Return.
    ''' </summary>
    Protected Retorno As List(Of basCaixaDetalhadoNFCE)
#End Region

#Region "Construtores"
    ''' <summary>
    ''' Needed by repCaixaDetalhadoNFCE_MySql: its constructors do not call MyBase.New with
    ''' arguments, so VB implicitly calls this accessible parameterless constructor, and the
    ''' subclass then creates its own MySQL connection.
    ''' </summary>
    Protected Sub New()

    End Sub
    ''' <summary>
    ''' Opens the wrapper for SQL Server and passes along an explicit connection identifier.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SQLServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same as the previous constructor, but without a connection identifier, so the wrapper's own
    ''' default applies.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SQLServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Closes the connection and ignores any error, so calling Dispose never throws. That includes
    ''' the case where objDados was never created.
    ''' </summary>
    Public Sub Dispose() Implements ICaixaDetalhadoNFCE.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns every row of the view, with no filter, no row limit and no ordering.
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsultaTodos
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE"

            ' The query runs first and its DataSet is then mapped. A not-found error raised by
            ' either step goes to the catch below, not to the caller.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Turns "no rows" into an empty list, so callers can test Count instead of catching an
            ' exception.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                ' Any other database error code loses its ExcecaoBancoDados type and reaches the
                ' caller as a plain Exception, for example with the text "<code> - <message>".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Uses SQL Server TOP to cap the row count. For example, p_intLimite = 50 produces "Select Top
    ''' 50". The MySQL subclass overrides this overload with LIMIT syntax.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsultaTodos
        Try
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Filters by company. The integer is concatenated straight into the text, so no quoting is
    ''' needed. For example, 3 gives "Where Empresa = 3".
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsultaEmpresa
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE" & vbCrLf
            ' This part has no trailing vbCrLf, which is harmless here because nothing is appended
            ' after it.
            Comando += " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Combines the TOP cap with the company filter. The MySQL subclass overrides this overload.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsultaEmpresa
        Try
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE" & vbCrLf
            Comando += " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Adds a status filter to the capped company query. The MySQL subclass does not override this
    ''' overload, so it sends this same text.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer, p_intStatusNFCE As Integer) As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsultaEmpresa
        Try
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE" & vbCrLf
            ' This line ends without vbCrLf, so the next part relies on its own leading space to
            ' keep the tokens apart.
            Comando += " Where Empresa = " & p_intEmpresa
            ' The given status is always combined with 6 and 8. For example, company 3 and status
            ' 1 give "Where Empresa = 3 AND StatusNFCE in (1,6,8)".
            Comando += " AND StatusNFCE in (" & p_intStatusNFCE & ",6,8)" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Returns every row for one company and one PDV number. Both values are integers, so they need
    ''' no quoting.
    ''' </summary>
    Public Overridable Function fnConsulta00(p_intEmpresa As Integer, p_intNumeropdv As Integer) As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsulta00
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            Comando += " And NumeroPDV = " & p_intNumeropdv & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Like the two-argument overload, but also matches NumeroNFCE, which is compared as text.
    ''' </summary>
    Public Overridable Function fnConsulta00(p_intEmpresa As Integer, p_intNumeropdv As Integer, p_strNumeronfce As String) As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsulta00
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            Comando += " And NumeroPDV = " & p_intNumeropdv & vbCrLf
            ' Doubling single quotes keeps the value inside the literal. For example, "12'3"
            ' becomes '12''3'.
            Comando += " And NumeroNFCE = '" & Replace(p_strNumeronfce, "'", "''") & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Builds the detailed report query. Company, the status list and the date range are always
    ''' applied. PDV, shift, value, transaction type and seller are optional filters added only when
    ''' their arguments allow it. Vendedor is selected here, but fnMontaRetorno does not read that
    ''' column.
    ''' </summary>
    Public Overridable Function fnConsultaCaixaDetalhadoNFCE(p_intEmpresa As Integer, p_strPdvInicial As String, p_strPdvFinal As String, _
                                                             p_strTurnoInicial As String, p_strTurnoFinal As String, _
                                                             p_strDataInicial As String, p_strDataFinal As String, _
                                                             p_strValorInicial As String, p_strValorFinal As String, p_intTipoTransacao As List(Of Integer), _
                                                             p_intStatusNFCE As Integer, p_blnExibirDevolucoes As Boolean, _
                                                             p_intCodVendedor As Integer) As List(Of basCaixaDetalhadoNFCE) Implements ICaixaDetalhadoNFCE.fnConsultaCaixaDetalhadoNFCE
        Try
            Comando = "SELECT" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " Vendedor," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " FROM" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE C" & vbCrLf
            Comando += " WHERE" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf

            ' The status list always contains the given status and 6. Showing devolutions also
            ' adds 9. For example, status 2 gives "in (2,6,9)" when the flag is True and "in
            ' (2,6)" when it is False.
            If p_blnExibirDevolucoes Then
                Comando += " AND StatusNFCE in (" & p_intStatusNFCE & ",6,9)" & vbCrLf
            Else
                Comando += " AND StatusNFCE in (" & p_intStatusNFCE & ",6)" & vbCrLf
            End If

            ' The range applies only when both bounds are filled in; a single bound is ignored.
            ' CInt ensures only a number reaches the SQL text, and non-numeric input throws before
            ' any query runs.
            If p_strPdvInicial <> "" AndAlso p_strPdvFinal <> "" Then
                Comando += " AND NumeroPDV BETWEEN " & CInt(p_strPdvInicial) & " AND " & CInt(p_strPdvFinal) & vbCrLf
            End If

            ' Shift range, with the same both-bounds rule and CInt conversion as the PDV range.
            If p_strTurnoInicial <> "" AndAlso p_strTurnoFinal <> "" Then
                Comando += " AND Turno BETWEEN " & CInt(p_strTurnoInicial) & " AND " & CInt(p_strTurnoFinal) & vbCrLf
            End If

            ' CDbl parses the text with the current culture, and ToString with InvariantCulture
            ' writes a dot as the decimal separator. For example, under a pt-BR culture "10,50"
            ' becomes 10.5 and is written as "10.5".
            If p_strValorInicial <> "" AndAlso p_strValorFinal <> "" Then
                Comando += " AND ValorTransacao BETWEEN " & CDbl(p_strValorInicial).ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND " & CDbl(p_strValorFinal).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
            End If

            ' Unlike the other ranges, the date range is always appended. The caller's strings go
            ' into the SQL with only quotes doubled, so they must already be in a date format the
            ' server accepts.
            Comando += " AND Data between '" & Replace(p_strDataInicial, "'", "''") & "' AND '" & Replace(p_strDataFinal, "'", "''") & "'" & vbCrLf

            ' An empty list adds no filter. Otherwise each integer is written as a quoted literal,
            ' so the list {1, 3} gives "IN ('1', '3')". A Nothing list throws here.
            If p_intTipoTransacao.Count > 0 Then
                ' This part ends without vbCrLf, so each later part relies on its leading space.
                Comando += " AND TipoTransacao IN ('" & String.Join("', '", p_intTipoTransacao) & "')"
            End If

            ' Any seller code of zero or less means "all sellers".
            If p_intCodVendedor > 0 Then
                Comando += " AND Vendedor = " & p_intCodVendedor
            End If

            ' The sort order is always fixed and does not depend on the filters.
            Comando += " ORDER BY Data, Hora, NumeroPDV, NumeroNFCE"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
#End Region

#Region "Métodos Protegidos"
    ''' <summary>
    ''' Maps every row of the first table in the DataSet to one basCaixaDetalhadoNFCE. Each column
    ''' is looked up by name, so every query must select Empresa through StatusNFCE. A missing
    ''' column makes the indexer throw.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basCaixaDetalhadoNFCE)
        Try
            ' DBNull.ToString gives an empty string. For numeric fields, IIf therefore substitutes
            ' 0 for NULL and otherwise passes the column's text to the property. Text fields take
            ' ToString directly, so NULL becomes an empty string. IIf evaluates both branches
            ' every time.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                    Select New basCaixaDetalhadoNFCE With {.Empresa = IIf(Registro("Empresa").ToString <> "", Registro("Empresa").ToString, 0), _
                                                           .Numeropdv = IIf(Registro("NumeroPDV").ToString <> "", Registro("NumeroPDV").ToString, 0), _
                                                           .Numeronfce = Registro("NumeroNFCE").ToString, _
                                                           .Turno = IIf(Registro("Turno").ToString <> "", Registro("Turno").ToString, 0), _
                                                           .Data = Registro("Data").ToString, _
                                                           .Hora = Registro("Hora").ToString, _
                                                           .Tipotransacao = Registro("TipoTransacao").ToString, _
                                                           .Descricaotransacao = Registro("DescricaoTransacao").ToString, _
                                                           .Valortransacao = IIf(Registro("ValorTransacao").ToString <> "", Registro("ValorTransacao").ToString, 0), _
                                                           .Quantidadeparcelas = IIf(Registro("QuantidadeParcelas").ToString <> "", Registro("QuantidadeParcelas").ToString, 0), _
                                                           .Nsu = Registro("NSU").ToString, _
                                                           .Numerocheque = Registro("NumeroCheque").ToString, _
                                                           .Statusnfce = IIf(Registro("StatusNFCE").ToString <> "", Registro("StatusNFCE").ToString, 0)}).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class

''' <summary>
''' Inherits all queries and the mapping from the SQL Server class and changes only the connection
''' type and the two TOP-capped queries. The other capped overload and every uncapped query run the
''' inherited SQL text unchanged.
''' </summary>
Friend Class repCaixaDetalhadoNFCE_MySql
    Inherits repCaixaDetalhadoNFCE_SqlServer

#Region "Construtores"
    Protected Sub New()

    End Sub
    ''' <summary>
    ''' Runs the protected parameterless base constructor implicitly, then opens the wrapper for
    ''' MySQL with an explicit connection identifier.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySQL, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' MySQL variant without a connection identifier, so the wrapper's default applies.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Overrides an Overridable method that implements the interface member, so calls made through
    ''' ICaixaDetalhadoNFCE also reach this version. "LIMIT 0, n" means offset 0 and count n. For
    ''' example, 20 returns at most the first 20 rows.
    ''' </summary>
    Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE" & vbCrLf
            Comando += " LIMIT 0, " & p_intLimite

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Places the LIMIT clause after WHERE. The vbCrLf appended to the company filter keeps the two
    ''' clauses apart. For example, company 3 with limit 10 ends with "Where Empresa = 3" followed
    ''' by "LIMIT 0, 10".
    ''' </summary>
    Public Overrides Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " NumeroPDV," & vbCrLf
            Comando += " NumeroNFCE," & vbCrLf
            Comando += " Turno," & vbCrLf
            Comando += " Data," & vbCrLf
            Comando += " Hora," & vbCrLf
            Comando += " TipoTransacao," & vbCrLf
            Comando += " DescricaoTransacao," & vbCrLf
            Comando += " ValorTransacao," & vbCrLf
            Comando += " QuantidadeParcelas," & vbCrLf
            Comando += " NSU," & vbCrLf
            Comando += " NumeroCheque," & vbCrLf
            Comando += " StatusNFCE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " savw_pdv_CaixaNFCE" & vbCrLf
            Comando += " Where Empresa = " & p_intEmpresa & vbCrLf
            Comando += " LIMIT 0, " & p_intLimite

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCaixaDetalhadoNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function
#End Region

End Class
