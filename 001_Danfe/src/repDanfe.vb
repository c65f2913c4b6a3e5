' Reads DANFE data from the database through one BancoDados.Dados connection, which the
' constructor opens and Dispose closes, so the query methods belong between those two calls. Each
' method builds a SQL string by concatenation and runs it with fnExecutaComando. Integer arguments
' are inserted as they are, and text arguments have their single quotes doubled. The first table
' of the returned DataSet becomes a list, an XDocument, a string or a basEmailDados. fnBuscaNotas
' uses fnMontaListaValores to build its IN list, and fnBuscaCartaCorrecao passes its DataSet to
' fnMontaBuscaCorrecao to shape the correction XML.
Imports System.Xml.Linq


Public Class repDanfe
    ''' <summary>
    ''' Single connection shared by every query method of the instance; it exists only while the
    ''' constructor has succeeded and Dispose has not yet run.
    ''' </summary>
    Private objBanco As BancoDados.Dados

    Sub New()
        Try
            objBanco = New BancoDados.Dados
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Data-layer errors are rethrown as a plain Exception whose message carries the code
            ' and text, so callers need no reference to BancoDados exception types.
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Sub Dispose()
        Try
            ' Any error while closing is caught and ignored, so Dispose never throws.
            objBanco.sbFechaBanco()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns one basDanfePesq per document that has stored NF-e XML. Each range filter (sequence,
    ''' note number, date) applies only when both of its ends are given, and a participant code of 0
    ''' means all participants.
    ''' </summary>
    Friend Function fnBuscaNotas(p_intEmpresa As Integer, _
                                 p_IntSeqInicial As Integer, _
                                 p_IntSeqFinal As Integer, _
                                 p_strNotaInicial As String, _
                                 p_strNotaFinal As String, _
                                 p_strDataInicial As String, _
                                 p_strDataFinal As String, _
                                 p_strTipo As enm_TipoDanfe, _
                                 p_intCodigoParticipante As Integer, _
                                 p_strModeloDeNota As String, _
                                 p_strTipoDeMovimento As String, _
                                 p_blnExibirCancelados As Boolean, _
                                 Optional blnFSDA As Boolean = False) _
                                 As List(Of basDanfePesq)
        Try
            fnBuscaNotas = New List(Of basDanfePesq)

            Dim strComando As String

            strComando = "Select" & vbCrLf
            strComando &= " 	D.seq," & vbCrLf
            strComando &= " 	D.NUMNF," & vbCrLf
            strComando &= " 	D.SERIENF, " & vbCrLf
            strComando &= " 	D.DTEMDOC," & vbCrLf
            strComando &= " 	D.CODFC," & vbCrLf
            strComando &= " 	D.NOMEFC," & vbCrLf
            strComando &= " 	P.FLGES," & vbCrLf
            strComando &= " 	E.numnfe As ChaveNFE," & vbCrLf
            ' When both sources have XML, the TBXMLNFE copy wins because isnull takes its first
            ' non-null argument; the ADATBFIS_XMLASSINADO copy is used only when X found nothing.
            strComando &= " 	isnull(X.XMLNFe, X2.CAMPO_XML) As XmlNFE," & vbCrLf
            strComando &= " 	(Case When D.Status = '2' Then 'Cancelado' Else 'Ok' End) As StatusDoc," & vbCrLf
            strComando &= " 	P.NFEmiss," & vbCrLf
            strComando &= " 	P.Codigo" & vbCrLf
            strComando &= " From " & vbCrLf
            strComando &= " 	Tbdoc D" & vbCrLf
            strComando &= " 	inner join TBDOCNE E on" & vbCrLf
            strComando &= " 		E.Empresa = D.EMPRESA " & vbCrLf
            strComando &= " 		and E.seq = D.seq" & vbCrLf
            strComando &= " 	Left join TBXMLNFE X on" & vbCrLf
            strComando &= " 		X.Empresa  = E.Empresa" & vbCrLf
            strComando &= " 		and X.Seq = E.Seq " & vbCrLf
            ' The XML status is part of the left join rather than the WHERE clause, so a
            ' non-matching TBXMLNFE row only leaves X null instead of dropping the document. With
            ' blnFSDA the rows with an empty status are joined instead of those with '0'.
            If blnFSDA = False Then
                strComando &= "         and X.Status = '0'" & vbCrLf
            Else
                strComando &= "         and X.Status = ''" & vbCrLf
            End If

            strComando &= " 	Left join ADATBFIS_XMLASSINADO X2 on" & vbCrLf
            strComando &= " 		X2.CHAVENFE  = E.NumNFE " & vbCrLf
            strComando &= "         and isnull(X.ChvNfe, isnull(X2.CHAVENFE, '')) <> ''" & vbCrLf
            strComando &= " 	Inner join TBPNF P on" & vbCrLf
            strComando &= " 		P.empresa = D.EMPRESA " & vbCrLf
            strComando &= " 		and P.Codigo = D.TPMOV " & vbCrLf
            strComando &= " Where " & vbCrLf
            strComando &= "     D.Empresa = " & p_intEmpresa & vbCrLf
            ' Documents whose XML is missing from both sources are excluded, so every returned row
            ' has text for XDocument.Parse.
            strComando &= "     and (X.XMLNFe is not null or X2.CAMPO_XML is not null)" & vbCrLf

            ' An empty model selects both models 55 and 65; any other value is matched exactly.
            If p_strModeloDeNota = "" Then
                strComando &= "     and (P.NFEmiss = '55'" & vbCrLf
                strComando &= "     or P.NFEmiss = '65')" & vbCrLf
            Else
                strComando &= "     and P.NFEmiss = '" & Replace(p_strModeloDeNota, "'", "''") & "'" & vbCrLf
            End If

            If p_strTipoDeMovimento <> "" Then
                strComando &= "     and P.codigo in ( " & fnMontaListaValores(p_strTipoDeMovimento) & ")" & vbCrLf
            End If

            ' Status '2' is excluded only when cancelled documents are hidden. The same code
            ' drives the 'Cancelado' text in StatusDoc.
            If p_blnExibirCancelados Then
                strComando &= "     and D.Status not in ('0','1','3', '5', '6', '9')" & vbCrLf
            Else
                strComando &= "     and D.Status not in ('0','1','2','3', '5', '6', '9')" & vbCrLf
            End If

            strComando &= "     and D.NumNf <> ''" & vbCrLf
            strComando &= "     and E.numnfe <> ''" & vbCrLf

            ' With blnFSDA, documents whose SttrOk is 0 are also accepted, in addition to 100, 135
            ' and 150.
            If blnFSDA = False Then
                strComando &= "     and E.SttrOk in (100, 135,150)" & vbCrLf
            Else
                strComando &= "     and E.SttrOk in (0,100, 135,150)" & vbCrLf
            End If

            strComando &= "     and P.TpSerCom = 2" & vbCrLf

            ' The And operator evaluates both sides, and a range with only one end set adds no
            ' filter. Example: seq 10 to 0 gives no Seq condition at all.
            If p_IntSeqInicial <> 0 And p_IntSeqFinal <> 0 Then
                strComando &= "     And D.Seq Between " & p_IntSeqInicial & " and " & p_IntSeqFinal & vbCrLf
            End If

            If p_strNotaInicial <> "" And p_strNotaFinal <> "" Then
                strComando &= "     And D.Numnf Between '" & p_strNotaInicial.Trim.Replace("'", "''") & "' and '" & p_strNotaFinal.Trim.Replace("'", "''") & "'" & vbCrLf
            End If

            If p_strDataInicial.Trim <> "" And p_strDataFinal.Trim <> "" Then
                strComando &= "     and D.DTEMDOC between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'" & vbCrLf
            End If

            If p_intCodigoParticipante <> 0 Then
                strComando &= "     and D.CODFC = " & p_intCodigoParticipante & vbCrLf
            End If

            Dim dstConsulta = objBanco.fnExecutaComando(strComando)

            ' Each row is appended first and then filled through Last, so the mapping depends on
            ' Add always placing the new item at the end.
            For i As Integer = 0 To dstConsulta.Tables(0).Rows.Count - 1
                fnBuscaNotas.Add(New basDanfePesq)

                fnBuscaNotas.Last.Seq = dstConsulta.Tables(0).Rows(i).Item("seq").ToString.Trim
                fnBuscaNotas.Last.NumeroNota = dstConsulta.Tables(0).Rows(i).Item("NUMNF").ToString.Trim
                fnBuscaNotas.Last.SerieNota = dstConsulta.Tables(0).Rows(i).Item("SERIENF").ToString.Trim
                ' Only a FLGES of "2" marks an outgoing note; any other value, including empty,
                ' maps to Entrada.
                fnBuscaNotas.Last.Tipo = IIf(dstConsulta.Tables(0).Rows(i).Item("FLGES").ToString.Trim = "2", enm_TipoDanfe.Saida, enm_TipoDanfe.Entrada)
                fnBuscaNotas.Last.ChaveNfe = dstConsulta.Tables(0).Rows(i).Item("ChaveNFE").ToString.Trim
                fnBuscaNotas.Last.CodigoParticipante = dstConsulta.Tables(0).Rows(i).Item("CODFC").ToString.Trim
                fnBuscaNotas.Last.NomeParticipante = dstConsulta.Tables(0).Rows(i).Item("NOMEFC").ToString.Trim
                fnBuscaNotas.Last.DataEmissao = dstConsulta.Tables(0).Rows(i).Item("DTEMDOC").ToString.Trim
                ' XML that does not parse throws here, and the generic catch rethrows it, so one
                ' bad row fails the whole search.
                fnBuscaNotas.Last.XmlNfe = XDocument.Parse(dstConsulta.Tables(0).Rows(i).Item("XmlNFE").ToString.Trim)
                fnBuscaNotas.Last.StatusDoc = dstConsulta.Tables(0).Rows(i).Item("StatusDoc").ToString.Trim
                fnBuscaNotas.Last.NFEmiss = dstConsulta.Tables(0).Rows(i).Item("NFEmiss").ToString.Trim
            Next


        Catch ex As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado becomes an empty list rather than an error; every other
            ' database code is wrapped like in the constructor.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            Else
                fnBuscaNotas = New List(Of basDanfePesq)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Turns a comma-separated string into a SQL IN list. Items that are unsigned digits stay bare,
    ''' and any other item is quoted. Example: "12, 'A''B', C" gives 12,'A''B','C'. Already quoted
    ''' items are unwrapped first, so they are not quoted twice, and an empty item becomes ''.
    ''' </summary>
    Private Function fnMontaListaValores(p_strLista As String) As String
        Dim lstItens As New List(Of String)
        Dim lngValor As Long
        For Each strItem As String In p_strLista.Split(","c)
            Dim strValor As String = strItem.Trim
            ' NumberStyles.None rejects signs, spaces and separators, so "-5" or "1.0" are quoted
            ' as text instead of passed bare.
            If Long.TryParse(strValor, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, lngValor) Then
                lstItens.Add(strValor)
            Else
                If strValor.Length >= 2 AndAlso strValor.StartsWith("'") AndAlso strValor.EndsWith("'") Then
                    strValor = strValor.Substring(1, strValor.Length - 2).Replace("''", "'")
                End If
                lstItens.Add("'" & strValor.Replace("'", "''") & "'")
            End If
        Next
        Return String.Join(",", lstItens)
    End Function

    ''' <summary>
    ''' p_dlbValorTotal * ALIQNAC / 100 of the most specific matching row, rounded to 2
    ''' decimals. Example: a total of 200 and ALIQNAC 13.45 give 26.90. Any error, including a
    ''' non-number result, returns 0.
    ''' </summary>
    Function fnConsultaValorImpostos(p_strNCM As String, p_dlbValorTotal As Double) As Double
        Try
            fnConsultaValorImpostos = 0
            Dim strComando = " select"
            ' Double.ToString follows the current culture, so a comma decimal separator is turned
            ' into a dot for SQL. Example: 1234,5 becomes 1234.5.
            strComando = strComando & " TOP 1 ISNULL(CAST((( " & p_dlbValorTotal.ToString.Replace(",", ".") & " * (ALIQNAC / 100)))  AS DECIMAL(10,2)),0)  AS 'IMPOSTO_IBPT_ITEM'"
            strComando = strComando & " From"
            strComando = strComando & " SATBCAD_IBPT"
            strComando = strComando & " Where"
            strComando = strComando & " TABELA = '0'"
            ' left(CODIGO, len(CODIGO)) is CODIGO itself, so a row matches when its CODIGO is
            ' a prefix of the NCM. Example: CODIGO '8471' matches NCM '84713012'. When several
            ' prefix lengths are present, only the longest is used.
            strComando = strComando & " AND left(CODIGO, len(CODIGO)) = left('" & p_strNCM.Trim.Replace("'", "''") & "',len(CODIGO))"
            strComando = strComando & " AND ISNULL(EX,0) = 0"
            strComando = strComando & " ORDER BY len(CODIGO) DESC"
            Dim dstRetorno = objBanco.fnExecutaComando(strComando)
            ' When no row matches, Rows(0) throws, and the catch turns that into 0.
            fnConsultaValorImpostos = sa_glo_FuncoesGlobais.Globais.fnToDbl(dstRetorno.Tables(0).Rows(0).Item("IMPOSTO_IBPT_ITEM").ToString)

        Catch ex As Exception
            fnConsultaValorImpostos = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the most recent correction letter for a document: numeroDocumento is compared with
    ''' Seq, and the descending IDSeqCorr order with top 1 picks the highest event sequence.
    ''' </summary>
    Function fnBuscaCartaCorrecao(empresa As Integer,
                                  numeroDocumento As Integer) As XDocument
        Try
            Dim strComando As String
            strComando = " select top 1 XMLCORRECAO , XMLRetorno ,DtEmissao,IDSeqCorr ,t1.Seq, T2.NumNF"
            strComando = strComando & " from SATBGLD_FIS_CARTA_CORR  T1 inner join TBDOCNF T2  "
            strComando = strComando & " on T1.Empresa = T2.Empresa and T1.Seq = T2.Seq "
            strComando = strComando & " where "
            strComando = strComando & " t1.Empresa = " & empresa
            strComando = strComando & " and t1.Seq = " & numeroDocumento
            strComando = strComando & " order by t1.IDSeqCorr desc "
            Return fnMontaBuscaCorrecao(objBanco.fnExecutaComando(strComando))

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Function fnMontaBuscaCorrecao(dados As DataSet) As XDocument
        Try

            Dim Body(0) As Object
            Dim Cnt As Integer = 0
            ' Only row 0 is read. An empty table, or correction or return XML that does not parse,
            ' throws and is rethrown. The Elements of each parsed document are its root element,
            ' which is copied under XMLENVIO and RETORNOSEFAZ.
            Body(Cnt) = New XElement("ENTRADA",
                                         New XElement("DADOS",
                                                      New XElement("REG",
                                                                    New XElement("NFE",
                                                                                     New XElement("NUMDOC", dados.Tables(0).Rows(0).Item("Seq")),
                                                                                     New XElement("NUMNF", dados.Tables(0).Rows(0).Item("NumNF")),
                                                                                     New XElement("DATAEMISSAO", dados.Tables(0).Rows(0).Item("DtEmissao")),
                                                                                     New XElement("SEQEVENTO", dados.Tables(0).Rows(0).Item("IDSeqCorr")),
                                                                                     New XElement("XMLENVIO", XDocument.Parse(dados.Tables(0).Rows(0).Item("XMLCORRECAO").ToString).Elements),
                                                                                     New XElement("RETORNOSEFAZ", XDocument.Parse(dados.Tables(0).Rows(0).Item("XMLRetorno").ToString).Elements)))))

            Return New XDocument(Body)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The given key is compared with both ChaveNFe and numnfe, so either identifier finds the
    ''' record. The whole DataSet is returned and may hold several rows. Nothing is returned when
    ''' the data layer reports no record.
    ''' </summary>
    Friend Function fnBuscaDadosProtocolo(p_intEmpresa As Integer, p_strChaveNFE As String) As DataSet
        Try
            fnBuscaDadosProtocolo = Nothing
            Dim strComando As String

            strComando = "SELECT T1.Empresa, T1.Seq, T1.TpMov, T1.SerieNF, T1.NumNF, T1.DtEmDoc, T1.SttrNFE, T1.NumNFE, T1.DataNFE, T1.HoraNFE, "
            strComando &= " T1.CodVerif, T1.IdLote, T1.SttrRec, T1.NumRec, T1.SttrOK, T1.NumProOK, T1.SttrErro, T1.MsgErro, T1.SttrCanInu, "
            strComando &= " T1.NProCanInu, T1.TipoEmiss, T1.NumNFSCAN, T1.NumNFNORMAL "
            strComando &= " FROM TBDOCNE T1 (nolock)"
            strComando &= " WHERE T1.Empresa  = " & p_intEmpresa
            strComando &= " AND (T1.ChaveNFe  = '" & p_strChaveNFE.Trim.Replace("'", "''") & "' or T1.numnfe = '" & p_strChaveNFE.Trim.Replace("'", "''") & "')"

            fnBuscaDadosProtocolo = objBanco.fnExecutaComando(strComando)

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Friend Function fnBuscaLogotipo(p_intEmpresa As Integer) As String
        Try
            fnBuscaLogotipo = ""

            Dim strComando As String

            strComando = "Select Logotipo from tbparlt where empresa = " & p_intEmpresa

            Dim dstConsulta = objBanco.fnExecutaComando(strComando)

            ' Reads only the first row. A null Logotipo gives an empty string through ToString,
            ' which is the same result as when no record is found.
            fnBuscaLogotipo = dstConsulta.Tables(0).Rows(0).Item("Logotipo").ToString

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            Else
                fnBuscaLogotipo = ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnBuscaDadosEmail(numeroDocumento As Integer, empresa As Integer) As basEmailDados
        Try
            Dim strComando As String
            Dim tipagente As Integer


            Dim dadosEmail As New basEmailDados

            ' The document's TIPOFC decides which participant table is joined below, so it is read
            ' with its own query first.
            strComando = "SELECT TIPOFC FROM TBDOC WHERE SEQ = " & numeroDocumento & " AND EMPRESA = " & empresa

            tipagente = objBanco.fnExecutaComando(strComando).Tables(0).Rows(0).Item("TIPOFC").trim


            strComando = " SELECT E.SMTP[servidor], E.NOMECONTA[usuario], E.SSLSMTP[ssl] , "
            strComando &= " E.SENHA, E.PORTASMTP[porta], E.EMAIL, "
            strComando &= " E.REQUERAUTENTICACAOSMTP[autenticacao], E.Email[emailOrigem], "
            strComando &= " P.NomeFant[nomeOrigem], CA.Email1[emailDestino], FC.RazSocial[nomeDestino] "
            strComando &= " From TBDOC D "

            ' A TIPOFC of 0 joins the supplier table on CODFORN, and 1 joins the client table on
            ' CodCliente. Both alias it as FC so that the selected columns stay the same.
            Select Case tipagente
                Case 0
                    strComando &= " inner join TBFOR FC on (FC.Empresa = D.Empresa and FC.CODFORN = D.CODFC) "
                    strComando &= " inner join TBCAD CA on (CA.Empresa = FC.Empresa and CA.Codigo = FC.CODFORN) "
                Case 1
                    strComando &= " inner join TBCLI FC on (FC.Empresa = D.Empresa and FC.CodCliente = D.CODFC) "
                    strComando &= " inner join TBCAD CA on (CA.Empresa = FC.Empresa and CA.Codigo = FC.CodCliente) "
            End Select

            strComando &= " inner join TBPAR P on (P.Empresa = D.Empresa) "
            strComando &= " inner join SATBCAD_EMPRES_MAIL E on (E.Empresa = P.Empresa) "
            strComando &= " Where "
            strComando &= " D.Empresa = " & empresa
            strComando &= " and D.Seq  = " & numeroDocumento
            ' Filtering TBCAD by the same type keeps the registration row of the right kind of
            ' participant, since supplier and client codes are joined on the same Codigo column.
            strComando &= " and ca.Tipo = " & tipagente

            Dim dstResult = objBanco.fnExecutaComando(strComando)

            ' Only the first row is used. Each value except the port is trimmed through a
            ' late-bound Trim call on the column value.
            dadosEmail.Servidor = dstResult.Tables(0).Rows(0).Item("servidor").trim
            dadosEmail.Usuario = dstResult.Tables(0).Rows(0).Item("usuario").trim
            dadosEmail.Senha = dstResult.Tables(0).Rows(0).Item("SENHA").trim
            dadosEmail.Porta = dstResult.Tables(0).Rows(0).Item("porta")
            dadosEmail.Email = dstResult.Tables(0).Rows(0).Item("EMAIL").trim
            dadosEmail.Ssl = dstResult.Tables(0).Rows(0).Item("ssl").trim
            dadosEmail.Autenticacao = dstResult.Tables(0).Rows(0).Item("autenticacao").trim
            dadosEmail.EmailOrigem = dstResult.Tables(0).Rows(0).Item("emailOrigem").trim
            dadosEmail.NomeOrigem = dstResult.Tables(0).Rows(0).Item("nomeOrigem").trim
            dadosEmail.EmailDestinatario = dstResult.Tables(0).Rows(0).Item("emailDestino").trim
            dadosEmail.NomeDestino = dstResult.Tables(0).Rows(0).Item("nomeDestino").trim

            Return dadosEmail

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
