''' <summary>
''' Reads and writes production lots in SATBCAD_PRODUCAO_LOTE by building each SQL statement as
''' concatenated text in the shared Comando field, running it through one BancoDados.Dados instance,
''' and turning the returned DataSet into a basProducaoLote list with fnMontaRetorno. Text values
''' pass through fnTratarTexto before being placed inside quotes, while numeric values are
''' concatenated as they are. Reads turn the RegistroNaoEncontrado database code into an empty list
''' or zero and rethrow any other database code as a plain Exception. Besides lot queries, the class
''' sums an item's stock at the configured production location, lists series of stocked lots, and
''' issues label and lot numbers by incrementing counters in SATBGLO_HDR. Comando and Retorno are
''' instance fields overwritten on every call, so concurrent calls on one instance would overwrite
''' each other's command text and result.
''' </summary>
Friend Class repProducaoLote_SqlServer
    Implements IProducaoLote

#Region "Declaração"

    ''' <summary>
    ''' Single data-access object created in the constructor; every query, update, commit and the
    ''' four connection properties below go through it.
    ''' </summary>
    Private objDados As BancoDados.Dados

    ''' <summary>
    ''' Monta Comando Select/Delete/Insert/Update
    ''' </summary>
    Private Comando As String

    ''' <summary>
    ''' Armazena retorno das consultas
    ''' </summary>
    Private Retorno As List(Of basProducaoLote)

#End Region

    Public Sub New()
        Try
            ' Any failure while creating the data-access object propagates to whoever constructs
            ' this repository.
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Métodos SELECT"
#Region "Por Codigo"
    ''' <summary>
    ''' Returns every row matching the company and lot id pair; callers get an empty list rather
    ''' than an exception when nothing matches.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer,
                                 p_intIdlote As Integer) As List(Of basProducaoLote) _
                                 Implements IProducaoLote.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " QTDMAT,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"
        Comando &= " DATAINCLUSAO,"
        Comando &= " HORAINCLUSAO,"
        Comando &= " USUARIO,"
        Comando &= " SEQSAIDA,"
        Comando &= " SEQENTRADA"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_LOTE"
        Comando &= " Where"
        ' Both filters are integers concatenated without quotes, so company 1 and lot 42 give
        ' "Where Empresa = 1 And IdLote = 42".
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And IdLote = " & p_intIdlote

        Try
            ' fnMontaRetorno reads only the first table of the DataSet returned for this single
            ' SELECT.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado means no rows and is turned into an empty list, so callers test
            ' Count instead of catching. Other database errors become a plain Exception with the
            ' text "code - message".
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoLote)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Overload filtering by company and status only, returning every lot of that status.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, _
                                 p_strStatus As String) As List(Of basProducaoLote) _
                                 Implements IProducaoLote.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " QTDMAT,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"
        Comando &= " DATAINCLUSAO,"
        Comando &= " HORAINCLUSAO,"
        Comando &= " USUARIO,"
        Comando &= " SEQSAIDA,"
        Comando &= " SEQENTRADA"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_LOTE"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' The status is quoted after doubling its apostrophes, so a value O'K is sent as 'O''K'.
        Comando &= " And Status = '" & fnTratarTexto(p_strStatus) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoLote)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Overload filtering by company, client and status; it differs from the material-code overload
    ''' only in the type of the second argument, an Integer here.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, _
                                 p_intCodcliente As Integer, _
                                 p_strStatus As String) As List(Of basProducaoLote) _
                                 Implements IProducaoLote.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " QTDMAT,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"
        Comando &= " DATAINCLUSAO,"
        Comando &= " HORAINCLUSAO,"
        Comando &= " USUARIO,"
        Comando &= " SEQSAIDA,"
        Comando &= " SEQENTRADA"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_LOTE"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' The client code is numeric and goes in unquoted, unlike the status that follows it.
        Comando &= " And CodCliente = " & p_intCodcliente
        Comando &= " And Status = '" & fnTratarTexto(p_strStatus) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoLote)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Passing the material code as a String selects this overload over the client-code one, which
    ''' takes an Integer in the same position.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, _
                                 p_strCodmat As String, _
                                 p_strStatus As String) As List(Of basProducaoLote) _
                                 Implements IProducaoLote.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " QTDMAT,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"
        Comando &= " DATAINCLUSAO,"
        Comando &= " HORAINCLUSAO,"
        Comando &= " USUARIO,"
        Comando &= " SEQSAIDA,"
        Comando &= " SEQENTRADA"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_LOTE"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' Material code and status are both quoted text and must match exactly, with no trimming
        ' or padding applied here.
        Comando &= " And CodMat = '" & fnTratarTexto(p_strCodmat) & "'"
        Comando &= " And Status = '" & fnTratarTexto(p_strStatus) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoLote)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

#End Region

#Region "Por Empresa"
    ''' <summary>
    ''' Builds the same command as the first fnConsulta01 overload, so both return identical results
    ''' for the same company and lot id.
    ''' </summary>
    Public Function fnConsulta02(p_intEmpresa As Integer, _
                                 p_intIdlote As Integer) As List(Of basProducaoLote) _
                                 Implements IProducaoLote.fnConsulta02

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " QTDMAT,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"
        Comando &= " DATAINCLUSAO,"
        Comando &= " HORAINCLUSAO,"
        Comando &= " USUARIO,"
        Comando &= " SEQSAIDA,"
        Comando &= " SEQENTRADA"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_LOTE"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And IdLote = " & p_intIdlote

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoLote)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Returns all lots of a material regardless of status, unlike the fnConsulta01 overload that
    ''' also requires a status.
    ''' </summary>
    Public Function fnConsulta02(p_intEmpresa As Integer, _
                                 p_strCodmat As String) As List(Of basProducaoLote) _
                                 Implements IProducaoLote.fnConsulta02

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " QTDMAT,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"
        Comando &= " DATAINCLUSAO,"
        Comando &= " HORAINCLUSAO,"
        Comando &= " USUARIO,"
        Comando &= " SEQSAIDA,"
        Comando &= " SEQENTRADA"
        Comando &= " From"
        Comando &= " SATBCAD_PRODUCAO_LOTE"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' The material code is compared as given; fnConsultaEstoqueProducao pads or trims its
        ' code, but this query does not.
        Comando &= " And CodMat = '" & fnTratarTexto(p_strCodmat) & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoLote)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

#End Region

#End Region

    ''' <summary>
    ''' Returns the total quantity of one item held at the production stock location, counting both
    ''' plain material stock and stock held in lots.
    ''' </summary>
    Public Function fnConsultaEstoqueProducao(p_codigo As String) As Integer Implements IProducaoLote.fnConsultaEstoqueProducao
        Dim tabela As DataSet
        Dim intquantidade As Integer

        Try

            Dim codigoProd As String

            ' Normalizes the code to exactly IN_TamCodigoItem characters: longer codes keep their
            ' rightmost characters and shorter ones are left-padded with zeros, so with a length
            ' of 6, "123" becomes "000123" and "AB1234567" becomes "234567".
            If p_codigo.Trim.Length > Configuracao.Config.IN_TamCodigoItem Then
                codigoProd = p_codigo.Trim.Substring(p_codigo.Trim.Length - Configuracao.Config.IN_TamCodigoItem)
            Else
                codigoProd = p_codigo.Trim.PadLeft(Configuracao.Config.IN_TamCodigoItem, "0")
            End If

            Comando = "select "
            ' An aggregate with no GROUP BY always yields one row, and isnull turns the empty sum
            ' into 0, so Rows(0) below exists even when nothing matches.
            Comando &= " isnull(sum(loc_m.QUANTIDADE), 0) as QUANTIDADE"
            Comando &= " from "
            Comando &= " SATBEST_LOCALIDADE_MATERIAL loc_m "
            ' Rows of type MAT join straight to TBMAT by item code; rows of type LOTE join to the
            ' lot table and from there to TBMAT through the lot's item, so each stock row can
            ' match on only one of the two paths.
            Comando &= " LEFT JOIN TBMAT MAT ON "
            Comando &= " loc_m.CODIGO = MAT.CodItem "
            Comando &= " AND loc_m.TIPO = 'MAT' "
            ' Both TBMAT joins are limited to the configured company rather than a parameter, so
            ' the same code in another company is not counted.
            Comando &= " and mat.Empresa = " & Configuracao.Config.Empresa
            Comando &= " LEFT JOIN SATBGLD_MATLOTE LOTE ON "
            Comando &= " loc_m.CODIGO = LOTE.ID "
            Comando &= " AND loc_m.TIPO = 'LOTE' "
            Comando &= " LEFT JOIN TBMAT MATL ON "
            Comando &= " LOTE.CODITEM = MATL.CodItem "
            Comando &= " and matl.Empresa = " & Configuracao.Config.Empresa
            Comando &= " where "
            ' The location comes from the production configuration, not from the caller.
            Comando &= " loc_m.IDLOCALIDADE = " & Configuracao.Config.GLO_ConfiguracaoProducao.Idestoque
            ' ISNULL takes whichever item code matched, so a material row and a lot row of the
            ' same item both add to the sum.
            Comando &= " and ISNULL(MAT.CodItem, MATL.CodItem) = '" & fnTratarTexto(codigoProd) & "'"
            tabela = objDados.fnExecutaComando(Comando)
            ' The sum is read back as text and converted with CInt; quantities are returned as
            ' whole numbers.
            intquantidade = CInt(tabela.Tables(0).Rows(0)("QUANTIDADE").ToString)
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found code from the data layer is reported as zero stock instead of an
                ' error.
                intquantidade = 0
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return intquantidade
    End Function


    ''' <summary>
    ''' Issues the next label number from the PRODUCAOETIQUETA row of SATBGLO_HDR. It reads Seq,
    ''' adds one, writes the new value back and returns it. With Seq at 41 the call returns 42 and
    ''' leaves 42 stored. If the select raises RegistroNaoEncontrado, it returns 0 and writes nothing.
    ''' </summary>
    Public Function fnConsultarMaxEtiqueta() As Integer Implements IProducaoLote.fnConsultarMaxEtiqueta

        Comando = "Select"
        Comando &= " Seq"
        Comando &= " FROM"
        Comando &= " SATBGLO_HDR"
        Comando &= " WHERE "
        Comando &= " chave = 'PRODUCAOETIQUETA'"

        Dim tabela As DataSet
        Dim intSequencia As Integer
        Try

            tabela = objDados.fnExecutaComando(Comando)

            ' When several rows share the key, the last one's Seq wins; when the DataSet has no
            ' rows the loop does not run, the value becomes 1 and the update below changes no row.
            For intlaco As Integer = 0 To tabela.Tables(0).Rows.Count - 1
                ' Seq is read as text and converted implicitly to Integer on assignment.
                intSequencia = tabela.Tables(0).Rows(intlaco).Item("Seq").ToString
            Next

            intSequencia = intSequencia + 1

            ' The read and the write are two separate commands, and this method issues no
            ' sbFazCommit of its own.
            Comando = "UPDATE SATBGLO_HDR SET seq = " & intSequencia & " WHERE chave = 'PRODUCAOETIQUETA'"
            objDados.sbExecutaComando(Comando)
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                intSequencia = 0
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return intSequencia
    End Function

    ''' <summary>
    ''' Searches lots of one company by a search type and term, optionally restricted to a set of
    ''' statuses and an inclusion-date range.
    ''' </summary>
    Public Function fnConsultaParametrizada(p_intEmpresa As Integer, p_strTipo As String, p_strConsulta As String, p_strStatus As List(Of String), p_strDataInicial As String, p_strDataFinal As String) As List(Of basProducaoLote) Implements IProducaoLote.fnConsultaParametrizada
        Try

            ' Distinct is needed because the item and peripheral joins can return one lot once per
            ' matching item or series.
            Comando = "Select Distinct"
            Comando &= " L.EMPRESA,"
            Comando &= " L.IDLOTE,"
            Comando &= " L.CODCLIENTE,"
            Comando &= " L.CODMAT,"
            Comando &= " L.DESCRICAO,"
            Comando &= " L.QTDMAT,"
            Comando &= " L.STATUS,"
            Comando &= " L.MOTCANCELAMENTO,"
            Comando &= " L.DATAINCLUSAO,"
            Comando &= " L.HORAINCLUSAO,"
            Comando &= " L.USUARIO,"
            Comando &= " L.SEQSAIDA,"
            Comando &= " L.SEQENTRADA"
            Comando &= " From"
            Comando &= " SATBCAD_PRODUCAO_LOTE L"
            If p_strTipo.Trim.ToUpper = "PRODUTOETIQUETA" Or p_strTipo.Trim.ToUpper = "SERIE" Then
                Comando &= " Inner Join SATBCAD_PRODUCAO_ITENS I On I.Empresa = L.Empresa and I.IdLote = L.IdLote"
                If p_strTipo.Trim.ToUpper = "SERIE" Then
                    Comando &= " Inner Join SATBCAD_PRODUCAO_PERIFERICO P On P.Empresa = I.Empresa and P.IdLote = I.IdLote and P.IdItem = I.IdItem"
                End If
            End If
            Comando &= " Where"
            Comando &= " L.Empresa = " & p_intEmpresa


            ' The type is compared trimmed and in upper case, so " serie " works; an unrecognized
            ' type adds no search filter and leaves only company, status and dates.
            Select Case p_strTipo.Trim.ToUpper
                Case "IDLOTE"
                    ' The lot id is treated as text and quoted, without trimming, unlike the
                    ' product code and series filters.
                    Comando &= " and L.IdLote = '" & fnTratarTexto(p_strConsulta) & "'"
                Case "PRODUTODESCRICAO"
                    ' Matches the term anywhere in the description, so "PARAF" finds any
                    ' description containing it; % and _ in the term act as wildcards because only
                    ' apostrophes are escaped.
                    Comando &= " and L.Descricao like '%" & fnTratarTexto(p_strConsulta.Trim) & "%'"
                Case "PRODUTOCODIGO"
                    Comando &= " and L.CodMat = '" & fnTratarTexto(p_strConsulta.Trim) & "'"
                Case "PRODUTOETIQUETA"
                    ' Label search is an exact match against the joined item rows and, like the
                    ' lot id, the term is not trimmed.
                    Comando &= " and I.Etiqueta = '" & fnTratarTexto(p_strConsulta) & "'"
                Case "SERIE"
                    Comando &= " and P.Serie = '" & fnTratarTexto(p_strConsulta.Trim) & "'"
            End Select

            ' An empty status list adds no status filter; otherwise each entry is trimmed and
            ' upper-cased, so {"aberto", " fechado"} yields "in ('ABERTO', 'FECHADO')".
            If p_strStatus.Count > 0 Then
                Comando &= " and L.Status in ("
                For intI As Integer = 0 To p_strStatus.Count - 1
                    Comando &= "'" & fnTratarTexto(p_strStatus.Item(intI).Trim.ToUpper) & "'"
                    ' A comma follows every entry except the last, which closes the parenthesis
                    ' instead.
                    If intI < p_strStatus.Count - 1 Then
                        Comando &= ", "
                    Else
                        Comando &= ")"
                    End If
                Next
            End If

            ' The date filter applies only when both bounds are non-blank; a single bound is
            ' ignored, and Between includes both ends.
            If p_strDataInicial.Trim <> "" And p_strDataFinal.Trim <> "" Then
                ' The dates are passed as quoted text exactly as trimmed, so their format must be
                ' one the database column accepts.
                Comando &= " and L.DATAINCLUSAO Between '" & fnTratarTexto(p_strDataInicial.Trim) & "' and '" & fnTratarTexto(p_strDataFinal.Trim) & "'"
            End If

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoLote)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Same scheme as fnConsultarMaxEtiqueta, for the PRODUCAOLOTE key. Seq 41 gives lot 42 and
    ''' stores 42. RegistroNaoEncontrado returns 0 with no update.
    ''' </summary>
    Public Function fnConsultarIdLote() As Integer Implements IProducaoLote.fnConsultarIdLote

        Comando = "Select"
        Comando &= " Seq"
        Comando &= " FROM"
        Comando &= " SATBGLO_HDR"
        Comando &= " WHERE "
        Comando &= " chave = 'PRODUCAOLOTE'"

        Dim tabela As DataSet
        Dim intSequencia As Integer
        Try

            tabela = objDados.fnExecutaComando(Comando)

            ' Same last-row-wins reading as fnConsultarMaxEtiqueta; an empty result gives lot 1
            ' and an update that changes no row.
            For intlaco As Integer = 0 To tabela.Tables(0).Rows.Count - 1
                intSequencia = tabela.Tables(0).Rows(intlaco).Item("Seq").ToString
            Next

            intSequencia = intSequencia + 1

            ' Writes the new value back at once, so the number is considered taken even if the
            ' caller never inserts the lot.
            Comando = "UPDATE SATBGLO_HDR SET seq = " & intSequencia & " WHERE chave = 'PRODUCAOLOTE'"
            objDados.sbExecutaComando(Comando)
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                intSequencia = 0
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return intSequencia
    End Function

    ''' <summary>
    ''' Lists the distinct series of lots of one product that still have positive quantity at the
    ''' given location.
    ''' </summary>
    Public Function fnConsultarSeries(p_intEmpresa As Integer, p_intIdLocalidade As Integer, p_strCodProduto As String) As List(Of String) Implements IProducaoLote.fnConsultarSeries
        Dim tabela As DataSet
        Dim strLista As List(Of String)

        Try
            Dim strCodprod As String = p_strCodProduto

            ' Same normalization as in fnConsultaEstoqueProducao, trimming or zero-padding the
            ' code to IN_TamCodigoItem characters.
            If strCodprod.Trim.Length > Configuracao.Config.IN_TamCodigoItem Then
                strCodprod = strCodprod.Trim.Substring(strCodprod.Trim.Length - Configuracao.Config.IN_TamCodigoItem)
            Else
                strCodprod = strCodprod.Trim.PadLeft(Configuracao.Config.IN_TamCodigoItem, "0")
            End If

            Comando = "Select distinct"
            Comando &= " L.SERIE"
            Comando &= " from"
            Comando &= " SATBEST_localidade_material E"
            Comando &= " inner join SATBGLD_MATLOTE L on"
            ' Stock rows are linked to lots by the lot id, and only rows of type LOTE are
            ' considered.
            Comando &= " L.ID = E.CODIGO"
            Comando &= " where"
            Comando &= " E.IDLOCALIDADE = " & p_intIdLocalidade
            Comando &= " and E.Tipo = 'LOTE'"
            Comando &= " and L.coditem = '" & fnTratarTexto(strCodprod.Trim) & "'"
            ' The company filter is taken from the configuration.
            Comando &= " and L.Empresa = " & Configuracao.Config.Empresa
            ' Lots whose stock at the location is zero or negative are excluded.
            Comando &= " and E.quantidade > 0"

            ' Created before the query runs, so a result with no rows returns an empty list rather
            ' than Nothing.
            strLista = New List(Of String)

            tabela = objDados.fnExecutaComando(Comando)
            For linha As Integer = 0 To tabela.Tables(0).Rows.Count - 1
                strLista.Add(tabela.Tables(0).Rows(linha)("SERIE").ToString)
            Next

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found code also yields an empty list, so callers only need to check Count.
                strLista = New List(Of String)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return strLista
    End Function


#Region "Métodos ALTER e INSERT"
    ''' <summary>
    ''' Overwrites every column of the lot identified by company and lot id with the values of the
    ''' object, then commits.
    ''' </summary>
    Public Sub sbAlterar(p_ProducaoLote As basProducaoLote) _
                         Implements IProducaoLote.sbAlterar

        Comando = "Update SATBCAD_PRODUCAO_LOTE SET"
        ' The key columns are also set, to the same values used in the Where clause, so the key
        ' itself is never changed by this update.
        Comando &= " EMPRESA = " & p_ProducaoLote.Empresa & ","
        Comando &= " IDLOTE = " & p_ProducaoLote.Idlote & ","
        Comando &= " CODCLIENTE = " & p_ProducaoLote.Codcliente & ","
        Comando &= " CODMAT = '" & fnTratarTexto(p_ProducaoLote.Codmat) & "',"
        Comando &= " DESCRICAO = '" & fnTratarTexto(p_ProducaoLote.Descricao) & "',"
        Comando &= " QTDMAT = " & p_ProducaoLote.Qtdmat & ","
        Comando &= " STATUS = '" & fnTratarTexto(p_ProducaoLote.Status) & "',"
        Comando &= " MOTCANCELAMENTO = '" & fnTratarTexto(p_ProducaoLote.Motcancelamento) & "',"
        Comando &= " DATAINCLUSAO = '" & fnTratarTexto(p_ProducaoLote.Datainclusao) & "',"
        Comando &= " HORAINCLUSAO = '" & fnTratarTexto(p_ProducaoLote.Horainclusao) & "',"
        Comando &= " USUARIO = '" & fnTratarTexto(p_ProducaoLote.Usuario) & "',"
        Comando &= " SEQSAIDA = " & p_ProducaoLote.SeqSaida & ","
        Comando &= " SEQENTRADA = " & p_ProducaoLote.SeqEntrada & ","
        ' Every SET line ends with a comma; this removes the last one so the list ends cleanly
        ' before Where.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        Comando &= " Empresa = " & p_ProducaoLote.Empresa
        Comando &= " And IdLote = " & p_ProducaoLote.Idlote

        Try
            objDados.sbExecutaComando(Comando)
            ' The commit runs only if the update succeeded; a failure skips it and is rethrown.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Update and insert report database errors as "code/message", while the read methods
            ' use "code - message".
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one lot row with every column taken from the object; the lot id must already be
    ''' assigned, for example from fnConsultarIdLote.
    ''' </summary>
    Public Sub sbInserir(p_ProducaoLote As basProducaoLote) _
                         Implements IProducaoLote.sbInserir

        Comando = "Insert Into SATBCAD_PRODUCAO_LOTE ("
        Comando &= " EMPRESA,"
        Comando &= " IDLOTE,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " QTDMAT,"
        Comando &= " STATUS,"
        Comando &= " MOTCANCELAMENTO,"
        Comando &= " DATAINCLUSAO,"
        Comando &= " HORAINCLUSAO,"
        Comando &= " USUARIO,"
        Comando &= " SEQSAIDA,"
        Comando &= " SEQENTRADA,"
        ' Drops the trailing comma of the column list and closes it, giving "... SEQENTRADA)".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        ' Numeric fields go in unquoted in the same order as the column list, so this order must
        ' stay in step with the columns above.
        Comando &= p_ProducaoLote.Empresa & ","
        Comando &= p_ProducaoLote.Idlote & ","
        Comando &= p_ProducaoLote.Codcliente & ","
        Comando &= "'" & fnTratarTexto(p_ProducaoLote.Codmat) & "',"
        Comando &= "'" & fnTratarTexto(p_ProducaoLote.Descricao) & "',"
        Comando &= p_ProducaoLote.Qtdmat & ","
        Comando &= "'" & fnTratarTexto(p_ProducaoLote.Status) & "',"
        Comando &= "'" & fnTratarTexto(p_ProducaoLote.Motcancelamento) & "',"
        Comando &= "'" & fnTratarTexto(p_ProducaoLote.Datainclusao) & "',"
        Comando &= "'" & fnTratarTexto(p_ProducaoLote.Horainclusao) & "',"
        Comando &= "'" & fnTratarTexto(p_ProducaoLote.Usuario) & "',"
        Comando &= p_ProducaoLote.SeqSaida & ","
        Comando &= p_ProducaoLote.SeqEntrada & ","
        ' Same trailing-comma removal as the column list, closing the Values list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            ' Commits right after the insert; a failed insert skips the commit and surfaces as an
            ' Exception.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Server, database, user and password are passed straight through from the data-access object
    ''' without change.
    ''' </summary>
    Public ReadOnly Property Servidor() As String Implements IProducaoLote.Servidor
        Get
            Return objDados.Servidor
        End Get
    End Property

    Public ReadOnly Property Banco() As String Implements IProducaoLote.Banco
        Get
            Return objDados.Banco
        End Get
    End Property

    Public ReadOnly Property Usuario() As String Implements IProducaoLote.Usuario
        Get
            Return objDados.Usuario
        End Get
    End Property

    Public ReadOnly Property Senha() As String Implements IProducaoLote.Senha
        Get
            Return objDados.Senha
        End Get
    End Property

#Region "Métodos Private"

    ''' <summary>
    ''' Builds one basProducaoLote per row of the first table, in row order; a table with no rows
    ''' gives an empty list.
    ''' </summary>
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basProducaoLote)
        Dim intLaco As Integer

        Try
            fnMontaRetorno = New List(Of basProducaoLote)

            For intLaco = 0 To p_Entrada.Tables(0).Rows.Count - 1

                ' Each new object is appended before its fields are set, so Item(intLaco) always
                ' addresses the object just added.
                fnMontaRetorno.Add(New basProducaoLote)
                ' Numeric columns that are NULL give an empty string from ToString and are stored
                ' as 0; otherwise the text is converted implicitly to the property's type.
                fnMontaRetorno.Item(intLaco).Empresa = IIf(p_Entrada.Tables(0).Rows(intLaco)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intLaco)("EMPRESA").ToString, 0)
                fnMontaRetorno.Item(intLaco).Idlote = IIf(p_Entrada.Tables(0).Rows(intLaco)("IDLOTE").ToString <> "", p_Entrada.Tables(0).Rows(intLaco)("IDLOTE").ToString, 0)
                fnMontaRetorno.Item(intLaco).Codcliente = IIf(p_Entrada.Tables(0).Rows(intLaco)("CODCLIENTE").ToString <> "", p_Entrada.Tables(0).Rows(intLaco)("CODCLIENTE").ToString, 0)
                ' Text columns are copied as their string form, so a NULL becomes an empty string
                ' rather than Nothing.
                fnMontaRetorno.Item(intLaco).Codmat = p_Entrada.Tables(0).Rows(intLaco)("CODMAT").ToString
                fnMontaRetorno.Item(intLaco).Descricao = p_Entrada.Tables(0).Rows(intLaco)("DESCRICAO").ToString
                fnMontaRetorno.Item(intLaco).Qtdmat = IIf(p_Entrada.Tables(0).Rows(intLaco)("QTDMAT").ToString <> "", p_Entrada.Tables(0).Rows(intLaco)("QTDMAT").ToString, 0)
                fnMontaRetorno.Item(intLaco).Status = p_Entrada.Tables(0).Rows(intLaco)("STATUS").ToString
                fnMontaRetorno.Item(intLaco).Motcancelamento = p_Entrada.Tables(0).Rows(intLaco)("MOTCANCELAMENTO").ToString
                fnMontaRetorno.Item(intLaco).Datainclusao = p_Entrada.Tables(0).Rows(intLaco)("DATAINCLUSAO").ToString
                fnMontaRetorno.Item(intLaco).Horainclusao = p_Entrada.Tables(0).Rows(intLaco)("HORAINCLUSAO").ToString
                fnMontaRetorno.Item(intLaco).Usuario = p_Entrada.Tables(0).Rows(intLaco)("USUARIO").ToString
                fnMontaRetorno.Item(intLaco).SeqSaida = IIf(p_Entrada.Tables(0).Rows(intLaco)("SEQSAIDA").ToString <> "", p_Entrada.Tables(0).Rows(intLaco)("SEQSAIDA").ToString, 0)
                fnMontaRetorno.Item(intLaco).SeqEntrada = IIf(p_Entrada.Tables(0).Rows(intLaco)("SEQENTRADA").ToString <> "", p_Entrada.Tables(0).Rows(intLaco)("SEQENTRADA").ToString, 0)
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Dobra as aspas simples para uso do valor dentro de um literal SQL
    ''' </summary>
    Private Function fnTratarTexto(p_strValor As String) As String
        ' Nothing is returned unchanged; when concatenated with & it acts as an empty string, so
        ' the value is written as ''.
        If p_strValor Is Nothing Then
            Return p_strValor
        End If
        Return p_strValor.Replace("'", "''")
    End Function

#End Region

End Class
