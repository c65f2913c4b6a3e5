''' <summary>
''' Fetches service invoices with their signed XML from the database and returns them as a typed
''' list. The constructor creates the BancoDados.Dados object that every query goes through.
''' fnBuscaXmlServico builds SQL from a date range and an optional client code, runs it on that
''' object, and passes the resulting DataSet to fnMontaRetorno, which turns each row into a
''' basXmlServico with parsed XML. Dispose closes the data object, so it belongs after the last
''' query. Database exceptions are rewrapped as plain exceptions carrying their code and message.
''' </summary>
Public Class repXmlServico

    '------------------------------------------------------------------------------------------------------------------------
    ' Declarando variávies
    '------------------------------------------------------------------------------------------------------------------------
    Private objBanco As BancoDados.Dados

    '------------------------------------------------------------------------------------------------------------------------
    '<summary>Método New
    '</summary>
    '------------------------------------------------------------------------------------------------------------------------
    Public Sub New()

        Try

            '--- Instanciando objeto de dados
            Me.objBanco = New BancoDados.Dados

        Catch exErro As BancoDados.ExcecaoBancoDados

            ' A database failure while creating the data object is rethrown as a plain Exception
            ' whose message joins the error code and text, so callers need not know BancoDados
            ' exception types.
            Throw New Exception("Erro de banco de dados: " & exErro.Codigo & " - " & exErro.Mensagem)

        Catch exErro As Exception

            Throw exErro

        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '<summary>Libera objetos da memória
    '</summary>
    '------------------------------------------------------------------------------------------------------------------------
    Public Sub Dispose()

        ' Any error while closing is swallowed, including one from an unset data object, so
        ' Dispose does not throw.
        Try

            '--- Fechando banco
            Me.objBanco.sbFechaBanco()

        Catch Exception As Exception

            '--- Faz nada

        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '<summary>Busca Xml
    '</summary>
    '------------------------------------------------------------------------------------------------------------------------
    Friend Function fnBuscaXmlServico(ByVal p_strCodigoCliente As Integer,
                                      ByVal p_strDataInicial As String,
                                      ByVal p_strDataFinal As String) As List(Of basXmlServico)

        Try

            '--- Inicializando variável de retorno como nova instância
            fnBuscaXmlServico = New List(Of basXmlServico)

            '--- Iniciando comando de consulta
            Dim strComando As String

            ' The query joins each document to its electronic-invoice record on company and
            ' sequence, to the signed XML by invoice key, and to TBPNF by company and movement
            ' type; ChaveNFE is an alias of E.numnfe, not of E.CHAVENFE.
            strComando = "Select"
            strComando = strComando & " 	D.seq,"
            strComando = strComando & " 	E.NUMNFE,"
            strComando = strComando & " 	D.SERIENF, "
            strComando = strComando & " 	D.DTEMDOC,"
            strComando = strComando & " 	E.NUMRPS,"
            strComando = strComando & " 	D.CODFC,"
            strComando = strComando & " 	D.VALTOTNOTA,"
            strComando = strComando & " 	D.NOMEFC,"
            strComando = strComando & " 	E.numnfe As ChaveNFE,"
            strComando = strComando & " 	X2.CAMPO_XML As XmlNFE"
            strComando = strComando & " From "
            strComando = strComando & " 	Tbdoc D"
            strComando = strComando & " 	inner join TBDOCNE E on"
            strComando = strComando & " 		E.Empresa = D.EMPRESA "
            strComando = strComando & " 		and E.seq = D.seq"
            strComando = strComando & " 	Left join ADATBFIS_XMLASSINADO X2 on"
            strComando = strComando & " 		X2.CHAVENFE  = E.CHAVENFE "
            strComando = strComando & " 	Inner join TBPNF P on"
            strComando = strComando & " 		P.empresa = D.EMPRESA "
            strComando = strComando & " 		and P.Codigo = D.TPMOV "
            strComando = strComando & " Where "
            strComando = strComando & "     D.Status not in ('0', '1', '2', '3', '5', '6', '9')"
            strComando = strComando & "     and D.NumNf <> ''"
            strComando = strComando & "     and E.numnfe <> ''"
            strComando = strComando & "     and E.NumProOk <> ''"
            ' Requiring a non-blank X2.CHAVENFE drops every row that found no signed XML, so the
            ' left join acts like an inner join here.
            strComando = strComando & "     and isnull(X2.CHAVENFE, '') <> ''"
            strComando = strComando & "     and P.TpSerCom = 1"
            ' Both dates are trimmed and have single quotes doubled so each stays a single SQL
            ' literal; BETWEEN includes both bounds.
            strComando = strComando & "     and D.DTEMDOC between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'"

            ' A client code of zero means no client filter; any other value is appended as a
            ' number, e.g. 15 adds "and D.CODFC = 15".
            If p_strCodigoCliente <> 0 Then

                strComando = strComando & "     and D.CODFC = " & p_strCodigoCliente

            End If

            '--- Executando comando
            Dim dtsRetorno As DataSet = Me.objBanco.fnExecutaComando(strComando)

            '--- Transformando retorno em objeto tipado
            fnBuscaXmlServico = fnMontaRetorno(dtsRetorno)

        Catch exErro As BancoDados.ExcecaoBancoDados

            ' A not-found error yields an empty list instead of an exception; any other database
            ' error is rewrapped with its code and message.
            If exErro.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                Throw New Exception("Erro de banco de dados: " & exErro.Codigo & " - " & exErro.Mensagem)

            End If

            '--- Inicializando variavel de retorno
            fnBuscaXmlServico = New List(Of basXmlServico)

        Catch exErro As Exception

            Throw exErro

        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '<summary>Monta XmlServico
    '</summary>
    '------------------------------------------------------------------------------------------------------------------------
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basXmlServico)

        Try

            '--- Iniciando objetivos de retorno como nova instância
            fnMontaRetorno = New List(Of basXmlServico)

            ' One basXmlServico is added per row of the first table and filled through Last; zero
            ' rows give an empty list.
            For i = 0 To p_Entrada.Tables(0).Rows.Count - 1

                '--- Incluindo objeto na lista
                fnMontaRetorno.Add(New basXmlServico)
                '--- Definindo informações
                fnMontaRetorno.Last.codigo = p_Entrada.Tables(0).Rows(i)("CODFC").ToString.Trim
                fnMontaRetorno.Last.numero = p_Entrada.Tables(0).Rows(i)("NUMNFE").ToString.Trim
                ' Because ChaveNFE is aliased from E.numnfe in the query, chaveNfe receives the
                ' same text as numero.
                fnMontaRetorno.Last.chaveNfe = p_Entrada.Tables(0).Rows(i)("ChaveNFE").ToString.Trim
                ' Values are stored as trimmed text, so the date and total keep whatever string
                ' form the DataSet conversion gives them.
                fnMontaRetorno.Last.dataEmissao = p_Entrada.Tables(0).Rows(i)("DTEMDOC").ToString.Trim
                fnMontaRetorno.Last.val = p_Entrada.Tables(0).Rows(i)("VALTOTNOTA").ToString.Trim
                fnMontaRetorno.Last.nome = p_Entrada.Tables(0).Rows(i)("NOMEFC").ToString.Trim
                ' Parse needs well-formed XML; an empty or malformed value throws, which ends the
                ' whole build and reaches the caller through fnBuscaXmlServico's general catch, so
                ' no partial list is returned.
                fnMontaRetorno.Last.XmlNfse = System.Xml.Linq.XDocument.Parse(p_Entrada.Tables(0).Rows(i)("XmlNFE").ToString.Trim)
                fnMontaRetorno.Last.rps = p_Entrada.Tables(0).Rows(i)("NUMRPS").ToString.Trim

            Next

        Catch Exception As Exception

            Throw Exception

        End Try

    End Function

End Class
