' Reads product rows of the TBMAT table for one company from SQL Server. Each public method builds
' its SQL as text and runs it through BancoDados.Dados.fnExecutaComando, and fnMontaRetorno turns
' the resulting DataSet into basProduto objects. When the data layer reports
' RegistroNaoEncontrado, the methods return an empty list, Nothing or a default code. Any other
' data error is rethrown as a plain Exception whose message is "code - message". The Comando and
' Retorno fields are shared by every method and overwritten on each call, and Dispose closes the
' connection once the caller is done.
Imports System.Data.SqlClient

Partial Friend Class repProduto_SqlServer
    Implements IProduto
    ''' <summary>
    ''' Connection and command runner used by every query. It is created by a constructor and closed
    ''' only by Dispose.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the query being built. Each method starts it over from scratch, so it only ever
    ''' holds the last statement built by this instance.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Working list that each query method overwrites. The report method also uses it to gather the
    ''' rows looked up for each code.
    ''' </summary>
    Private Retorno As List(Of basProduto)
    ''' <summary>
    ''' Result list of the no-movement report, rebuilt empty at the start of each report call.
    ''' </summary>
    Private Retorno2 As List(Of basProduto)
    ''' <summary>
    ''' Built in both constructors alongside objDados.
    ''' </summary>
    Private objQtdREgTabelas As sa_glo_QtdRegTabelas.negQtdRegTabelas

    ''' <summary>
    ''' Opens the data layer with its own default connection settings; any failure reaches the
    ''' caller.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados
            objQtdREgTabelas = New sa_glo_QtdRegTabelas.negQtdRegTabelas
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the data layer with explicit server, database, credentials, database type and
    ''' connection id, passed through unchanged to BancoDados.Dados.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intTipoBanco As BancoDados.Dados.enmTipoBanco, ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
            objQtdREgTabelas = New sa_glo_QtdRegTabelas.negQtdRegTabelas
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closes the database through objDados and swallows any error, so calling Dispose never raises
    ''' an exception, even when the connection is already closed.
    ''' </summary>
    Public Sub Dispose() Implements IProduto.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Lists the products of company p_Empresa that have stock above zero but appear in no document
    ''' line within the period. The first query collects the codes, fnMontarRetornoCodigo turns them
    ''' into strings, and each trimmed code is then looked up again to build the list. The ByRef
    ''' parameters are only read, never assigned.
    ''' </summary>
    Public Function fnConsultarRelatorioProdutosSemMovimento(ByRef p_Empresa As Integer, ByRef p_DataIni As String, ByRef p_DataFin As String) As List(Of basProduto) Implements IProduto.fnConsultarRelatorioProdutosSemMovimento
        Try
            Dim dtsDados As DataSet
            Dim ListaCodigo As List(Of String)

            Retorno = New List(Of basProduto)
            Retorno2 = New List(Of basProduto)


            ' The outer query keeps only items whose current quantity (QtdItAtu) is greater than
            ' zero. The NOT IN subquery then removes any item named as codmat2 on a tbdocit line
            ' of the same company.
            Comando = "Select Coditem from tbmat WITH(NOLOCK) where " & vbNewLine
            Comando = Comando & "Empresa = " & p_Empresa
            Comando = Comando & " AND QtdItAtu> 0  " & vbNewLine
            Comando = Comando & " AND coditem not in " & vbNewLine
            ' Document lines with status '0', '2' or '9' are ignored, so an item moved only by
            ' such documents still counts as having no movement. Both period ends go through
            ' fnLiteralTexto, so the caller may pass them with or without surrounding quotes.
            Comando = Comando & "(Select codmat2 from tbdocit where empresa = " & p_Empresa & "  and status not in ('0','2','9') and dtemdoc between " & fnLiteralTexto(p_DataIni) & " and " & fnLiteralTexto(p_DataFin) & ") " & vbNewLine

            ' The first query's result feeds the code list; a RegistroNaoEncontrado here jumps
            ' straight to the catch with Retorno2 still empty.
            dtsDados = objDados.fnExecutaComando(Comando)

            ListaCodigo = fnMontarRetornoCodigo(dtsDados)

            ' Rows are processed in the order the query returned them, one lookup per code, so a
            ' large result means one query per item.
            For Each Produto As String In ListaCodigo
                Retorno.AddRange(fnConsulta01(p_Empresa, Produto.Trim))

                If Retorno.Count > 0 Then
                    Retorno2.Add(Retorno.First)
                End If

            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A RegistroNaoEncontrado error ends the work at that point. The method still returns Retorno2
            ' as it stands, which is empty when the error comes from the first query.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' Clears Retorno only; Retorno2, which is what gets returned, keeps whatever was
                ' added before the error.
                Retorno = New List(Of basProduto)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        End Try

        Return Retorno2
    End Function

    ''' <summary>
    ''' Turns a value into a quoted SQL text literal. It trims the value, removes one pair of
    ''' surrounding single quotes if present, doubles any quote left inside and wraps the result in
    ''' quotes. For example, "  'O'Brien'  " becomes 'O''Brien' in the SQL, Nothing becomes two
    ''' quotes with nothing between them, and a lone "'" becomes four quotes.
    ''' </summary>
    Private Function fnLiteralTexto(ByVal p_strValor As String) As String
        Dim strValor As String = If(p_strValor, "").Trim
        ' The length test keeps a single quote character from being treated as both the opening
        ' and the closing quote.
        If strValor.Length >= 2 AndAlso strValor.StartsWith("'") AndAlso strValor.EndsWith("'") Then
            strValor = strValor.Substring(1, strValor.Length - 2)
        End If
        ' Doubling inner quotes keeps an embedded quote from ending the literal early in the built
        ' SQL.
        Return "'" & strValor.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Reads the Coditem column of each row of the first table into a list of strings, in row
    ''' order. The value is converted to a Char array and back to a String, and it is not trimmed
    ''' here. An empty table gives an empty list.
    ''' </summary>
    Public Function fnMontarRetornoCodigo(ByRef p_dtsEntrada As DataSet) As List(Of String)
        Try
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                    Select New String(CType(Registro("Coditem"), Char())) _
                                            ).ToList
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Suggests the next product code for a company. It reads the highest CODITEM, adds 1 and
    ''' left-pads the result to Configuracao.Config.IN_TamCodigoItem characters. Zeros are used when
    ''' IN_ZeroCodigoItem is "SIM" and spaces otherwise. For example, with a size of 6 and "SIM", a
    ''' maximum of "000041" gives "000042".
    ''' </summary>
    Public Function fnProximoCodigo(ByVal p_intEmpresa As Integer) As String Implements IProduto.fnProximoCodigo
        Dim strCodigo As String = ""
        Dim dtsDados As DataSet

        Try
            ' This default is what gets returned when the data layer reports RegistroNaoEncontrado. For
            ' example, with a size of 6, "SIM" gives "000001" and any other setting gives five
            ' spaces followed by 1. The setting is compared after trimming and without regard
            ' to case.
            If Configuracao.Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                strCodigo = "1".PadLeft(Configuracao.Config.IN_TamCodigoItem, "0")
            Else
                strCodigo = "1".PadLeft(Configuracao.Config.IN_TamCodigoItem, " ")
            End If

            Comando = "Select"
            ' Max is taken over the stored text, so the order depends on the padding: spaces sort
            ' before digits, which keeps equal-width padded codes in numeric order. isNull turns
            ' the empty-table case into '0', which then yields "1" padded, the same value as the
            ' default above.
            Comando = Comando & " isNull(Max(CODITEM), '0')"
            Comando = Comando & " From"
            Comando = Comando & " TBMAT WITH(NOLOCK)"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa


            'Obtém o último codigo
            dtsDados = objDados.fnExecutaComando(Comando)
            ' The aggregate query always yields one row with one column, so this first cell is the
            ' current maximum code.
            strCodigo = dtsDados.Tables(0).Rows(0).Item(0).ToString

            'Incrementa o codigo
            Try
                ' Integer.Parse accepts leading and trailing blanks, so space-padded codes such as
                ' "    41" parse as 41.
                strCodigo = (Integer.Parse(strCodigo) + 1).ToString
            Catch ex As Exception
                ' Any failure to parse, including an overflow past Integer.MaxValue, is reported
                ' with this message only.
                Throw New Exception("Codigo não numérico")
            End Try

            ' PadLeft never shortens a string, so a number wider than IN_TamCodigoItem comes back
            ' longer than the configured size.
            If Configuracao.Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                strCodigo = strCodigo.PadLeft(Configuracao.Config.IN_TamCodigoItem, "0")
            Else
                strCodigo = strCodigo.PadLeft(Configuracao.Config.IN_TamCodigoItem, " ")
            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado is not an error here: the padded default code from above is returned.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return strCodigo
    End Function
    ''' <summary>
    ''' Returns one full product row next to p_strCoditemAtual in CODITEM order for a
    ''' record-by-record browser. It uses Top 1 together with an ascending or descending sort chosen
    ''' by p_enmDirecao. Inicio and Final ignore the current code and return the first or last item
    ''' of the company.
    ''' </summary>
    Public Function fnNavegar(ByVal p_intEmpresa As Integer,
                              ByVal p_strCoditemAtual As String,
                              ByVal p_enmDirecao As sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao) As basProduto Implements IProduto.fnNavegar
        Try
            ' Sets the default result before anything can fail, so the function returns Nothing
            ' unless a row is found.
            fnNavegar = Nothing
            Comando = "Select Top 1"
            'Quais campos
            Comando = Comando & " EMPRESA,"
            Comando = Comando & " CODITEM,"
            Comando = Comando & " DSCITEM,"
            Comando = Comando & " GRPITEM,"
            Comando = Comando & " GRPITEM2,"
            Comando = Comando & " GRPITEM3,"
            Comando = Comando & " GRPITEM4,"
            Comando = Comando & " DISPON,"
            Comando = Comando & " DTULTVEND,"
            Comando = Comando & " HORAULTVEND,"
            Comando = Comando & " ULTNFVEND,"
            Comando = Comando & " VALULTVEND,"
            Comando = Comando & " DTBA,"
            Comando = Comando & " QTDITANT,"
            Comando = Comando & " QTDITENTR,"
            Comando = Comando & " QTDITSAIDA,"
            Comando = Comando & " QTDITATU,"
            Comando = Comando & " QTDITBLOQ,"
            Comando = Comando & " QTDITDAN,"
            Comando = Comando & " PRCITEM,"
            Comando = Comando & " PRCPROM,"
            Comando = Comando & " DTIPROM,"
            Comando = Comando & " DTFPROM,"
            Comando = Comando & " ULTCDATA,"
            Comando = Comando & " ULTCFORN,"
            Comando = Comando & " RAZFORNEC,"
            Comando = Comando & " ULTCQTD,"
            Comando = Comando & " ULTCVALOR,"
            Comando = Comando & " CUSTMED,"
            Comando = Comando & " CUSTPADR,"
            Comando = Comando & " UNDITEM,"
            Comando = Comando & " EMBAL,"
            Comando = Comando & " QTDEMBAL,"
            Comando = Comando & " ESTRESERVA,"
            Comando = Comando & " ESTMIN,"
            Comando = Comando & " ESTMAX,"
            Comando = Comando & " IPI,"
            Comando = Comando & " CLASABC,"
            Comando = Comando & " CLASFISCAL,"
            Comando = Comando & " SITTRIB,"
            Comando = Comando & " PERCISEN,"
            Comando = Comando & " CODICMSS,"
            Comando = Comando & " REDICMS,"
            Comando = Comando & " LOTEECON,"
            Comando = Comando & " PERCOMIS,"
            Comando = Comando & " PERDESC,"
            Comando = Comando & " MARGVEND,"
            Comando = Comando & " GIROIDEAL,"
            Comando = Comando & " FOTO,"
            Comando = Comando & " MENSAGEM,"
            Comando = Comando & " SEQMAT,"
            Comando = Comando & " NUMDOCCOMP,"
            Comando = Comando & " NUMDOCVEND,"
            Comando = Comando & " ULTNFCOMP,"
            Comando = Comando & " QTDULTVEND,"
            Comando = Comando & " MULTVENDA,"
            Comando = Comando & " GONDOLA,"
            Comando = Comando & " CODEQUIV,"
            Comando = Comando & " PRCITEM2,"
            Comando = Comando & " PRCITEM3,"
            Comando = Comando & " PRCITEM4,"
            Comando = Comando & " PERCPRC1,"
            Comando = Comando & " PERCPRC2,"
            Comando = Comando & " PERCPRC3,"
            Comando = Comando & " CLASABCVOL,"
            Comando = Comando & " TPDIST,"
            Comando = Comando & " STTR,"
            Comando = Comando & " DTVAL,"
            Comando = Comando & " DTATMAT,"
            Comando = Comando & " CUSTOCTB,"
            Comando = Comando & " TEMAUTLD,"
            Comando = Comando & " CODRETICMS,"
            Comando = Comando & " NBM,"
            Comando = Comando & " PISTRIB,"
            Comando = Comando & " COFINSTRIB,"
            Comando = Comando & " DTINC,"
            Comando = Comando & " HRINC,"
            Comando = Comando & " DTATU,"
            Comando = Comando & " HRATU,"
            Comando = Comando & " REDICMSENT,"
            Comando = Comando & " NATOPER,"
            Comando = Comando & " INCLUIJUROS,"
            Comando = Comando & " CCUSTO,"
            Comando = Comando & " REDCREDICMS,"
            Comando = Comando & " PERCPRODEPE,"
            Comando = Comando & " LIBERACAO,"
            Comando = Comando & " FLAGGRP,"
            Comando = Comando & " META,"
            Comando = Comando & " CODTABELA,"
            Comando = Comando & " SEQCONV,"
            Comando = Comando & " PRODSOFT,"
            Comando = Comando & " NATUREZAPROD,"
            Comando = Comando & " OBRIGALOTE,"
            Comando = Comando & " LEIINFO,"
            Comando = Comando & " CODTICKET,"
            Comando = Comando & " CHAVEREG,"
            Comando = Comando & " CSTENTRADAPIS,"
            Comando = Comando & " CSTSAIDAPIS,"
            Comando = Comando & " ALIQUOTAPIS,"
            Comando = Comando & " MULTBASEPIS,"
            Comando = Comando & " MULTSUBPIS,"
            Comando = Comando & " CSTENTRADACOFINS,"
            Comando = Comando & " CSTSAIDACOFINS,"
            Comando = Comando & " ALIQUOTACOFINS,"
            Comando = Comando & " MULTBASECOFINS,"
            Comando = Comando & " MULTSUBCOFINS,"
            Comando = Comando & " MARCA,"
            Comando = Comando & " OBSERVACAO,"
            Comando = Comando & " AliquotaPisSaida,"
            Comando = Comando & " AliquotaCofinsSaida,"
            Comando = Comando & " StatusCalces,"
            Comando = Comando & " StatusVertis,"
            Comando = Comando & " CSTIPIENTRADA,"
            Comando = Comando & " CSTIPISAIDA,"
            Comando = Comando & " CEST"
            'Qual tabela
            Comando = Comando & " From"
            Comando = Comando & " TBMAT WITH(NOLOCK)"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa

            ' The current code is compared as text under the database collation, so stepping
            ' follows the stored code strings, not their numeric values.
            Select Case p_enmDirecao
                'Buscar o primeiro da tabela
                Case sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Inicio
                    Comando = Comando & " Order By Coditem asc"
                    'Anterior
                Case sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Retornar
                    ' The largest code below the current one, found by filtering below it and
                    ' sorting descending, is the immediate predecessor.
                    Comando = Comando & " And CODITEM < '" & p_strCoditemAtual.Trim.Replace("'", "''") & "'"
                    Comando = Comando & " Order By Coditem desc"
                    'Proximo
                Case sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Avancar
                    ' The smallest code above the current one, found by filtering above it and
                    ' sorting ascending, is the immediate successor.
                    Comando = Comando & " And CODITEM > '" & p_strCoditemAtual.Trim.Replace("'", "''") & "'"
                    Comando = Comando & " Order By Coditem asc"
                    'Buscar o ultimo da tabela
                Case sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Final
                    Comando = Comando & " Order By Coditem desc"
            End Select

            ' Retorno is overwritten with the mapped row, and only its first element is returned.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

            fnNavegar = Retorno.First

        Catch ex As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado maps to Nothing, which callers read as the start or end of the table
            ' having been reached.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                fnNavegar = Nothing
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns every product of the company whose DTATU + HRATU is strictly greater than the given
    ''' date and time. This lets a caller fetch only rows changed after a known point. A row stamped
    ''' exactly at that point is not returned.
    ''' </summary>
    Public Function fnConsultaData(ByVal p_intEMPRESA As Integer, ByVal p_strData As String, ByVal p_strHora As String) As List(Of basProduto) Implements IProduto.fnConsultaData
        Comando = "Select"
        'Quais campos
        Comando = Comando & " EMPRESA,"
        Comando = Comando & " CODITEM,"
        Comando = Comando & " DSCITEM,"
        Comando = Comando & " GRPITEM,"
        Comando = Comando & " GRPITEM2,"
        Comando = Comando & " GRPITEM3,"
        Comando = Comando & " GRPITEM4,"
        Comando = Comando & " DISPON,"
        Comando = Comando & " DTULTVEND,"
        Comando = Comando & " HORAULTVEND,"
        Comando = Comando & " ULTNFVEND,"
        Comando = Comando & " VALULTVEND,"
        Comando = Comando & " DTBA,"
        Comando = Comando & " QTDITANT,"
        Comando = Comando & " QTDITENTR,"
        Comando = Comando & " QTDITSAIDA,"
        Comando = Comando & " QTDITATU,"
        Comando = Comando & " QTDITBLOQ,"
        Comando = Comando & " QTDITDAN,"
        Comando = Comando & " PRCITEM,"
        Comando = Comando & " PRCPROM,"
        Comando = Comando & " DTIPROM,"
        Comando = Comando & " DTFPROM,"
        Comando = Comando & " ULTCDATA,"
        Comando = Comando & " ULTCFORN,"
        Comando = Comando & " RAZFORNEC,"
        Comando = Comando & " ULTCQTD,"
        Comando = Comando & " ULTCVALOR,"
        Comando = Comando & " CUSTMED,"
        Comando = Comando & " CUSTPADR,"
        Comando = Comando & " UNDITEM,"
        Comando = Comando & " EMBAL,"
        Comando = Comando & " QTDEMBAL,"
        Comando = Comando & " ESTRESERVA,"
        Comando = Comando & " ESTMIN,"
        Comando = Comando & " ESTMAX,"
        Comando = Comando & " IPI,"
        Comando = Comando & " CLASABC,"
        Comando = Comando & " CLASFISCAL,"
        Comando = Comando & " SITTRIB,"
        Comando = Comando & " PERCISEN,"
        Comando = Comando & " CODICMSS,"
        Comando = Comando & " REDICMS,"
        Comando = Comando & " LOTEECON,"
        Comando = Comando & " PERCOMIS,"
        Comando = Comando & " PERDESC,"
        Comando = Comando & " MARGVEND,"
        Comando = Comando & " GIROIDEAL,"
        Comando = Comando & " FOTO,"
        Comando = Comando & " MENSAGEM,"
        Comando = Comando & " SEQMAT,"
        Comando = Comando & " NUMDOCCOMP,"
        Comando = Comando & " NUMDOCVEND,"
        Comando = Comando & " ULTNFCOMP,"
        Comando = Comando & " QTDULTVEND,"
        Comando = Comando & " MULTVENDA,"
        Comando = Comando & " GONDOLA,"
        Comando = Comando & " CODEQUIV,"
        Comando = Comando & " PRCITEM2,"
        Comando = Comando & " PRCITEM3,"
        Comando = Comando & " PRCITEM4,"
        Comando = Comando & " PERCPRC1,"
        Comando = Comando & " PERCPRC2,"
        Comando = Comando & " PERCPRC3,"
        Comando = Comando & " CLASABCVOL,"
        Comando = Comando & " TPDIST,"
        Comando = Comando & " STTR,"
        Comando = Comando & " DTVAL,"
        Comando = Comando & " DTATMAT,"
        Comando = Comando & " CUSTOCTB,"
        Comando = Comando & " TEMAUTLD,"
        Comando = Comando & " CODRETICMS,"
        Comando = Comando & " NBM,"
        Comando = Comando & " PISTRIB,"
        Comando = Comando & " COFINSTRIB,"
        Comando = Comando & " DTINC,"
        Comando = Comando & " HRINC,"
        Comando = Comando & " DTATU,"
        Comando = Comando & " HRATU,"
        Comando = Comando & " REDICMSENT,"
        Comando = Comando & " NATOPER,"
        Comando = Comando & " INCLUIJUROS,"
        Comando = Comando & " CCUSTO,"
        Comando = Comando & " REDCREDICMS,"
        Comando = Comando & " PERCPRODEPE,"
        Comando = Comando & " LIBERACAO,"
        Comando = Comando & " FLAGGRP,"
        Comando = Comando & " META,"
        Comando = Comando & " CODTABELA,"
        Comando = Comando & " SEQCONV,"
        Comando = Comando & " PRODSOFT,"
        Comando = Comando & " NATUREZAPROD,"
        Comando = Comando & " OBRIGALOTE,"
        Comando = Comando & " LEIINFO,"
        Comando = Comando & " CODTICKET,"
        Comando = Comando & " CHAVEREG,"
        Comando = Comando & " CSTENTRADAPIS,"
        Comando = Comando & " CSTSAIDAPIS,"
        Comando = Comando & " ALIQUOTAPIS,"
        Comando = Comando & " MULTBASEPIS,"
        Comando = Comando & " MULTSUBPIS,"
        Comando = Comando & " CSTENTRADACOFINS,"
        Comando = Comando & " CSTSAIDACOFINS,"
        Comando = Comando & " ALIQUOTACOFINS,"
        Comando = Comando & " MULTBASECOFINS,"
        Comando = Comando & " MULTSUBCOFINS,"
        Comando = Comando & " MARCA,"
        Comando = Comando & " OBSERVACAO,"
        Comando = Comando & " AliquotaPisSaida,"
        Comando = Comando & " AliquotaCofinsSaida,"
        Comando = Comando & " StatusCalces,"
        Comando = Comando & " StatusVertis,"
        Comando = Comando & " CSTIPIENTRADA,"
        Comando = Comando & " CSTIPISAIDA,"
        Comando = Comando & " CEST"

        'Qual tabela
        Comando = Comando & " From"
        Comando = Comando & " TBMAT WITH(NOLOCK)"

        'Condicao
        Comando = Comando & " Where"
        Comando = Comando & " Empresa = " & p_intEMPRESA
        ' The two arguments are joined as text in SQL and compared with DTATU + HRATU. Their
        ' format and width must therefore match the stored values for the comparison to follow
        ' their real order. Quotes in either argument are doubled so they stay inside the literal.
        Comando = Comando & " and (DTATU + HRATU) > '" & Replace(p_strData, "'", "''") & "' + '" & Replace(p_strHora, "'", "''") & "'" & vbNewLine

        'Executar 
        Try

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' No matching row is not an error here; the caller gets an empty list instead.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProduto)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' Retorno is the shared field, so the caller receives the same list instance the object
        ' holds until its next query.
        Return Retorno

    End Function
    ''' <summary>
    ''' Returns every product of the company with the full column set used by fnNavegar and
    ''' fnConsultaData, in whatever order the database returns them.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As List(Of basProduto) Implements IProduto.fnConsulta01
        Comando = "Select"
        'Quais campos
        Comando = Comando & " EMPRESA,"
        Comando = Comando & " CODITEM,"
        Comando = Comando & " DSCITEM,"
        Comando = Comando & " GRPITEM,"
        Comando = Comando & " GRPITEM2,"
        Comando = Comando & " GRPITEM3,"
        Comando = Comando & " GRPITEM4,"
        Comando = Comando & " DISPON,"
        Comando = Comando & " DTULTVEND,"
        Comando = Comando & " HORAULTVEND,"
        Comando = Comando & " ULTNFVEND,"
        Comando = Comando & " VALULTVEND,"
        Comando = Comando & " DTBA,"
        Comando = Comando & " QTDITANT,"
        Comando = Comando & " QTDITENTR,"
        Comando = Comando & " QTDITSAIDA,"
        Comando = Comando & " QTDITATU,"
        Comando = Comando & " QTDITBLOQ,"
        Comando = Comando & " QTDITDAN,"
        Comando = Comando & " PRCITEM,"
        Comando = Comando & " PRCPROM,"
        Comando = Comando & " DTIPROM,"
        Comando = Comando & " DTFPROM,"
        Comando = Comando & " ULTCDATA,"
        Comando = Comando & " ULTCFORN,"
        Comando = Comando & " RAZFORNEC,"
        Comando = Comando & " ULTCQTD,"
        Comando = Comando & " ULTCVALOR,"
        Comando = Comando & " CUSTMED,"
        Comando = Comando & " CUSTPADR,"
        Comando = Comando & " UNDITEM,"
        Comando = Comando & " EMBAL,"
        Comando = Comando & " QTDEMBAL,"
        Comando = Comando & " ESTRESERVA,"
        Comando = Comando & " ESTMIN,"
        Comando = Comando & " ESTMAX,"
        Comando = Comando & " IPI,"
        Comando = Comando & " CLASABC,"
        Comando = Comando & " CLASFISCAL,"
        Comando = Comando & " SITTRIB,"
        Comando = Comando & " PERCISEN,"
        Comando = Comando & " CODICMSS,"
        Comando = Comando & " REDICMS,"
        Comando = Comando & " LOTEECON,"
        Comando = Comando & " PERCOMIS,"
        Comando = Comando & " PERDESC,"
        Comando = Comando & " MARGVEND,"
        Comando = Comando & " GIROIDEAL,"
        Comando = Comando & " FOTO,"
        Comando = Comando & " MENSAGEM,"
        Comando = Comando & " SEQMAT,"
        Comando = Comando & " NUMDOCCOMP,"
        Comando = Comando & " NUMDOCVEND,"
        Comando = Comando & " ULTNFCOMP,"
        Comando = Comando & " QTDULTVEND,"
        Comando = Comando & " MULTVENDA,"
        Comando = Comando & " GONDOLA,"
        Comando = Comando & " CODEQUIV,"
        Comando = Comando & " PRCITEM2,"
        Comando = Comando & " PRCITEM3,"
        Comando = Comando & " PRCITEM4,"
        Comando = Comando & " PERCPRC1,"
        Comando = Comando & " PERCPRC2,"
        Comando = Comando & " PERCPRC3,"
        Comando = Comando & " CLASABCVOL,"
        Comando = Comando & " TPDIST,"
        Comando = Comando & " STTR,"
        Comando = Comando & " DTVAL,"
        Comando = Comando & " DTATMAT,"
        Comando = Comando & " CUSTOCTB,"
        Comando = Comando & " TEMAUTLD,"
        Comando = Comando & " CODRETICMS,"
        Comando = Comando & " NBM,"
        Comando = Comando & " PISTRIB,"
        Comando = Comando & " COFINSTRIB,"
        Comando = Comando & " DTINC,"
        Comando = Comando & " HRINC,"
        Comando = Comando & " DTATU,"
        Comando = Comando & " HRATU,"
        Comando = Comando & " REDICMSENT,"
        Comando = Comando & " NATOPER,"
        Comando = Comando & " INCLUIJUROS,"
        Comando = Comando & " CCUSTO,"
        Comando = Comando & " REDCREDICMS,"
        Comando = Comando & " PERCPRODEPE,"
        Comando = Comando & " LIBERACAO,"
        Comando = Comando & " FLAGGRP,"
        Comando = Comando & " META,"
        Comando = Comando & " CODTABELA,"
        Comando = Comando & " SEQCONV,"
        Comando = Comando & " PRODSOFT,"
        Comando = Comando & " NATUREZAPROD,"
        Comando = Comando & " OBRIGALOTE,"
        Comando = Comando & " LEIINFO,"
        Comando = Comando & " CODTICKET,"
        Comando = Comando & " CHAVEREG,"
        Comando = Comando & " CSTENTRADAPIS,"
        Comando = Comando & " CSTSAIDAPIS,"
        Comando = Comando & " ALIQUOTAPIS,"
        Comando = Comando & " MULTBASEPIS,"
        Comando = Comando & " MULTSUBPIS,"
        Comando = Comando & " CSTENTRADACOFINS,"
        Comando = Comando & " CSTSAIDACOFINS,"
        Comando = Comando & " ALIQUOTACOFINS,"
        Comando = Comando & " MULTBASECOFINS,"
        Comando = Comando & " MULTSUBCOFINS,"
        Comando = Comando & " MARCA,"
        Comando = Comando & " OBSERVACAO,"
        Comando = Comando & " AliquotaPisSaida,"
        Comando = Comando & " AliquotaCofinsSaida,"
        Comando = Comando & " StatusCalces,"
        Comando = Comando & " StatusVertis,"
        Comando = Comando & " CSTIPIENTRADA,"
        Comando = Comando & " CSTIPISAIDA,"
        Comando = Comando & " CEST"
        'Qual tabela
        Comando = Comando & " From"
        Comando = Comando & " TBMAT WITH(NOLOCK)"
        'Condicao
        Comando = Comando & " Where"
        Comando = Comando & " Empresa = " & p_intEmpresa

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' An empty result comes back as an empty list, never as Nothing, so callers can
            ' iterate without a null check.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProduto)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function
End Class
