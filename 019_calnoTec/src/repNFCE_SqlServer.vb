' Implements INFCE against SQL Server. Each query method builds Select text over SATBPDV_NFCE,
' joined to TBPNF where a MODELO column is needed, runs it through objDados.fnExecutaComando and
' hands the result to fnMontaRetorno to build a list of basNFCE. Every query method writes its
' text into the shared Comando field and its list into Retorno, so both hold only the values of
' the latest call. A BancoDados RegistroNaoEncontrado error becomes an empty list, or an empty
' string for the CPF lookup. Any other BancoDados error is rethrown as a plain Exception carrying
' "code - message". The connection made by a constructor is released through Dispose, which
' belongs after the last query.
Partial Friend Class repNFCE_SqlServer
    Implements INFCE
    ''' <summary>
    ''' Data access object created by a constructor and used by every query; Dispose closes it
    ''' through sbFechaBanco.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the latest query. Each method starts it with "=" and then appends to it, so
    ''' nothing from an earlier call carries over.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' List returned by the latest query, replaced on every call, including by a fresh empty list
    ''' when no record is found.
    ''' </summary>
    Private Retorno As List(Of basNFCE)

#Region " Construtores / Destrutores "
    ''' <summary>
    ''' Construtor do Objeto com dados
    ''' </summary>
    Sub New()
        ' Uses the parameterless BancoDados.Dados constructor, so connection details come from
        ' whatever that class uses by default.
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Construtor do objeto com dados e parametros
    ''' </summary>
    ''' <param name="p_strServidor">Servidor</param>
    ''' <param name="p_strBanco">Banco de Dados</param>
    ''' <param name="p_strUsuario">Usuario do Banco de Dados</param>
    ''' <param name="p_strSenha">Senha do Banco de Dados</param>
    Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            ' Opens the data object with the given server, database, credentials and connection
            ' id, and always selects the SqlServer bank type regardless of the other arguments.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Exceptions from closing the bank are caught and discarded, so Dispose returns normally even
    ''' if the close fails.
    ''' </summary>
    Public Sub Dispose() Implements INFCE.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Consultas "
    ''' <summary>
    ''' Returns every row of SATBPDV_NFCE for all companies, with no Where clause, no MODELO column
    ''' and no ordering.
    ''' </summary>
    Function fnConsultaTodos() As System.Collections.Generic.List(Of basNFCE) Implements calnoTec.INFCE.fnConsultaTodos
        ' --> Implementação do método de consulta
        Try
            Comando = "Select" & vbNewLine
            Comando += " EMPRESA," & vbNewLine
            Comando += " ID," & vbNewLine
            Comando += " NUMEROPDV," & vbNewLine
            Comando += " TURNO," & vbNewLine
            Comando += " STATUS," & vbNewLine
            Comando += " TIPOMOVIMENTO," & vbNewLine
            Comando += " SEQDOC," & vbNewLine
            Comando += " SERIENFCE," & vbNewLine
            Comando += " NUMNFCE," & vbNewLine
            Comando += " CHAVENFCE," & vbNewLine
            Comando += " VENDEDOR," & vbNewLine
            Comando += " CLIENTE," & vbNewLine
            Comando += " DATA," & vbNewLine
            Comando += " HORA," & vbNewLine
            Comando += " DATAINICIO," & vbNewLine
            Comando += " HORAINICIO," & vbNewLine
            Comando += " VALORPRODUTOS," & vbNewLine
            Comando += " VALORDESCONTO," & vbNewLine
            Comando += " VALORACRESCIMO," & vbNewLine
            Comando += " VALORTOTAL," & vbNewLine
            Comando += " CARTAOFIDELIDADE," & vbNewLine
            Comando += " CARTAODESCONTO," & vbNewLine
            Comando += " ID_CAIXA," & vbNewLine
            Comando += " OPERADOR," & vbNewLine
            Comando += " STATUSVERTIS," & vbNewLine
            Comando += " STATUSCALCES," & vbNewLine
            Comando += " TIPO," & vbNewLine
            Comando += " CPFCNPJ," & vbNewLine
            Comando += " CONTINGENCIA," & vbNewLine
            ' isnull maps a null StatusTela to 0 and a null Mensagem to '', so fnMontaRetorno
            ' receives non-null values for these two columns.
            Comando += " isnull(StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            ' WITH(NOLOCK) reads without taking shared locks, so rows still being written by other
            ' transactions can appear in the result.
            Comando += " SATBPDV_NFCE WITH(NOLOCK)"

            ' The DataSet from fnExecutaComando goes straight to fnMontaRetorno; Retorno is only
            ' assigned here or in the not-found branch below.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' An empty result is reported by BancoDados as RegistroNaoEncontrado, and it is turned
            ' into an empty list here rather than passed on to the caller.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCE)
            Else
                ' Other BancoDados failures are rethrown as a plain Exception whose message joins
                ' the code and the text, for example "code - message", so callers cannot catch
                ' ExcecaoBancoDados from this class.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same query as the parameterless overload, but capped at p_intLimite rows through Top.
    ''' </summary>
    Function fnConsultaTodos(p_intLimite As Integer) As System.Collections.Generic.List(Of basNFCE) Implements calnoTec.INFCE.fnConsultaTodos
        ' --> Implementação do método de consulta
        Try
            ' The limit is concatenated into the text, so a limit of 50 gives "Select Top 50".
            ' With no Order By, the server decides which 50 rows are returned.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando += " EMPRESA," & vbNewLine
            Comando += " ID," & vbNewLine
            Comando += " NUMEROPDV," & vbNewLine
            Comando += " TURNO," & vbNewLine
            Comando += " STATUS," & vbNewLine
            Comando += " TIPOMOVIMENTO," & vbNewLine
            Comando += " SEQDOC," & vbNewLine
            Comando += " SERIENFCE," & vbNewLine
            Comando += " NUMNFCE," & vbNewLine
            Comando += " CHAVENFCE," & vbNewLine
            Comando += " VENDEDOR," & vbNewLine
            Comando += " CLIENTE," & vbNewLine
            Comando += " DATA," & vbNewLine
            Comando += " HORA," & vbNewLine
            Comando += " DATAINICIO," & vbNewLine
            Comando += " HORAINICIO," & vbNewLine
            Comando += " VALORPRODUTOS," & vbNewLine
            Comando += " VALORDESCONTO," & vbNewLine
            Comando += " VALORACRESCIMO," & vbNewLine
            Comando += " VALORTOTAL," & vbNewLine
            Comando += " CARTAOFIDELIDADE," & vbNewLine
            Comando += " CARTAODESCONTO," & vbNewLine
            Comando += " ID_CAIXA," & vbNewLine
            Comando += " OPERADOR," & vbNewLine
            Comando += " STATUSVERTIS," & vbNewLine
            Comando += " STATUSCALCES," & vbNewLine
            Comando += " TIPO," & vbNewLine
            Comando += " CPFCNPJ," & vbNewLine
            Comando += " CONTINGENCIA," & vbNewLine
            Comando += " isnull(StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE WITH(NOLOCK)"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns all rows of one company, with no MODELO column and no row cap.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As System.Collections.Generic.List(Of basNFCE) Implements calnoTec.INFCE.fnConsultaEmpresa
        Try

            Comando = "Select" & vbNewLine
            Comando += " EMPRESA," & vbNewLine
            Comando += " ID," & vbNewLine
            Comando += " NUMEROPDV," & vbNewLine
            Comando += " TURNO," & vbNewLine
            Comando += " STATUS," & vbNewLine
            Comando += " TIPOMOVIMENTO," & vbNewLine
            Comando += " SEQDOC," & vbNewLine
            Comando += " SERIENFCE," & vbNewLine
            Comando += " NUMNFCE," & vbNewLine
            Comando += " CHAVENFCE," & vbNewLine
            Comando += " VENDEDOR," & vbNewLine
            Comando += " CLIENTE," & vbNewLine
            Comando += " DATA," & vbNewLine
            Comando += " HORA," & vbNewLine
            Comando += " DATAINICIO," & vbNewLine
            Comando += " HORAINICIO," & vbNewLine
            Comando += " VALORPRODUTOS," & vbNewLine
            Comando += " VALORDESCONTO," & vbNewLine
            Comando += " VALORACRESCIMO," & vbNewLine
            Comando += " VALORTOTAL," & vbNewLine
            Comando += " CARTAOFIDELIDADE," & vbNewLine
            Comando += " CARTAODESCONTO," & vbNewLine
            Comando += " ID_CAIXA," & vbNewLine
            Comando += " OPERADOR," & vbNewLine
            Comando += " STATUSVERTIS," & vbNewLine
            Comando += " STATUSCALCES," & vbNewLine
            Comando += " TIPO," & vbNewLine
            Comando += " CPFCNPJ," & vbNewLine
            Comando += " CONTINGENCIA," & vbNewLine
            Comando += " isnull(StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE WITH(NOLOCK)" & vbNewLine
            ' The company number is appended as an integer literal; for company 3 the clause reads
            ' " Where Empresa = 3".
            Comando += " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same as the one-argument overload, but Top p_intLimite caps how many rows of the company
    ''' come back.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, p_intLimite As Integer) As System.Collections.Generic.List(Of basNFCE) Implements calnoTec.INFCE.fnConsultaEmpresa
        Try

            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando += " EMPRESA," & vbNewLine
            Comando += " ID," & vbNewLine
            Comando += " NUMEROPDV," & vbNewLine
            Comando += " TURNO," & vbNewLine
            Comando += " STATUS," & vbNewLine
            Comando += " TIPOMOVIMENTO," & vbNewLine
            Comando += " SEQDOC," & vbNewLine
            Comando += " SERIENFCE," & vbNewLine
            Comando += " NUMNFCE," & vbNewLine
            Comando += " CHAVENFCE," & vbNewLine
            Comando += " VENDEDOR," & vbNewLine
            Comando += " CLIENTE," & vbNewLine
            Comando += " DATA," & vbNewLine
            Comando += " HORA," & vbNewLine
            Comando += " DATAINICIO," & vbNewLine
            Comando += " HORAINICIO," & vbNewLine
            Comando += " VALORPRODUTOS," & vbNewLine
            Comando += " VALORDESCONTO," & vbNewLine
            Comando += " VALORACRESCIMO," & vbNewLine
            Comando += " VALORTOTAL," & vbNewLine
            Comando += " CARTAOFIDELIDADE," & vbNewLine
            Comando += " CARTAODESCONTO," & vbNewLine
            Comando += " ID_CAIXA," & vbNewLine
            Comando += " OPERADOR," & vbNewLine
            Comando += " STATUSVERTIS," & vbNewLine
            Comando += " STATUSCALCES," & vbNewLine
            Comando += " TIPO," & vbNewLine
            Comando += " CPFCNPJ," & vbNewLine
            Comando += " CONTINGENCIA," & vbNewLine
            Comando += " isnull(StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE WITH(NOLOCK)" & vbNewLine
            Comando += " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Builds one filtered query over a single company. Filters set to zero, to an empty string or
    ''' to False add nothing, and every filter that is set adds another "and" condition to the Where
    ''' clause.
    ''' </summary>
    Public Function fnBuscaPorFiltros(p_objFiltros As clsFiltrosNFCE) As System.Collections.Generic.List(Of basNFCE) Implements calnoTec.INFCE.fnBuscaPorFiltros
        Try

            Comando = "Select" & vbNewLine
            Comando += " N.EMPRESA," & vbNewLine
            Comando += " N.ID," & vbNewLine
            Comando += " N.NUMEROPDV," & vbNewLine
            Comando += " N.TURNO," & vbNewLine
            Comando += " N.STATUS," & vbNewLine
            Comando += " N.TIPOMOVIMENTO," & vbNewLine
            Comando += " N.SEQDOC," & vbNewLine
            Comando += " N.SERIENFCE," & vbNewLine
            Comando += " N.NUMNFCE," & vbNewLine
            Comando += " N.CHAVENFCE," & vbNewLine
            ' MODELO comes from TBPNF.nfemiss through a left join, so it is null when no TBPNF row
            ' matches the company and movement type.
            Comando += " P.nfemiss as MODELO," & vbNewLine
            Comando += " N.VENDEDOR," & vbNewLine
            Comando += " N.CLIENTE," & vbNewLine
            Comando += " N.DATA," & vbNewLine
            Comando += " N.HORA," & vbNewLine
            Comando += " N.DATAINICIO," & vbNewLine
            Comando += " N.HORAINICIO," & vbNewLine
            Comando += " N.VALORPRODUTOS," & vbNewLine
            Comando += " N.VALORDESCONTO," & vbNewLine
            Comando += " N.VALORACRESCIMO," & vbNewLine
            Comando += " N.VALORTOTAL," & vbNewLine
            Comando += " N.CARTAOFIDELIDADE," & vbNewLine
            Comando += " N.CARTAODESCONTO," & vbNewLine
            Comando += " N.ID_CAIXA," & vbNewLine
            Comando += " N.OPERADOR," & vbNewLine
            Comando += " N.STATUSVERTIS," & vbNewLine
            Comando += " N.STATUSCALCES," & vbNewLine
            Comando += " N.TIPO," & vbNewLine
            Comando += " N.CPFCNPJ," & vbNewLine
            Comando += " N.CONTINGENCIA," & vbNewLine
            Comando += " isnull(N.StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(N.Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE N WITH(NOLOCK)" & vbNewLine
            ' TBPNF is matched on company and on P.codigo = N.TIPOMOVIMENTO. A left join keeps
            ' NFCE rows that have no match.
            Comando += " left join TBPNF P WITH(NOLOCK) on" & vbNewLine
            Comando += " P.empresa = N.Empresa" & vbNewLine
            Comando += " and P.codigo = N.TIPOMOVIMENTO" & vbNewLine
            ' The company filter is always applied, so p_objFiltros.Empresa must be set. The
            ' remaining filters only narrow this set further.
            Comando += " Where N.Empresa = " & p_objFiltros.Empresa

            If p_objFiltros.ChaveNFCE <> "" Then
                ' Single quotes inside the key are doubled before quoting, so a value O'x is sent
                ' as 'O''x'.
                Comando += " and N.CHAVENFCE = '" & p_objFiltros.ChaveNFCE.Replace("'", "''") & "'"
            End If

            ' Numeric filters use 0 to mean "not set", so a real value of 0 cannot be searched for
            ' in any of these columns.
            If p_objFiltros.NumNFCE <> 0 Then
                Comando += " and N.NUMNFCE = " & p_objFiltros.NumNFCE
            End If
            If p_objFiltros.SerieNFCE <> 0 Then
                Comando += " and N.SERIENFCE = " & p_objFiltros.SerieNFCE
            End If
            If p_objFiltros.Seq <> 0 Then
                Comando += " and N.SEQDOC = " & p_objFiltros.Seq
            End If
            If p_objFiltros.Cliente <> 0 Then
                Comando += " and N.CLIENTE = " & p_objFiltros.Cliente
            End If
            '-> Filtro de vendedor
            If p_objFiltros.Vendedor <> 0 Then
                Comando += " and N.VENDEDOR = " & p_objFiltros.Vendedor
            End If
            If p_objFiltros.PDV <> 0 Then
                Comando += " and N.NUMEROPDV = " & p_objFiltros.PDV
            End If
            '-> Filtro de intervalo de datas
            If p_objFiltros.DataInicial <> "" And p_objFiltros.DataFinal <> "" Then
                ' The date range applies only when both ends are filled; one end alone is ignored.
                ' BETWEEN includes both ends, and the strings are compared against DATAINICIO
                ' exactly as given, with quotes doubled.
                Comando += ("" & " and N.DATAINICIO between '" & p_objFiltros.DataInicial.Replace("'", "''") & "' and '" & p_objFiltros.DataFinal.Replace("'", "''") & "'")
            End If

            If p_objFiltros.TipoNota.Trim <> "" Then
                ' After trimming, "NFE" in any letter case selects model 55, and any other
                ' non-blank value selects 65. In both cases rows with STATUS 7 are kept whatever
                ' their model.
                If p_objFiltros.TipoNota.Trim.ToUpper() = "NFE" Then
                    Comando += "AND (P.NFEMISS = 55 or N.STATUS = 7)" '-- Modelo Nota
                Else
                    Comando += "AND (P.NFEMISS = 65 or N.STATUS = 7)" '-- Modelo Nota
                End If
            End If

            '-> Filtros de status "Visto" no sistema antigo
            If p_objFiltros.StatusOk = True Or p_objFiltros.StatusErro = True Or p_objFiltros.StatusCancelado = True Or p_objFiltros.StatusOutros = True Or p_objFiltros.StatusDevolucao = True Or p_objFiltros.StatusOlive = True Then
                ' A status list is added only when at least one of the six flags Ok, Erro,
                ' Cancelado, Outros, Devolucao or Olive is set and not all six are set. With all
                ' six set, or none of them, no status filter is applied. StatusAberto and
                ' StatusContigencia can add codes but never start the filter on their own.
                If Not (p_objFiltros.StatusOk = True And p_objFiltros.StatusErro = True And p_objFiltros.StatusCancelado = True And p_objFiltros.StatusOutros = True And p_objFiltros.StatusDevolucao = True And p_objFiltros.StatusOlive = True) Then

                    ' Each flag that is set adds its code or codes followed by a comma. Outros
                    ' adds both 1 and 2.
                    Comando += " and N.STATUS in ("
                    If p_objFiltros.StatusAberto = True Then '0
                        Comando += " 0,"
                    End If
                    If p_objFiltros.StatusOk = True Then '3
                        Comando += " 3,"
                    End If
                    If p_objFiltros.StatusCancelado = True Then '4
                        Comando += " 4,"
                    End If
                    If p_objFiltros.StatusErro = True Then '5
                        Comando += " 5,"
                    End If
                    If p_objFiltros.StatusContigencia = True Then '6
                        Comando += " 6,"
                    End If
                    '-> Reprocessamento: Tava sendo usado tbm pelo MDF-e
                    If p_objFiltros.StatusOutros = True Then '1 e 2
                        Comando += " 1, 2,"
                    End If
                    '-> NFCE de devolução
                    If p_objFiltros.StatusDevolucao = True Then ' 9
                        Comando += " 9,"
                    End If
                    '-> NFCE da Olive importadas
                    If p_objFiltros.StatusOlive = True Then ' 7
                        Comando += " 7,"
                    End If

                    ' Drops the trailing comma from the last code. For example, with Ok and Erro
                    ' set the text " and N.STATUS in ( 3, 5," becomes " and N.STATUS in ( 3, 5)".
                    ' Since one of the six flags is set, at least one code is always present
                    ' before this cut.
                    Comando = Comando.Substring(0, Comando.Length - 1)
                    Comando += ")"
                End If
            End If

            ' The finished text runs once and its result goes through fnMontaRetorno, the same as
            ' in the other queries.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Looks up the rows of one company with a given ID, optionally limited to one PDV, and
    ''' includes the model taken from TBPNF.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intId As Integer, ByVal p_intNumeropdv As Integer) As System.Collections.Generic.List(Of basNFCE) Implements calnoTec.INFCE.fnConsulta01
        Try

            Comando = "Select" & vbNewLine
            Comando += " N.EMPRESA," & vbNewLine
            Comando += " N.ID," & vbNewLine
            Comando += " N.NUMEROPDV," & vbNewLine
            Comando += " N.TURNO," & vbNewLine
            Comando += " N.STATUS," & vbNewLine
            Comando += " N.TIPOMOVIMENTO," & vbNewLine
            Comando += " N.SEQDOC," & vbNewLine
            Comando += " N.SERIENFCE," & vbNewLine
            Comando += " N.NUMNFCE," & vbNewLine
            Comando += " N.CHAVENFCE," & vbNewLine
            ' When the left join finds no TBPNF row, MODELO falls back to '65' instead of null,
            ' unlike the other queries that return MODELO.
            Comando += " isnull(P.nfemiss, '65') as MODELO," & vbNewLine
            Comando += " N.VENDEDOR," & vbNewLine
            Comando += " N.CLIENTE," & vbNewLine
            Comando += " N.DATA," & vbNewLine
            Comando += " N.HORA," & vbNewLine
            Comando += " N.DATAINICIO," & vbNewLine
            Comando += " N.HORAINICIO," & vbNewLine
            Comando += " N.VALORPRODUTOS," & vbNewLine
            Comando += " N.VALORDESCONTO," & vbNewLine
            Comando += " N.VALORACRESCIMO," & vbNewLine
            Comando += " N.VALORTOTAL," & vbNewLine
            Comando += " N.CARTAOFIDELIDADE," & vbNewLine
            Comando += " N.CARTAODESCONTO," & vbNewLine
            Comando += " N.ID_CAIXA," & vbNewLine
            Comando += " N.OPERADOR," & vbNewLine
            Comando += " N.STATUSVERTIS," & vbNewLine
            Comando += " N.STATUSCALCES," & vbNewLine
            Comando += " N.TIPO," & vbNewLine
            Comando += " N.CPFCNPJ," & vbNewLine
            Comando += " N.CONTINGENCIA," & vbNewLine
            Comando += " isnull(N.StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(N.Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE N WITH(NOLOCK)" & vbNewLine
            Comando += " left join TBPNF P WITH(NOLOCK) on" & vbNewLine
            Comando += " P.empresa = N.Empresa" & vbNewLine
            Comando += " and P.codigo = N.TIPOMOVIMENTO" & vbNewLine
            Comando += " Where" & vbNewLine
            Comando += " N.EMPRESA = " & p_intEmpresa & vbNewLine
            Comando += " And N.ID = " & p_intId & vbNewLine
            ' A PDV number of 0 leaves NUMEROPDV unfiltered, so every PDV's row with that company
            ' and ID is returned.
            If p_intNumeropdv <> 0 Then
                Comando += " And N.NUMEROPDV = " & p_intNumeropdv & vbNewLine
            End If

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCE)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the cpfcnpj of a pedido in tbpev as text, or an empty string when the order number
    ''' is 0 or no row is found.
    ''' </summary>
    Public Function fnBuscaCPFPedido(p_intNumped As Integer) As String Implements calnoTec.INFCE.fnBuscaCPFPedido
        Dim strCmd As String
        Dim strRet As String

        Try
            strRet = ""

            ' A zero order number skips the query entirely and returns the empty string set just
            ' above.
            If p_intNumped <> 0 Then
                '-> Consulta os dados do pedido para buscar o CPF
                strCmd = "select cpfcnpj from tbpev where empresa = " & Configuracao.Config.Empresa & " and numped = " & p_intNumped
                ' The company comes from Configuracao.Config.Empresa, not from a parameter. Only
                ' the first column of the first row is read, and ToString turns it into the
                ' returned text.
                strRet = objDados.fnExecutaComando(strCmd).Tables(0).Rows(0).Item(0).ToString
            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            ' A missing pedido reported as RegistroNaoEncontrado yields an empty string instead of
            ' an error.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                strRet = ""
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return strRet
    End Function

    ''' <summary>
    ''' Returns the rows of one company whose SEQDOC equals p_intSeq, with MODELO taken from TBPNF.
    ''' </summary>
    Public Function fnConsultaPorDocumento(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basNFCE) Implements calnoTec.INFCE.fnConsultaPorDocumento
        Try

            Comando = "Select" & vbNewLine
            Comando += " N.EMPRESA," & vbNewLine
            Comando += " N.ID," & vbNewLine
            Comando += " N.NUMEROPDV," & vbNewLine
            Comando += " N.TURNO," & vbNewLine
            Comando += " N.STATUS," & vbNewLine
            Comando += " N.TIPOMOVIMENTO," & vbNewLine
            Comando += " N.SEQDOC," & vbNewLine
            Comando += " N.SERIENFCE," & vbNewLine
            Comando += " N.NUMNFCE," & vbNewLine
            Comando += " N.CHAVENFCE," & vbNewLine
            Comando += " P.nfemiss as MODELO," & vbNewLine
            Comando += " N.VENDEDOR," & vbNewLine
            Comando += " N.CLIENTE," & vbNewLine
            Comando += " N.DATA," & vbNewLine
            Comando += " N.HORA," & vbNewLine
            Comando += " N.DATAINICIO," & vbNewLine
            Comando += " N.HORAINICIO," & vbNewLine
            Comando += " N.VALORPRODUTOS," & vbNewLine
            Comando += " N.VALORDESCONTO," & vbNewLine
            Comando += " N.VALORACRESCIMO," & vbNewLine
            Comando += " N.VALORTOTAL," & vbNewLine
            Comando += " N.CARTAOFIDELIDADE," & vbNewLine
            Comando += " N.CARTAODESCONTO," & vbNewLine
            Comando += " N.ID_CAIXA," & vbNewLine
            Comando += " N.OPERADOR," & vbNewLine
            Comando += " N.STATUSVERTIS," & vbNewLine
            Comando += " N.STATUSCALCES," & vbNewLine
            Comando += " N.TIPO," & vbNewLine
            Comando += " N.CPFCNPJ," & vbNewLine
            Comando += " N.CONTINGENCIA," & vbNewLine
            Comando += " isnull(N.StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(N.Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE N WITH(NOLOCK)" & vbNewLine
            ' An inner join is used here, so NFCE rows that have no TBPNF row for their company
            ' and TIPOMOVIMENTO are left out of the result, unlike the left joins in
            ' fnBuscaPorFiltros and fnConsulta01.
            Comando += " inner join TBPNF P WITH(NOLOCK) on" & vbNewLine
            Comando += " P.empresa = N.Empresa" & vbNewLine
            Comando += " and P.codigo = N.TIPOMOVIMENTO" & vbNewLine
            Comando += " Where" & vbNewLine
            Comando += " N.Empresa = " & p_intEmpresa & vbNewLine
            Comando += " And" & vbNewLine
            ' p_intSeq is always applied, even when it is 0, because this method does not treat 0
            ' as "not set".
            Comando += " N.SEQDOC = " & p_intSeq & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCE)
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
