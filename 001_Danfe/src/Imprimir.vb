''' <summary>
''' Takes an XML string, hands it to a business class for printing, PDF generation or preview, and
''' answers with a RETORNO envelope. The envelope holds SITUACAO 00 on success or 99 on failure,
''' plus MENSAGEM. The three NotaDP methods share one flow. Each normalizes the type name and maps
''' it to an enm_TipoNotaDp value. Only when the mapping succeeds does it parse the input into
''' basNotaDP and pass both to a new negRelatorioNotaDP. No state is kept between calls, and
''' exceptions raised inside each Try become a 99 envelope.
''' </summary>
Public Class Imprimir

    <Obsolete("Esta função esta obsoleta utilizar a classe DanfeNFSe para impressão do DANFE NFS-e.")>
    Public Function ImprimirDANFE_NFSE(ByVal pEntrada As String) As String
        Try

            ' Parsing comes first, so malformed XML or a Nothing input throws here and is reported
            ' as 99 before NegImprimirDanfe is created.
            Dim _xmlEntrada As XDocument = XDocument.Parse(pEntrada)
            Dim _negImprimirDanfe As New NegImprimirDanfe

            _negImprimirDanfe.Iniciar(_xmlEntrada)

            ' The success envelope is assigned to the function name only after Iniciar returns, so
            ' an exception inside it goes straight to the Catch and the caller never sees 00 for a
            ' failed print.
            ImprimirDANFE_NFSE = "<RETORNO>"
            ImprimirDANFE_NFSE &= "<SITUACAO>00</SITUACAO>"
            ImprimirDANFE_NFSE &= "<MENSAGEM>Impressão realizada com sucesso.</MENSAGEM>"
            ImprimirDANFE_NFSE &= "</RETORNO>"

        Catch ex As Exception
            ImprimirDANFE_NFSE = "<RETORNO>"
            ImprimirDANFE_NFSE &= "<SITUACAO>99</SITUACAO>"
            ' Escape turns characters such as < and & in the exception text into entities, so the
            ' returned envelope stays well-formed XML even when the message quotes markup.
            ImprimirDANFE_NFSE &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            ImprimirDANFE_NFSE &= "</RETORNO>"
        End Try
    End Function

    ''' <summary>
    ''' Writes the report as a PDF to p_strCaminho and, on success, returns that same path as
    ''' MENSAGEM so the caller can find the file.
    ''' </summary>
    Public Function fnGerarPDF_NotaDP(ByVal p_strXmlEntrada As String, ByVal p_strTipo As String, ByVal p_strCaminho As String) As String
        Try
            Dim _basXml As basNotaDP
            Dim _enmTipo As enm_TipoNotaDp
            Dim _strRetorno As String = ""

            ' Matching ignores case and surrounding spaces: " dppar " becomes "DPPAR" and selects
            ' enm_TipoNotaDp.DPPAR. A Nothing type throws here and ends in the Catch's 99
            ' envelope.
            Select Case p_strTipo.Trim.ToUpper

                Case "DIARIO_DE_PERNAMBUCO"
                    ' Some accepted names map to enum members with different names (this one, and
                    ' those mapped to TV_QUAVALIA and RADIO_QUAVALIA), so input text and member
                    ' name need not match.
                    _enmTipo = enm_TipoNotaDp.DIARIO_DE_DALRARIA

                Case "TV_CLUBE"
                    _enmTipo = enm_TipoNotaDp.TV_CLUBE

                Case "TV_CLUBE_PARAIBA"
                    _enmTipo = enm_TipoNotaDp.TV_CLUBE_PARAIBA

                Case "TV_BORBOREMA"
                    _enmTipo = enm_TipoNotaDp.TV_QUAVALIA

                Case "ASSOCIACAO_RECREATIVA"
                    _enmTipo = enm_TipoNotaDp.ASSOCIACAO_RECREATIVA

                Case "DPPAR"
                    _enmTipo = enm_TipoNotaDp.DPPAR

                Case "RADIO_BORBOREMA"
                    _enmTipo = enm_TipoNotaDp.RADIO_QUAVALIA

                Case "RADIO_CLUBE"
                    _enmTipo = enm_TipoNotaDp.RADIO_CLUBE

                Case "RADIO_CLUBE_PB"
                    _enmTipo = enm_TipoNotaDp.RADIO_CLUBE_PB

                Case "RADIO_GLOBO"
                    _enmTipo = enm_TipoNotaDp.RADIO_GLOBO

                Case "RADIO_GLOBO_CLUBE"
                    _enmTipo = enm_TipoNotaDp.RADIO_GLOBO_CLUBE

                ' An unknown type fills _strRetorno with a 99 envelope that echoes the raw type
                ' text, and that non-empty string is what later skips parsing and report
                ' generation.
                Case Else
                    _strRetorno = "<RETORNO>"
                    _strRetorno += "<SITUACAO>99</SITUACAO>"
                    _strRetorno += "<MENSAGEM>Tipo inválido: " & p_strTipo & "</MENSAGEM>"
                    _strRetorno += "</RETORNO>"

            End Select

            ' An empty _strRetorno means a type matched; _enmTipo is only meaningful on this path,
            ' because an unmatched type leaves it at the enum's default value.
            If _strRetorno.Trim = "" Then

                ' The XML is parsed only after the type check, so an invalid type is reported even
                ' when the XML is also malformed.
                _basXml = New basNotaDP(XDocument.Parse(p_strXmlEntrada))
                Dim _neg_relatorio As New negRelatorioNotaDP
                _neg_relatorio.sbGerarPDF(_basXml, _enmTipo, p_strCaminho)

                _strRetorno = "<RETORNO>"
                _strRetorno += "<SITUACAO>00</SITUACAO>"
                _strRetorno += "<MENSAGEM>" & p_strCaminho & "</MENSAGEM>"
                _strRetorno += "</RETORNO>"

            End If

            Return _strRetorno

        Catch ex As Exception
            ' A new local is declared because the one from the Try block is not in scope inside
            ' Catch.
            Dim _strRetorno As String
            _strRetorno = "<RETORNO>"
            _strRetorno += "<SITUACAO>99</SITUACAO>"
            _strRetorno += "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            _strRetorno += "</RETORNO>"

            Return _strRetorno
        End Try
    End Function

    ''' <summary>
    ''' Follows the same validate, map and parse flow but calls sbImprimir, passing p_blnVisualizar
    ''' through unchanged for negRelatorioNotaDP to act on.
    ''' </summary>
    Public Function fnImprimir_NotaDP(ByVal p_strXmlEntrada As String, ByVal p_strTipo As String, ByVal p_blnVisualizar As Boolean) As String
        Try
            Dim _basXml As basNotaDP
            Dim _enmTipo As enm_TipoNotaDp
            Dim _strRetorno As String = ""

            Select Case p_strTipo.Trim.ToUpper

                Case "DIARIO_DE_PERNAMBUCO"
                    _enmTipo = enm_TipoNotaDp.DIARIO_DE_DALRARIA

                Case "TV_CLUBE"
                    _enmTipo = enm_TipoNotaDp.TV_CLUBE

                Case "TV_CLUBE_PARAIBA"
                    _enmTipo = enm_TipoNotaDp.TV_CLUBE_PARAIBA

                Case "TV_BORBOREMA"
                    _enmTipo = enm_TipoNotaDp.TV_QUAVALIA

                Case "ASSOCIACAO_RECREATIVA"
                    _enmTipo = enm_TipoNotaDp.ASSOCIACAO_RECREATIVA

                Case "DPPAR"
                    _enmTipo = enm_TipoNotaDp.DPPAR

                Case "RADIO_BORBOREMA"
                    _enmTipo = enm_TipoNotaDp.RADIO_QUAVALIA

                Case "RADIO_CLUBE"
                    _enmTipo = enm_TipoNotaDp.RADIO_CLUBE

                Case "RADIO_CLUBE_PB"
                    _enmTipo = enm_TipoNotaDp.RADIO_CLUBE_PB

                Case "RADIO_GLOBO"
                    _enmTipo = enm_TipoNotaDp.RADIO_GLOBO

                Case "RADIO_GLOBO_CLUBE"
                    _enmTipo = enm_TipoNotaDp.RADIO_GLOBO_CLUBE

                Case Else
                    _strRetorno = "<RETORNO>"
                    _strRetorno += "<SITUACAO>99</SITUACAO>"
                    _strRetorno += "<MENSAGEM>Tipo inválido: " & p_strTipo & "</MENSAGEM>"
                    _strRetorno += "</RETORNO>"

            End Select

            If _strRetorno.Trim = "" Then

                _basXml = New basNotaDP(XDocument.Parse(p_strXmlEntrada))
                Dim _neg_relatorio As New negRelatorioNotaDP
                _neg_relatorio.sbImprimir(_basXml, _enmTipo, p_blnVisualizar)

                _strRetorno = "<RETORNO>"
                _strRetorno += "<SITUACAO>00</SITUACAO>"
                _strRetorno += "<MENSAGEM>Impressão realizada com sucesso.</MENSAGEM>"
                _strRetorno += "</RETORNO>"

            End If

            Return _strRetorno

        Catch ex As Exception
            Dim _strRetorno As String
            _strRetorno = "<RETORNO>"
            _strRetorno += "<SITUACAO>99</SITUACAO>"
            _strRetorno += "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            _strRetorno += "</RETORNO>"

            Return _strRetorno
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow and calls sbVisualizar; each of the three methods keeps its own copy
    ''' of the type mapping, so a new type name has to be added to all three.
    ''' </summary>
    Public Function fnVisualizar_NotaDP(ByVal p_strXmlEntrada As String, ByVal p_strTipo As String) As String
        Try
            Dim _basXml As basNotaDP
            Dim _enmTipo As enm_TipoNotaDp
            Dim _strRetorno As String = ""

            Select Case p_strTipo.Trim.ToUpper

                Case "DIARIO_DE_PERNAMBUCO"
                    _enmTipo = enm_TipoNotaDp.DIARIO_DE_DALRARIA

                Case "TV_CLUBE"
                    _enmTipo = enm_TipoNotaDp.TV_CLUBE

                Case "TV_CLUBE_PARAIBA"
                    _enmTipo = enm_TipoNotaDp.TV_CLUBE_PARAIBA

                Case "TV_BORBOREMA"
                    _enmTipo = enm_TipoNotaDp.TV_QUAVALIA

                Case "ASSOCIACAO_RECREATIVA"
                    _enmTipo = enm_TipoNotaDp.ASSOCIACAO_RECREATIVA

                Case "DPPAR"
                    _enmTipo = enm_TipoNotaDp.DPPAR

                Case "RADIO_BORBOREMA"
                    _enmTipo = enm_TipoNotaDp.RADIO_QUAVALIA

                Case "RADIO_CLUBE"
                    _enmTipo = enm_TipoNotaDp.RADIO_CLUBE

                Case "RADIO_CLUBE_PB"
                    _enmTipo = enm_TipoNotaDp.RADIO_CLUBE_PB

                Case "RADIO_GLOBO"
                    _enmTipo = enm_TipoNotaDp.RADIO_GLOBO

                Case "RADIO_GLOBO_CLUBE"
                    _enmTipo = enm_TipoNotaDp.RADIO_GLOBO_CLUBE

                Case Else
                    _strRetorno = "<RETORNO>"
                    _strRetorno += "<SITUACAO>99</SITUACAO>"
                    _strRetorno += "<MENSAGEM>Tipo inválido: " & p_strTipo & "</MENSAGEM>"
                    _strRetorno += "</RETORNO>"

            End Select

            If _strRetorno.Trim = "" Then

                _basXml = New basNotaDP(XDocument.Parse(p_strXmlEntrada))
                Dim _neg_relatorio As New negRelatorioNotaDP
                _neg_relatorio.sbVisualizar(_basXml, _enmTipo)

                _strRetorno = "<RETORNO>"
                _strRetorno += "<SITUACAO>00</SITUACAO>"
                _strRetorno += "<MENSAGEM>Visualização realizada com sucesso.</MENSAGEM>"
                _strRetorno += "</RETORNO>"

            End If

            Return _strRetorno

        Catch ex As Exception
            Dim _strRetorno As String
            _strRetorno = "<RETORNO>"
            _strRetorno += "<SITUACAO>99</SITUACAO>"
            _strRetorno += "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            _strRetorno += "</RETORNO>"

            Return _strRetorno
        End Try
    End Function


End Class
