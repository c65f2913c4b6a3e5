' Sends a stored sale document as an NFC-e in contingency mode, then records the outcome and
' prints. fnEnviaContingencia reloads the document, applies the note's customer, recalculates
' taxes and saves it before calling fnEnviaEmissao. The returned RETORNO XML picks the path:
' SITUACAO "00" or "150" saves the signed XML and marks the NFC-e Ok, and any other value records
' the error on the document's electronic-invoice data. The class fields objCaixa and dblTroco are
' set during printing. CalculaEAN13 computes an EAN-13 check digit from a numeric string.
Imports sa_log_Documento
Imports sa_log_AtendimentoCliente
Imports sa_pdv_Recebimento
Imports Newtonsoft.Json
Imports sa_glo_Componentes
Imports sa_pdv_PDV
Imports sa_glo_MenuElroro
Imports sa_seg_Seguranca
Imports sa_glo_FuncoesGlobais
Imports Configuracao
Imports <xmlns:nfeProc="http://www.portalfiscal.inf.br/nfe">
Imports <xmlns:retConsReciNFe="http://www.portalfiscal.inf.br/nfe">

Partial Public Class negNFCE

    ''' <summary>
    ''' Complement base for the check digit: the digit is this value minus the weighted sum mod 10,
    ''' and a result of 10 becomes 0.
    ''' </summary>
    Private Const CONST_LIMITEDIGITO As Integer = 10

    ''' <summary>
    ''' Returns the emission response, possibly changed to SITUACAO "23" when the note went through
    ''' but printing or financial generation failed. Customer, CPF/CNPJ, number and other fields are
    ''' taken from p_objNFCE, whose status, key, date and time are updated and persisted here.
    ''' </summary>
    Function fnEnviaContingencia(p_seq As Integer,
                                                    p_objNFCE As basNFCEExtendida,
                                                    p_blnImprimir As Boolean,
                                                    p_blnCompleta As Boolean,
                                                    p_strMensagem As String,
                                                    p_strLogotipo As String) As XDocument

        Try
            Dim _objDocumento As basDocumentoExtendido = objNegocioDocumento.fnConsultaDocumentoCompleto(Config.Empresa, p_seq)
            ' The note's customer, as the sale gave it to the document: the stored document holds no
            ' CPF typed at the sale, nor the customer corrected on the billing analysis.
            _objDocumento.Codfc = p_objNFCE.Cliente
            _objDocumento.CPFCNPJFC = p_objNFCE.CPFCNPJ
            ' Runs after the customer override, so the tax calculation sees the note's customer;
            ' the returned object replaces the local reference.
            _objDocumento = objnegCalculo.fnCalculaImpostosDocumento(_objDocumento)
            _objDocumento.Nomenop = Globais.fnVerificaCFOP(_objDocumento.Natoper)

            ' Header and items are saved before sending, so the stored document matches what is
            ' transmitted even if emission fails.
            objNegocioDocumento.sbPersistir(New sa_log_Documento.basDocumento(_objDocumento))

            For Each _item As basItemDocumento In _objDocumento.Itens
                objNegocioDocumento.NegItens.sbPersistir(_item)
            Next


            ' Created up front but used only in the printing steps to look up the seller's name.
            Dim negVendedor As New sa_cad_Vendedor.negVendedor(Config.Empresa, Config.Usuario)
            Dim listavend As List(Of sa_cad_Vendedor.basVendedor) = New List(Of sa_cad_Vendedor.basVendedor)

            Dim xmlRetorno As XDocument = fnEnviaEmissao(_objDocumento, False, EnumModoEletronicoCertificado.Contigencia, p_objNFCE, "")
            ' A missing SITUACAO element yields Nothing, which matches neither "00" nor "150" and
            ' falls to the error branch.
            If xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00" Then

                Dim objxmlnfe As New basXmlNFE
                objxmlnfe.Empresa = Config.Empresa
                ' The access key is read from the protocol inside nfeProc; if any element on the
                ' path is absent, Value gives Nothing and the key is stored empty.
                objxmlnfe.Chvnfe = xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.<nfeProc:nfeProc>.<nfeProc:protNFe>.<nfeProc:infProt>.<nfeProc:chNFe>.Value
                objxmlnfe.Numped = CInt(p_objNFCE.Numnfce)
                objxmlnfe.Seq = _objDocumento.Seq
                objxmlnfe.Numnf = _objDocumento.Numnf
                objxmlnfe.Serienf = _objDocumento.Serienf
                ' The children of XMLNFE become the document root, so XMLNFE must hold exactly one
                ' element or the XDocument constructor throws.
                objxmlnfe.Xmlnfe = New XDocument(xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.Elements)
                objxmlnfe.Status = 0 'na montagem ainda não tem nem como saber se tem autorização ou cancelamento
                objxmlnfe.Tpmov = _objDocumento.Tpmov
                objxmlnfe.Tipofc = _objDocumento.Tipofc
                objxmlnfe.Codfc = _objDocumento.Codfc
                objxmlnfe.Datainclusao = Globais.fnConverterData(Now)
                objxmlnfe.Horainclusao = Globais.fnConverterHora(Now)
                objxmlnfe.Usuario = Config.Usuario

                ' Saved before printing, so a later print failure leaves the XML and the Ok status
                ' in place.
                objNegocioDocumento.NegXmlNFE.sbPersistir(objxmlnfe)

                p_objNFCE.Status = enm_StatusNFCE.Ok
                p_objNFCE.Chavenfce = xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.<nfeProc:nfeProc>.<nfeProc:protNFe>.<nfeProc:infProt>.<nfeProc:chNFe>.Value
                p_objNFCE.Data = Globais.fnConverterData(Now)
                p_objNFCE.Hora = Globais.fnConverterHora(Now)
                fnPersistir(p_objNFCE)

                objNegocioDocumento.sbAtualizarStatus(Config.Empresa, p_objNFCE.Seqdoc, "G")
                objNegocioDocumento.sbAtualizarStatusAcessorios(Config.Empresa, p_objNFCE.Seqdoc, 0, "1")

                If p_blnImprimir Then
                    Dim _dthData As String = Globais.fnFormatarData(Now) & " " & Globais.fnFormatarHora(Now)
                    Dim bmLogotipo As System.Drawing.Image
                    If p_strLogotipo.Trim <> "" AndAlso IO.File.Exists(p_strLogotipo) Then
                        bmLogotipo = New System.Drawing.Bitmap(p_strLogotipo)
                    Else
                        bmLogotipo = My.Resources.Logotipo
                    End If
                    Try
                        ' objCaixa and dblTroco are class fields, not locals, so they keep this
                        ' sale's values after the call.
                        objCaixa = objNegCaixa.fnConsulta01(Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv)
                        ' Keeps only change (Troco) transactions, rebuilding each entry from its
                        ' own XML; the first one's amount becomes dblTroco, and 0 when there is
                        ' none.
                        objCaixa = (From caixa In objCaixa
                                    Where caixa.Tipotransacao = enmTipoTransacao.Troco
                                    Select New basCaixa(caixa.fnToXml)).ToList

                        If objCaixa.Count > 0 Then
                            dblTroco = objCaixa.First.Valortransacao
                        Else
                            dblTroco = 0
                        End If
                        listavend = negVendedor.fnConsulta01(Config.Empresa, p_objNFCE.Vendedor)
                        Dim strNomevend As String
                        If listavend.Count > 0 Then
                            strNomevend = listavend.First.Nome
                        Else
                            strNomevend = ""
                        End If

                        ' A failure here only downgrades the returned SITUACAO to "23"; the note
                        ' is already persisted as Ok.
                        sbImprimir(New XDocument(xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.Elements), p_blnCompleta, False, False, "", p_strMensagem, _dthData, bmLogotipo, strNomevend)
                    Catch ex As Exception

                        xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
                        xmlRetorno.<RETORNO>.<MENSAGEM>.Value = "NFE emitida porém com erro na impressão. favor verificar o LOG"

                        NegLog.sbGravaLog(Config.Usuario, ex)
                    End Try
                    Try

                        ' Runs in its own Try so receipts still print when the NFC-e print failed;
                        ' its error message overwrites the earlier one.
                        sbImprimeComprovantes(p_objNFCE.Impressoes, p_objNFCE.Numeropdv, bmLogotipo, False, p_objNFCE)


                    Catch ex As Exception

                        xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
                        xmlRetorno.<RETORNO>.<MENSAGEM>.Value = "NFE emitida porém com erro na impressão dos comprovantes. favor verificar o LOG"

                        NegLog.sbGravaLog(Config.Usuario, ex)
                    End Try
                    ' Released after both print attempts; a Bitmap loaded from a file keeps that
                    ' file open until disposed.
                    bmLogotipo.Dispose()
                End If

            ElseIf xmlRetorno.<RETORNO>.<SITUACAO>.Value = "150" Then
                ' In this branch the key comes from the SEFAZ receipt-query response
                ' (retConsReciNFe) under RETORNOSEFAZ, not from nfeProc.
                Dim _strChvNFe = xmlRetorno.<RETORNO>.<DADOS>.<RETORNOSEFAZ>.<retConsReciNFe:retConsReciNFe>.<retConsReciNFe:protNFe>.<retConsReciNFe:infProt>.<retConsReciNFe:chNFe>.Value


                Dim objxmlnfe As New basXmlNFE
                objxmlnfe.Empresa = Config.Empresa
                objxmlnfe.Chvnfe = _strChvNFe
                objxmlnfe.Numped = CInt(p_objNFCE.Numnfce)
                objxmlnfe.Seq = _objDocumento.Seq
                objxmlnfe.Numnf = _objDocumento.Numnf
                objxmlnfe.Serienf = _objDocumento.Serienf
                ' The same single-root rule as the "00" branch applies to XMLNFE here.
                objxmlnfe.Xmlnfe = New XDocument(xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.Elements)
                objxmlnfe.Status = 0 'na montagem ainda não tem nem como saber se tem autorização ou cancelamento
                objxmlnfe.Tpmov = _objDocumento.Tpmov
                objxmlnfe.Tipofc = _objDocumento.Tipofc
                objxmlnfe.Codfc = _objDocumento.Codfc
                objxmlnfe.Datainclusao = Globais.fnConverterData(Now)
                objxmlnfe.Horainclusao = Globais.fnConverterHora(Now)
                objxmlnfe.Usuario = Config.Usuario

                objNegocioDocumento.NegXmlNFE.sbPersistir(objxmlnfe)

                p_objNFCE.Status = enm_StatusNFCE.Ok
                p_objNFCE.Chavenfce = _strChvNFe
                p_objNFCE.Data = Globais.fnConverterData(Now)
                p_objNFCE.Hora = Globais.fnConverterHora(Now)
                fnPersistir(p_objNFCE)

                objNegocioDocumento.sbAtualizarStatus(Config.Empresa, p_objNFCE.Seqdoc, "G")
                objNegocioDocumento.sbAtualizarStatusAcessorios(Config.Empresa, p_objNFCE.Seqdoc, 0, "1")

                If p_blnImprimir Then
                    Dim _dthData As String = Globais.fnFormatarData(Now) & " " & Globais.fnFormatarHora(Now)
                    Dim bmLogotipo As System.Drawing.Image
                    If p_strLogotipo.Trim <> "" AndAlso IO.File.Exists(p_strLogotipo) Then
                        bmLogotipo = New System.Drawing.Bitmap(p_strLogotipo)
                    Else
                        bmLogotipo = My.Resources.Logotipo
                    End If
                    Try
                        ' Same change-amount lookup as the "00" branch, leaving dblTroco at the
                        ' first Troco transaction's value or 0.
                        objCaixa = objNegCaixa.fnConsulta01(Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv)
                        objCaixa = (From caixa In objCaixa
                                    Where caixa.Tipotransacao = enmTipoTransacao.Troco
                                    Select New basCaixa(caixa.fnToXml)).ToList

                        If objCaixa.Count > 0 Then
                            dblTroco = objCaixa.First.Valortransacao
                        Else
                            dblTroco = 0
                        End If
                        listavend = negVendedor.fnConsulta01(Config.Empresa, p_objNFCE.Vendedor)
                        Dim strNomevend As String
                        If listavend.Count > 0 Then
                            strNomevend = listavend.First.Nome
                        Else
                            strNomevend = ""
                        End If

                        ' Print errors downgrade SITUACAO to "23" but do not undo the stored Ok
                        ' status.
                        sbImprimir(New XDocument(xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.Elements), p_blnCompleta, False, False, "", p_strMensagem, _dthData, bmLogotipo, strNomevend)
                    Catch ex As Exception

                        xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
                        xmlRetorno.<RETORNO>.<MENSAGEM>.Value = "NFE emitida porém com erro na impressão. favor verificar o LOG"

                        NegLog.sbGravaLog(Config.Usuario, ex)
                    End Try
                    Try

                        sbImprimeComprovantes(p_objNFCE.Impressoes, p_objNFCE.Numeropdv, bmLogotipo, False, p_objNFCE)


                    Catch ex As Exception

                        xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
                        xmlRetorno.<RETORNO>.<MENSAGEM>.Value = "NFE emitida porém com erro na impressão dos comprovantes. favor verificar o LOG"

                        NegLog.sbGravaLog(Config.Usuario, ex)
                    End Try
                    bmLogotipo.Dispose()
                End If
                ' Only the "150" branch generates financial records; a failure appends to any
                ' print error message instead of replacing it.
                Try
                    Using _objFin As New sa_fin_Financeiro.negFinanceiro(Config.Empresa, Config.Usuario)
                        _objFin.sbGeraFinanceiro(_objDocumento)
                    End Using
                Catch ex As Exception

                    xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
                    xmlRetorno.<RETORNO>.<MENSAGEM>.Value = xmlRetorno.<RETORNO>.<MENSAGEM>.Value & vbNewLine & "Nota finalizada porém com erro no financeiro faver verificar log."

                    NegLog.sbGravaLog(Config.Usuario, ex)
                End Try

            Else

                ' The log entry is written before the electronic-invoice data is updated, so it
                ' exists even if a later step throws.
                NegLog.sbGravaLog(Config.Usuario, "Log de erro no envio da NFCE " & _objDocumento.Seq, "log gerado antes da atualização de TBDOCNE", "NFCE", "fnEmitirNFCE", False, 0L)
                _objDocumento.NotaFiscalEletronica.Sttrnfe = 13 ' -1.31 Erro na Conexão - WebRetorno Aguarde.
                ' STATUS must be numeric text; otherwise CInt raises and the outer Catch rethrows
                ' before the NFC-e record is marked as an error.
                _objDocumento.NotaFiscalEletronica.Sttrerro = CInt(xmlRetorno.<RETORNO>.<STATUS>.Value)
                _objDocumento.NotaFiscalEletronica.Msgerro = xmlRetorno.<RETORNO>.<MENSAGEM>.Value
                _objDocumento.NotaFiscalEletronica.Datanfe = Globais.fnConverterData(Now)
                _objDocumento.NotaFiscalEletronica.Horanfe = Globais.fnConverterHora(Now)

                objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(_objDocumento.NotaFiscalEletronica)

                p_objNFCE.Status = enm_StatusNFCE.Erro
                ' The stored message joins the status code and text with " - ", for example "XXX -
                ' text".
                p_objNFCE.Mensagem = xmlRetorno.<RETORNO>.<STATUS>.Value & " - " & xmlRetorno.<RETORNO>.<MENSAGEM>.Value
                p_objNFCE.Data = Globais.fnConverterData(Now)
                p_objNFCE.Hora = Globais.fnConverterHora(Now)
                fnPersistir(p_objNFCE)

            End If

            Return xmlRetorno

        Catch ex As Exception

            ' Steps already persisted before the failure are not reverted by this method.
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Option Strict is off here: Mid returns text that is added to Integers, and the Integer
    ''' result is converted to String on return.
    ''' </summary>
    Private Function CalculaEAN13(ByVal Numero As String) As String
        Dim Par, ImPar, Pos, Posicao As Integer

        Par = 0
        ImPar = 0

        ' Pads to 12 digits with leading zeros, for example "123" becomes "000000000123";
        ' non-numeric input makes CLng throw, and longer input keeps only its first 12 digits in
        ' the loop.
        Numero = Format(CLng(Numero), "000000000000")

        ' Odd positions carry weight 1 and even positions weight 3, as in EAN-13. For
        ' "789100000001" the odd digits 7,9,0,0,0,0 sum to 16 and the even digits 8,1,0,0,0,1 sum
        ' to 10, which becomes 30.
        For Posicao = 1 To 12
            If Posicao Mod 2 = 0 Then
                'Para posições pares (2,4,6,8,10,12)
                ImPar = ImPar + Mid(Numero, Posicao, 1)
            Else
                'Para posições impares (1,3,5,7,9,11)
                Par = Par + Mid(Numero, Posicao, 1)
            End If
        Next Posicao

        'Multiplica soma de posições pares por 3
        ImPar = ImPar * 3

        'Pego o último dígito da soma dos ímpares e pares
        Pos = Par + ImPar
        ' In the example, 16 + 30 = 46 and 46 mod 10 = 6, so the check digit is 10 - 6 = 4.
        Pos = Pos Mod 10

        CalculaEAN13 = CONST_LIMITEDIGITO - Pos

        ' A sum already ending in 0 would give 10, so it is folded back to the single digit 0.
        If CalculaEAN13 = CONST_LIMITEDIGITO Then
            CalculaEAN13 = 0
        End If

    End Function

End Class
