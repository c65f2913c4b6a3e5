' Builds the QR-code link for an NFC-e, queries an authorization result by receipt number, and
' prepares the web-service client for each NF-e method. The QR link is a SEFAZ address followed by
' a pipe-separated parameter list. That list ends in an upper-cased SHA-1 taken over the same list
' with the CSC secret appended in place of the hash. The receipt query sends a consReciNFe request
' through fnExecutarWebService and returns the request and the reply together in one RETORNO
' document. The class fields strVersao, strUF and strContingencia are shared state: they choose
' the layout version and the endpoint address. Each method's proxy is kept in its own field.
Imports System.Text
Imports System.Math
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Xml.Linq

Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes.NegLog
Imports sa_log_Documento.NegLogDoc
Imports System.Linq
Imports NFE.clsEnderecosNFE


Imports System.Net.HttpWebRequest



Partial Public Class NegNFE


    ''' <summary>
    ''' Returns the address plus "p=" plus the parameter list. When p_blnContingencia is False the
    ''' list is only key|2|environment|token|hash. When it is True, the day of issue, the total
    ''' value and the signature digest in hex are added before the token. Any exception is rethrown
    ''' to the caller.
    ''' </summary>
    Private Function fnMontaQrCode(ByVal p_strEnderecoSEFAZQRCode As String, ByVal p_strCSC As String, ByVal p_strAmbiente As String, ByVal p_strChave As String, ByVal p_xmlNFCE As XDocument, ByVal p_blnContingencia As Boolean) As String
        Try
            If p_blnContingencia = False Then
                'Contingencia online

                Dim xmlNFCE As XDocument = XDocument.Parse(p_xmlNFCE.ToString().Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", "").Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", ""))

                ' Trim drops stray spaces from the configured address, which must already end so
                ' that "p=" can follow it directly.
                Dim strURLQRCode As String = p_strEnderecoSEFAZQRCode.Trim() & "p="
                Dim strChave As String = p_strChave
                ' Layout "2" is written into both the hashed text and the URL, so the two must
                ' stay equal.
                Dim strVersao As String = "2"
                Dim strDestinatario As String
                Dim strDL_Valor As String
                Dim strDL_DigVal As String
                Dim strHexa As String
                Dim strURLQRCode_Ass As String

                Dim strAmbiente As String = p_strAmbiente
                strAmbiente = p_strAmbiente


                If xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.Value IsNot Nothing Then
                    If xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value IsNot Nothing Then
                        strDestinatario = "&cDest=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value
                    ElseIf xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CPF>.Value IsNot Nothing Then
                        strDestinatario = "&cDest=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CPF>.Value
                    Else
                        strDestinatario = "&cDest=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<idEstrangeiro>.Value
                    End If
                End If

                strDL_Valor = "&vNF=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value
                Dim icmsTotal As String = "&vICMS=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vICMS>.Value
                strDL_DigVal = "&dhEmi=" & fnByteToStringHex(System.Text.Encoding.ASCII.GetBytes(xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value))
                strHexa = "&digVal=" & fnByteToStringHex(System.Text.Encoding.ASCII.GetBytes(xmlNFCE.<enviNFe>.<NFe>.<Signature>.<SignedInfo>.<Reference>.<DigestValue>.Value))


                ' CSC is either "id;secret" or just "secret". With one part the id becomes "1",
                ' and Last returns that same single part as the secret. With two or more parts the
                ' first is the id and the last is the secret; any middle parts are ignored. For
                ' example, "3;XYZ" gives idToken "3", and the hashed text ends in "|3XYZ".
                Dim arrayCSC As List(Of String) = p_strCSC.Split(";"c).ToList
                Dim token As String
                If arrayCSC.Count > 1 Then
                    token = "&cIdToken=" & arrayCSC.First.PadLeft(6, "0"c)
                End If

                Dim idToken As String = arrayCSC.First
                If arrayCSC.Count = 1 Then
                    idToken = "1"
                Else
                    idToken = arrayCSC.First
                End If

                ' The secret is joined straight onto idToken with no separator, and it appears
                ' only in the hashed text, never in the URL.
                Dim strHashQRCODESHA1 = strChave & "|" & strVersao & "|" & strAmbiente & "|" & idToken & arrayCSC.Last()

                Dim strHashSHA1 As String = fnHashSHA1(strHashQRCODESHA1).ToUpper()

                ' The visible parameters repeat the hashed ones but end with "|" and the hash
                ' instead of the secret, e.g. key|2|1|3|HASH.
                strURLQRCode_Ass = strChave & "|" & strVersao & "|" & strAmbiente & "|" & idToken & "|" & strHashSHA1

                strURLQRCode = strURLQRCode & strURLQRCode_Ass
                Return strURLQRCode

            Else
                'Contingencia offline

                Dim xmlNFCE As XDocument = XDocument.Parse(p_xmlNFCE.ToString().Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", "").Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", ""))

                Dim strURLQRCode As String = p_strEnderecoSEFAZQRCode.Trim() & "p="
                Dim strChave As String = p_strChave
                Dim strVersao As String = "2"
                Dim strDestinatario As String
                Dim strDL_Valor As String
                Dim strDL_DigVal As String
                Dim strHexa As String
                Dim strURLQRCode_Ass As String

                Dim strAmbiente As String = p_strAmbiente
                strAmbiente = p_strAmbiente


                If xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.Value IsNot Nothing Then
                    If xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value IsNot Nothing Then
                        strDestinatario = "&cDest=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value
                    ElseIf xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CPF>.Value IsNot Nothing Then
                        strDestinatario = "&cDest=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<CPF>.Value
                    Else
                        strDestinatario = "&cDest=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<dest>.<idEstrangeiro>.Value
                    End If
                End If

                ' In this branch vNF is used as raw text, with no "&vNF=" prefix, because it goes
                ' into the pipe list.
                strDL_Valor = xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value
                Dim icmsTotal As String = "&vICMS=" & xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vICMS>.Value
                ' Only the day of the month of the issue timestamp is used. Parsing with the
                ' invariant culture keeps the result independent of the machine's locale, and a
                ' timestamp that cannot be parsed throws.
                strDL_DigVal = DateTimeOffset.Parse(xmlNFCE.<enviNFe>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value, System.Globalization.CultureInfo.InvariantCulture).Day.ToString
                ' The signature's DigestValue text is turned into ASCII bytes, passed through
                ' fnByteToStringHex and lower-cased. The hash therefore depends on the exact
                ' signed digest, and a document without a Signature has no DigestValue to use
                ' here.
                strHexa = fnByteToStringHex(System.Text.Encoding.ASCII.GetBytes(xmlNFCE.<enviNFe>.<NFe>.<Signature>.<SignedInfo>.<Reference>.<DigestValue>.Value)).ToLower()


                Dim arrayCSC As List(Of String) = p_strCSC.Split(";"c).ToList
                Dim token As String
                If arrayCSC.Count > 1 Then
                    token = "&cIdToken=" & arrayCSC.First.PadLeft(6, "0"c)
                End If

                Dim idToken As String = arrayCSC.First
                If arrayCSC.Count = 1 Then
                    idToken = "1"
                Else
                    idToken = arrayCSC.First
                End If
                ' A one-digit day is padded: day 5 becomes "05". Days 10 to 31 already have two
                ' characters.
                If strDL_DigVal.Trim.Count = 1 Then strDL_DigVal = strDL_DigVal.PadLeft(2, "0"c)

                ' Hashed text: key|2|environment|day|vNF|digest hex|idToken followed directly by
                ' the secret.
                Dim strHashQRCODESHA1 = strChave & "|" & strVersao & "|" & strAmbiente & "|" & strDL_DigVal & "|" & strDL_Valor & "|" & strHexa & "|" & idToken & arrayCSC.Last()

                Dim strHashSHA1 As String = fnHashSHA1(strHashQRCODESHA1).ToUpper()

                ' Same fields in the same order, with "|" and the hash taking the place of the
                ' secret.
                strURLQRCode_Ass = strChave & "|" & strVersao & "|" & strAmbiente & "|" & strDL_DigVal & "|" & strDL_Valor & "|" & strHexa & "|" & idToken & "|" & strHashSHA1

                strURLQRCode = strURLQRCode & strURLQRCode_Ass
                Return strURLQRCode
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Reads the receipt number and environment type from ENTRADA, sends a consReciNFe as
    ''' NFeRetAutorizacao, and wraps the request and the reply in RETORNO. SITUACAO "00" and the
    ''' success message are set whenever the call returns without throwing; the reply's own status
    ''' is not checked here. Failures are logged under the configured user and rethrown, so callers
    ''' get either a full RETORNO or an exception.
    ''' </summary>
    Private Function fnNFeRetAutorizacao(ByVal pEntradaXml As XDocument, ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument
        Dim retorno As XDocument

        Try
            ' If NRECIBO or TPAMBIENTE is missing, Value is Nothing and the Trim calls below
            ' throw, which leads to the catch.
            Dim strRecibo As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NRECIBO>.Value
            Dim strCodUf As String = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value
            Dim strAmbiente As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<TPAMBIENTE>.Value
            Dim consReciNFe As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
            Dim consRec = consReciNFe
            ' versao comes from the field strVersao, the same value sbInicializaEndPoint uses to
            ' pick the address, so the layout version and the endpoint agree.
            consRec.Add(
            New XElement(XName.Get("consReciNFe", "http://www.portalfiscal.inf.br/nfe"),
                New XAttribute("xmlns", "http://www.portalfiscal.inf.br/nfe"),
                New XAttribute("versao", strVersao.Trim),
                New XElement(XName.Get("tpAmb", "http://www.portalfiscal.inf.br/nfe"),
                strAmbiente.Trim
                ),
        New XElement(XName.Get("nRec", "http://www.portalfiscal.inf.br/nfe"),
                strRecibo.Trim
            )
        )
            )

            ' The XDocument copy constructor makes a separate copy, and this copy is both sent and
            ' stored under XMLENVIO.
            Dim xmlNFeRet = New XDocument(consReciNFe)

            Dim retWS As XDocument = fnExecutarWebService(xmlNFeRet, NegGeral.enm_MetodoNfe.NFeRetAutorizacao)

            retorno = New XDocument(
                New XElement("RETORNO",
                    New XElement("XMLENVIO", ""),
                            New XElement("RETORNOSEFAZ", ""),
                            New XElement("SITUACAO", "00"),
                        New XElement("MENSAGEM", "Operacao concluida com sucesso.")
                            )
                )

            ' The root of the request is placed under XMLENVIO and the root of the SEFAZ reply
            ' under RETORNOSEFAZ, beside their empty placeholder text.
            retorno.<RETORNO>.<XMLENVIO>.First.Add(xmlNFeRet.Elements)
            retorno.<RETORNO>.<RETORNOSEFAZ>.First.Add(retWS.Elements)


        Catch ex As Exception
            sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Looks up the address from strUF, the environment, the method, strVersao and strContingencia.
    ''' It then creates the matching proxy, points it at that address and keeps it in its field.
    ''' Each proxy gets a timeout of 600000 ms, which is ten minutes. Calling again for the same
    ''' method replaces the earlier proxy.
    ''' </summary>
    Private Sub sbInicializaEndPoint(ByVal p_enmMetodo As NegGeral.enm_MetodoNfe, ByVal p_enmAmbiente As NegGeral.enm_AmbienteNfe)
        Dim strEnderecoWS As String

        Try
            'Cancelamento e carta de correção devem ser executadas pela recepção evento da versão 4
            If p_enmMetodo <> NegGeral.enm_MetodoNfe.Cancelamento And p_enmMetodo <> NegGeral.enm_MetodoNfe.NFeCartaCorrecao Then
                strEnderecoWS = objEnderecos(strUF, p_enmAmbiente, p_enmMetodo.ToString(), strVersao, strContingencia)
                ' The log records every input of the lookup, so a wrong address can be traced to
                ' its UF, environment, version or contingency value.
                sbGravaLog("", "Endereço Url:" & strEnderecoWS & "   ;UF: " & strUF & "   Ambiente: " & p_enmAmbiente & "   EnumMetodo:" & p_enmMetodo.ToString() & "   Versao: " & Me.strVersao & "   Contingencia:" & Me.strContingencia, "", "NFE", "sbInicializaEndPoint")
            Else
                ' Cancelamento and NFeCartaCorrecao are looked up as "RecepcaoEvento" and share
                ' the event proxy below.
                strEnderecoWS = objEnderecos(strUF, p_enmAmbiente, "RecepcaoEvento", strVersao, strContingencia)
                sbGravaLog("", "Endereço Url:" & strEnderecoWS & "   ;UF: " & strUF & "   Ambiente: " & p_enmAmbiente & "   EnumMetodo: RecepcaoEvento       Versao: " & Me.strVersao & "   Contingencia:" & Me.strContingencia, "", "NFE", "sbInicializaEndPoint")
            End If

            Select Case p_enmMetodo

                ' Three methods share the objNfeRecepcaoEvento4 field, so whichever was
                ' initialized last defines its URL.
                Case NegGeral.enm_MetodoNfe.RecepcaoEvento, NegGeral.enm_MetodoNfe.Cancelamento, NegGeral.enm_MetodoNfe.NFeCartaCorrecao
                    objNfeRecepcaoEvento4 = New RecepcaoEvento4.NFeRecepcaoEvento4

                    objNfeRecepcaoEvento4.Url = strEnderecoWS
                    objNfeRecepcaoEvento4.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NfeRecepcao
                    objNfeRecepcao = New wsNfeRecepcao.NfeRecepcao2()

                    objNfeRecepcao.Url = strEnderecoWS
                    objNfeRecepcao.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NfeRetRecepcao

                    objNfeRetRecepcao = New wsNfeRetRecepcao.NfeRetRecepcao2()
                    objNfeRetRecepcao.Url = strEnderecoWS
                    objNfeRetRecepcao.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NfeConsultaCadastro

                    objNfeConsultaCadastro = New wsNfeConsultaCadastro.CadConsultaCadastro2()
                    objNfeConsultaCadastro.Url = strEnderecoWS
                    objNfeConsultaCadastro.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NfeConsultaDest

                    objNfeConsultaDest = New wsNfeConsultaDest.NfeConsultaDest()
                    objNfeConsultaDest.Url = strEnderecoWS
                    objNfeConsultaDest.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NfeDownloadNF

                    objNfeDownloadNF = New wsNfeDownloadNF.NfeDownloadNF()
                    objNfeDownloadNF.Url = strEnderecoWS
                    objNfeDownloadNF.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NfeInutilizacao

                    objNfeInutilizacao4 = New nfeinutilizacao4.NFeInutilizacao4
                    objNfeInutilizacao4.Url = strEnderecoWS
                    objNfeInutilizacao4.Timeout = 600000


                Case NegGeral.enm_MetodoNfe.NfeConsultaProtocolo

                    objNfeConsultaProtocolo4 = New NfeConsulta4.NFeConsultaProtocolo4
                    objNfeConsultaProtocolo4.Url = strEnderecoWS
                    objNfeConsultaProtocolo4.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NfeStatusServico

                    objNfeStatusServico4 = New NfeStatusServico4.NFeStatusServico4
                    objNfeStatusServico4.Url = strEnderecoWS
                    objNfeStatusServico4.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NFeAutorizacao

                    objNfeAutorizacao4 = New NFeAutorizacao4.NFeAutorizacao4
                    objNfeAutorizacao4.Url = strEnderecoWS
                    objNfeAutorizacao4.Timeout = 600000

                Case NegGeral.enm_MetodoNfe.NFeRetAutorizacao

                    objNfeRetAutorizacao4 = New NFeRetAutorizacao4.NFeRetAutorizacao4
                    objNfeRetAutorizacao4.Url = strEnderecoWS
                    objNfeRetAutorizacao4.Timeout = 600000

                ' An unlisted method throws only after the address lookup and its log entry have
                ' run. The catch logs it again and rethrows.
                Case Else
                    Throw New Exception("Metodo não encontrado.")
            End Select
        Catch ex As Exception
            sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try

    End Sub

End Class
