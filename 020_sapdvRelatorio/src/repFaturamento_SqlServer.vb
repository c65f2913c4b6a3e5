''' <summary>
''' Implements IFaturamento for SQL Server by building query text through string concatenation and
''' running it on the BancoDados.Dados object created in the constructor. fnConsultaMovimentos turns
''' a company and a basFiltro into one grouped query over note headers, items, documents, vendors
''' and movement types, and fnMontaRetornoMovimento maps each returned row into a basMovimento.
''' fnConsultaTodosPdvs does the same for PDVs through fnMontaRetornoPdv. Both public queries turn
''' RegistroNaoEncontrado into an empty list and rethrow any other BancoDados error as a plain
''' Exception carrying code and message.
''' </summary>
Friend Class repFaturamento_SqlServer
	Implements IFaturamento

#Region " Atributos privados "

	''' <summary>
	''' Created once in the constructor and used by both queries of the instance.
	''' </summary>
	Private objDados As BancoDados.Dados

#End Region

#Region " Construtores "

	Public Sub New()
		MyBase.New()
		Try
			objDados = New BancoDados.Dados
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

#End Region

	''' <summary>
	''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. O'Brien becomes
	''' O''Brien; Nothing becomes an empty string.
	''' </summary>
	Private Function fnTextoSql(ByVal p_strValor As String) As String
		If p_strValor Is Nothing Then Return ""
		Return p_strValor.Replace("'", "''")
	End Function

	''' <summary>
	''' Lets through only text that Long.Parse accepts after trimming, written back in invariant
	''' form, so " 0012 " becomes 12; other text throws FormatException and out-of-range values
	''' throw OverflowException before any SQL runs.
	''' </summary>
	Private Function fnNumeroSql(ByVal p_strValor As String) As String
		Return Long.Parse(p_strValor.Trim, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
	End Function

	''' <summary>
	''' Built in three parts: fixed select and joins, filter clauses added only when their filter
	''' field is set, then a GROUP BY that must list every non-aggregated select column, since
	''' COUNT(T2.CODEQUIV) gives the item count per note.
	''' </summary>
	Public Function fnConsultaMovimentos(p_intEmpresa As Integer, p_objFiltro As basFiltro) As List(Of basMovimento) Implements IFaturamento.fnConsultaMovimentos
		Dim strSQL As String = ""
		Try
			strSQL &= "  SELECT "
			strSQL &= " T1.SEQDOC[DOCUMENTO],T1.NUMEROPDV[PDV],T1.SERIENFCE[SERIE], T1.NUMNFCE[NUMERONOTA], T1.STATUS , "
			strSQL &= " T1.DATAINICIO , T1.HORAINICIO , COUNT(T2.CODEQUIV)[QUANTIDADEITENS] , T1.VALORPRODUTOS , T1.VALORDESCONTO , "
			strSQL &= " T1.VALORACRESCIMO, T1.VALORTOTAL , T4.NOME[VENDEDOR] ,T4.CodVend [CODVENDEDOR] , T1.OPERADOR , T1.TURNO , T3.NUMPED , T1.CHAVENFCE, P.NFEmiss as MODELO"
			strSQL &= " FROM SATBPDV_NFCE T1"
			strSQL &= " INNER JOIN  TBPNF P  ON P.Empresa = T1.Empresa AND P.Codigo = T1.TipoMovimento"
			' Inner join on items drops notes with no item rows; each matching item row counts
			' once in QUANTIDADEITENS.
			strSQL &= " INNER JOIN  SATBPDV_NFCE_ITEM T2 ON T1.ID = T2.ID_NFCE AND T2.EMPRESA = T1.EMPRESA "
			strSQL &= " INNER JOIN  TBDOC T3 ON T3.SEQ = T1.SEQDOC AND T3.EMPRESA = T1.EMPRESA"
			' LEFT JOIN keeps notes without a matching vendor; VENDEDOR and CODVENDEDOR then come
			' back NULL.
			strSQL &= " LEFT JOIN TBVEN T4 ON T4.CodVend = T1.VENDEDOR  AND T4.EMPRESA = T1.EMPRESA"
			strSQL &= " WHERE T1.EMPRESA = " & p_intEmpresa
			strSQL &= " AND T1.SEQDOC <> 0"

			' With both flags the clause becomes in ('65','55'), with one flag only that code;
			' with neither, no model clause is added and both models pass.
			If p_objFiltro.NFCE Or p_objFiltro.NFE Then
				strSQL &= " and P.NfEmiss in ("
				If p_objFiltro.NFCE Then
					strSQL &= "'65'"
				End If

				If p_objFiltro.NFE Then
					If p_objFiltro.NFCE Then
						strSQL &= ","
					End If

					strSQL &= "'55'"

				End If

				strSQL &= ")"
			End If

			' The date bounds are always added, compared as quoted text and inclusive at both
			' ends.
			strSQL &= " AND T1.DATAINICIO BETWEEN '" & fnTextoSql(p_objFiltro.DataInicial) & "'AND '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
			If p_objFiltro.Pdv <> "" Then
				strSQL &= " AND T1.NUMEROPDV = " & fnNumeroSql(p_objFiltro.Pdv)
			End If
			If p_objFiltro.Vendedor <> "" Then
				strSQL &= " AND T1.VENDEDOR = " & fnNumeroSql(p_objFiltro.Vendedor)
			End If

			If p_objFiltro.Documento <> "" Then
				strSQL &= " AND T1.SEQDOC = " & fnNumeroSql(p_objFiltro.Documento)
			End If
			If p_objFiltro.NumeroNota <> "" Then
				strSQL &= " AND T1.NUMNFCE = " & fnNumeroSql(p_objFiltro.NumeroNota)
			End If
			If p_objFiltro.Serie <> "" Then
				strSQL &= " AND T1.SERIENFCE = " & fnNumeroSql(p_objFiltro.Serie)
			End If
			' The turno range and the hour range below apply only when both ends are given; a
			' single end is ignored.
			If p_objFiltro.TurnoInicial <> "" AndAlso p_objFiltro.TurnoFinal <> "" Then
				strSQL &= " AND T1.TURNO BETWEEN " & fnNumeroSql(p_objFiltro.TurnoInicial) & " AND " & fnNumeroSql(p_objFiltro.TurnoFinal)

			End If
			If p_objFiltro.ChaveNota <> "" Then
				strSQL &= " AND T1.CHAVENFCE = '" & fnTextoSql(p_objFiltro.ChaveNota) & "'"
			End If

			If p_objFiltro.HoraInicial <> "" AndAlso p_objFiltro.HoraFinal <> "" Then
				strSQL &= " AND T1.HORAINICIO BETWEEN '" & fnTextoSql(p_objFiltro.HoraInicial) & "'  AND '" & fnTextoSql(p_objFiltro.HoraFinal) & "'"
			End If
			' ApenasCancelados adds STATUS = 4; ApenasApenasAtivos adds 3 and 6, plus 8 when
			' Contigencia is set. With both flags set the two conditions are ANDed and no row can
			' match.
			If p_objFiltro.ApenasCancelados Then
				strSQL &= " AND T1.STATUS = 4 "
			End If
			If p_objFiltro.ApenasApenasAtivos Then
				If p_objFiltro.Contigencia Then
					strSQL &= " and T1.STATUS in (3,6,8)"
				Else
					strSQL &= " and T1.STATUS in (3,6)"
				End If
			End If
			strSQL &= " GROUP BY T1.SEQDOC,T1.NUMEROPDV,T1.SERIENFCE , T1.NUMNFCE , T1.STATUS , "
			strSQL &= " T1.DATAINICIO , T1.HORAINICIO ,  T1.VALORPRODUTOS , T1.VALORDESCONTO , T1.VALORACRESCIMO, "
			strSQL &= " T1.VALORTOTAL , T4.NOME , T1.OPERADOR , T1.TURNO , T3.NUMPED , T1.CHAVENFCE , T4.CodVend, P.nfemiss "
			' fnMontaRetornoMovimento reads columns by the aliases set above, so renaming an alias
			' here breaks the mapping.
			Return fnMontaRetornoMovimento(objDados.fnExecutaComando(strSQL))
		Catch ex As BancoDados.ExcecaoBancoDados
			' An empty result arrives as RegistroNaoEncontrado and is returned as an empty list
			' rather than an error.
			If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
				Return New List(Of basMovimento)
			Else
				' Other database errors lose their type and become a plain Exception with message
				' "code - message".
				Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
			End If

		Catch ex As Exception
			' Throw ex rethrows with the stack trace restarted at this line.
			Throw ex
		End Try

	End Function
	Public Function fnConsultaTodosPdvs(p_intEmpresa As Integer) As List(Of basPdv) Implements IFaturamento.fnConsultaTodosPdvs
		Try
			' Only the company filter applies; ORDER BY CODIGO sorts on the alias given to
			' NUMEROPDV.
			Dim strSQL = " SELECT NUMEROPDV[CODIGO] ,DESCRICAO FROM SATBPDV_PDV  WHERE EMPRESA  = " & p_intEmpresa & " ORDER BY CODIGO"
			Return fnMontaRetornoPdv(objDados.fnExecutaComando(strSQL))
		Catch ex As BancoDados.ExcecaoBancoDados
			If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
				Return New List(Of basPdv)
			Else
				Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
			End If

		Catch ex As Exception
			Throw ex
		End Try
	End Function

    ''' <summary>
    ''' Maps each row of the first table, in query order, to one basMovimento; a DataSet with no
    ''' tables throws.
    ''' </summary>
    Private Function fnMontaRetornoMovimento(ByVal p_dtsEntrada As DataSet) As List(Of basMovimento) Implements IFaturamento.fnMontaRetornoMovimento
        Dim objRetorno As List(Of basMovimento) = New List(Of basMovimento)
        Dim objMovimento As basMovimento
        Try
            For Each dtrLinha As DataRow In p_dtsEntrada.Tables(0).Rows
                objMovimento = New basMovimento
                objMovimento.Documento = dtrLinha("DOCUMENTO")
                objMovimento.Pdv = dtrLinha("PDV")
                objMovimento.Serie = dtrLinha("SERIE")
                objMovimento.Status = dtrLinha("STATUS")
                objMovimento.DataInicio = dtrLinha("DATAINICIO")
                objMovimento.HoraInicio = dtrLinha("HORAINICIO")
                objMovimento.QuantidadeItens = dtrLinha("QUANTIDADEITENS")
                objMovimento.ValorItem = dtrLinha("VALORPRODUTOS")
                objMovimento.Desconto = dtrLinha("VALORDESCONTO")
                objMovimento.Acrescimo = dtrLinha("VALORACRESCIMO")
                objMovimento.Total = dtrLinha("VALORTOTAL")
                ' Vendedor is assigned again further down from ToString, which also yields an
                ' empty string for DBNull, so that later assignment is the value kept.
                objMovimento.Vendedor = IIf(dtrLinha.IsNull("VENDEDOR"), "", dtrLinha("VENDEDOR"))
                objMovimento.Operador = Trim(dtrLinha("OPERADOR"))
                objMovimento.Turno = dtrLinha("TURNO")
                objMovimento.Pedido = dtrLinha("NUMPED")
                objMovimento.ChaveNota = dtrLinha("CHAVENFCE")
                ' ToString turns a DBNull from the LEFT JOIN into an empty string instead of
                ' failing the assignment.
                objMovimento.CodigoVendedor = dtrLinha("CODVENDEDOR").ToString
                objMovimento.NumeroNota = dtrLinha("NUMERONOTA")
                objMovimento.Vendedor = dtrLinha("VENDEDOR").ToString
                objMovimento.Modelo = dtrLinha("MODELO").ToString
                objRetorno.Add(objMovimento)

            Next

            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps PDV rows the same way, trimming DESCRICAO and storing CODIGO as returned.
    ''' </summary>
    Private Function fnMontaRetornoPdv(ByVal p_dtsEntrada As DataSet) As List(Of basPdv) Implements IFaturamento.fnMontaRetornoPdv
        Dim objRetorno As List(Of basPdv) = New List(Of basPdv)
        Dim objPdv As basPdv
        Try
            For Each dtrLinha As DataRow In p_dtsEntrada.Tables(0).Rows
                objPdv = New basPdv
                objPdv.Codigo = dtrLinha("CODIGO")
                objPdv.Descricao = Trim(dtrLinha("DESCRICAO"))
                objRetorno.Add(objPdv)
            Next

            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
