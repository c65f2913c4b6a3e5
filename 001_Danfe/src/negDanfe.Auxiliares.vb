' Helper routines for the DANFE partial class. They save the electronic-invoice record for a
' document, query the service status, build the invoice access key with its mod-11 check digit,
' join phone numbers and compute EAN/DUN barcode check digits. fnCalculaDigitoChaveNFE assembles
' the key body and passes it to fnCalculaMOD11ChaveNFe, which returns either "00/" plus the digit
' or "99/" plus a message; the caller throws on anything that does not start with "00/".
' fnVerificaServico sends its request through NFE.NegNFE.fnExecutarNfe and reads the answer from
' the returned XML.
Option Explicit On

Imports sa_glo_FuncoesGlobais.Globais
Imports NFE.NegNFE
Imports sa_glo_Componentes.NegLog
Imports Configuracao
Imports System.Drawing.Printing


Partial Public Class negDanfe

    ''' <summary>
    ''' Builds a new record from the document's identifying fields (company, sequence, movement
    ''' type, series, number, emission date) and the status values passed in, then saves it with the
    ''' current Config company and user. The single p_intStatusSefaz value fills both Sttrrec and
    ''' Sttrok, Idlote takes the document's NumCupom, and every cancellation, contingency and e-mail
    ''' field is reset to "" or 0.
    ''' </summary>
    Private Function fnAtualizaTBDOCNFE(ByVal p_objDocumento As sa_log_Documento.basDocumentoExtendido,
                                        ByVal strNumeroRecebimento As String,
                                        ByVal p_strChaveNFE As String,
                                        ByVal p_strStatusNFE As String,
                                        ByVal p_intStatusSefaz As Integer,
                                        ByVal p_strDataNota As String,
                                        ByVal p_strHoraNota As String,
                                        ByVal p_strProtocoloOK As String,
                                        ByVal p_intCodErro As Integer,
                                        ByVal p_strMensagem As String) As sa_log_Documento.basNotaFiscalEletronicaDocumento
        Try
            Dim objDocumentoNFE As sa_log_Documento.basNotaFiscalEletronicaDocumento = Nothing
            Dim negDocumento As New sa_log_Documento.negNotaFiscalEletronicaDocumento(Config.Empresa, Config.Usuario)

            objDocumentoNFE = New sa_log_Documento.basNotaFiscalEletronicaDocumento With {
            .Empresa = p_objDocumento.Empresa,
            .Seq = p_objDocumento.Seq,
            .Tpmov = p_objDocumento.Tpmov,
            .Serienf = p_objDocumento.Serienf,
            .Numnf = p_objDocumento.Numnf,
            .Dtemdoc = p_objDocumento.Dtemdoc,
            .Sttrnfe = p_strStatusNFE,
            .Numnfe = p_strChaveNFE,
            .Datanfe = p_strDataNota,
            .Horanfe = p_strHoraNota,
            .Codverif = "",
            .Idlote = p_objDocumento.NumCupom,
            .Sttrrec = p_intStatusSefaz,
            .Numrec = strNumeroRecebimento,
            .Sttrok = p_intStatusSefaz,
            .Numprook = p_strProtocoloOK,
            .Sttrerro = p_intCodErro,
            .Msgerro = p_strMensagem,
            .Sttrcaninu = 0,
            .Nprocaninu = "",
            .Tipoemiss = 0,
            .Numnfscan = "",
            .Numnfnormal = "",
            .Numrps = "",
            .Emailenv = "",
            .Dataemail = "",
            .Horaemail = ""
        }

            ' The record is saved before it is returned, so the caller gets the same object that
            ' was just persisted.
            negDocumento.sbPersistir(objDocumentoNFE)

            Return objDocumentoNFE

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Function fnVerificaServico(ByVal p_objEmpresa As sa_cad_Empresa.basEmpresa) As Boolean

        Try
            Dim blnRetorno As Boolean = False

            ' The UF code and environment appear twice, once under DADOS/REG/NFE and again under
            ' AUXILIAR/REG. WEBSERVICE takes the state abbreviation rather than the numeric code,
            ' and emission type "1", version "2.00" and contingency "NAO" are fixed.
            Dim xml As New XDocument(
                                    New XElement(XName.Get("ENTRADA"),
                                           New XElement(XName.Get("DADOS"),
                                               New XElement(XName.Get("REG"),
                                                   New XElement(XName.Get("NFE"),
                                                       New XElement(XName.Get("CODUF"), fnCodigoUF(p_objEmpresa.Uf)),
                                                       New XElement(XName.Get("TPAMBIENTE"), CInt(Config.IN_AmbienteNFCE))
                                                               )
                                                           )
                                                       ),
                                           New XElement(XName.Get("AUXILIAR"),
                                               New XElement(XName.Get("REG"),
                                                   New XElement(XName.Get("CODUF"), fnCodigoUF(p_objEmpresa.Uf)),
                                                   New XElement(XName.Get("OPERADOR"), Config.Usuario),
                                                   New XElement(XName.Get("TPAMBIENTE"), CInt(Config.IN_AmbienteNFCE)),
                                                   New XElement(XName.Get("WEBSERVICE"), p_objEmpresa.Uf),
                                                   New XElement(XName.Get("TPEMIS"), "1"),
                                                   New XElement(XName.Get("VERSAO"), "2.00"),
                                                   New XElement(XName.Get("CONTINGENCIA"), "NAO")
                                                       )
                                                  )
                                           )
                                    )

            Dim xmlDoc As XDocument = New NFE.NegNFE(Config.Empresa, Config.Usuario, True).fnExecutarNfe(xml, NFE.NegGeral.enm_MetodoNfe.NfeStatusServico)

            ' The result is True only when SITUACAO is "00" and cStat inside retConsStatServ
            ' (portalfiscal NFe namespace) is "107". Because of AndAlso, RETORNOSEFAZ is read only
            ' after SITUACAO is "00", so .First is never reached on a failed call.
            If xmlDoc.<RETORNO>.<SITUACAO>.Value = "00" AndAlso xmlDoc.<RETORNO>.<RETORNOSEFAZ>.First.Element(XName.Get("retConsStatServ", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("cStat", "http://www.portalfiscal.inf.br/nfe")).Value = "107" Then
                blnRetorno = True
            End If

            Return blnRetorno

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Concatenates UF code, date fragment, CNPJ, model, series, number, emission type and document
    ''' code in that order. It returns that body with the mod-11 digit appended, and any failure is
    ''' logged before it is rethrown.
    ''' </summary>
    Private Function fnCalculaDigitoChaveNFE(ByVal pCodUF As String,
                                             ByVal pDataEmissao As String,
                                             ByVal pCNPJ As String,
                                             ByVal pMODELO As String,
                                             ByVal pSerieNF As String,
                                             ByVal pNumeroNF As String,
                                             ByVal pTipoEmissao As String,
                                             ByVal pNumeroDoc As String) As String

        Try

            Dim sValores As String
            Dim strMsg As String

            sValores = pCodUF.Trim
            ' If any field is invalid, the last message built is thrown, so invalid input does not
            ' produce a key.
            If Val(pCodUF.Trim) = 0 Then
                strMsg = "99/Campo Código do UF  do Emitente com conteúdo invalido (" & pCodUF.Trim & ")"
            End If

            ' Takes characters 3 to 6 of the date string; for a yyyyMMdd value that is the last
            ' two year digits followed by the month.
            sValores += Mid(pDataEmissao, 3, 4)
            If pDataEmissao.Trim = "" Then
                strMsg = "99/Campo Data da Emissão do Documento com conteúdo invalido (" & Trim(pDataEmissao) & ")"
            End If

            ' The numeric value is zero-padded to 14 digits, so "1234" becomes "00000000001234".
            sValores += Format(Val(pCNPJ), "00000000000000")
            If pCNPJ.Trim = "" Then
                strMsg = "99/Campo CNPJ do Emitente com conteúdo invalido (" & Trim(pCNPJ) & ")"
            End If

            sValores += pMODELO.Trim
            If Val(pMODELO) = 0 Then
                strMsg = "99/Campo MODELO do Documento com conteúdo invalido (" & Val(pMODELO) & ")"
            End If
            ' Only UF, date, CNPJ and model are checked here; the remaining parts are padded or
            ' cut to length instead of checked.
            If strMsg <> "" Then
                Throw New Exception(strMsg)
            End If


            ' PadLeft then Right fixes the width at 3: "1" becomes "001" and "1234" keeps only
            ' "234". Number (9) and document code (8) use the same pattern below.
            sValores += Microsoft.VisualBasic.Right(Trim$(pSerieNF).PadLeft(3, "0"), 3)
            sValores += Microsoft.VisualBasic.Right(Trim$(pNumeroNF).PadLeft(9, "0"), 9)


            sValores += pTipoEmissao.Trim

            sValores += Microsoft.VisualBasic.Right(Trim$(pNumeroDoc).PadLeft(8, "0"), 8)

            Dim sCalculaMODMOD11ChaveNFE As String

            sCalculaMODMOD11ChaveNFE = CStr(fnCalculaMOD11ChaveNFe(Trim(sValores)))
            ' The mod-11 routine reports problems such as a wrong length through a "99/" string
            ' rather than an exception, so the prefix is turned into one here.
            If Not sCalculaMODMOD11ChaveNFE.StartsWith("00/") Then
                Throw New Exception(sCalculaMODMOD11ChaveNFE)
            End If

            ' Characters 4 onward of "00/d" hold the digit, and it is always 0 to 9, so one
            ' character is enough.
            fnCalculaDigitoChaveNFE = sValores & Mid(sCalculaMODMOD11ChaveNFE, 4, 1)

        Catch ex As Exception
            sbGravaLog(Config.Usuario, "ERRO : " & ex.Message & " - " & ex.Source.ToString & " - " & ex.StackTrace.ToString, "", "NegNotaFiscalComercio", "fnCalculaDigitoChaveNFE", True, 0)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The DDD, when present, is padded to two characters and passed through fnRetiraMascara, then
    ''' the trimmed Telefone1 is appended the same way. An empty DDD yields the phone alone.
    ''' </summary>
    Private Function fnFormataTelefone(ByVal p_objEmpresa As sa_cad_Empresa.basEmpresa) As String
        Try
            Dim strTelefone As String = ""

            If p_objEmpresa.Ddd1 <> "" Then
                strTelefone = fnRetiraMascara(p_objEmpresa.Ddd1.PadLeft(2, "0"))
            End If

            strTelefone &= fnRetiraMascara(p_objEmpresa.Telefone1.Trim)

            Return strTelefone

        Catch ex As Exception

            Throw

        End Try

    End Function

    ''' <summary>
    ''' Same joining as the company overload, using the client's Ddd1 and Telefone1.
    ''' </summary>
    Private Function fnFormataTelefone(ByVal p_objCliente As sa_cad_Cliente.basCliente) As String

        Try
            Dim strTelefone As String = ""

            If p_objCliente.Ddd1 <> "" Then
                strTelefone = fnRetiraMascara(p_objCliente.Ddd1.PadLeft(2, "0"))
            End If

            strTelefone &= fnRetiraMascara(p_objCliente.Telefone1.Trim)

            Return strTelefone

        Catch ex As Exception

            Throw

        End Try

    End Function
    ''' <summary>
    ''' Odd positions are summed as is and even positions are tripled; the digit is (10 - total mod
    ''' 10), with 10 becoming 0. For "400638133393": odd positions give 20, even positions 23 × 3 =
    ''' 69, the total is 89, and the digit is 10 - 9 = 1.
    ''' </summary>
    Private Function CalculaEAN13(ByVal Numero As String) As String

        Dim i, IC, IP, Soma, Digito As Integer
        Dim xNUM As String

        Soma = 0
        IC = 0
        IP = 0

        ' CLng throws on non-numeric input. A value longer than 12 digits is not cut, so only its
        ' first 12 characters are read.
        xNUM = Format$(CLng(Numero), "000000000000")

        For i = 1 To 12

            If i Mod 2 = 0 Then
                ' Integer plus String adds numerically here, so each character counts as its digit
                ' value.
                IP = CInt(IP + Mid(xNUM, i, 1))
            Else
                IC = CInt(IC + Mid(xNUM, i, 1))
            End If
        Next

        IP = IP * 3
        Soma = (IP + IC) Mod 10
        Digito = 10 - Soma
        If Digito = 10 Then Digito = 0

        CalculaEAN13 = CStr(Digito)


    End Function

    ''' <summary>
    ''' Weights are reversed from EAN-13: the odd positions of the 13 padded digits are tripled. The
    ''' result comes back through ByRef Digito, and Numero is left unchanged. For "1789123456789":
    ''' odd positions 34 × 3 = 102, even positions 36, total 138, digit 2.
    ''' </summary>
    Private Sub CalculaDUN14(ByRef Numero As String, ByRef Digito As Integer)

        Dim i, IC, IP, Soma As Integer
        Dim xNUM As String

        Soma = 0
        IC = 0
        IP = 0

        xNUM = Format$(CLng(Numero), "0000000000000")

        For i = 1 To 13

            If i Mod 2 = 0 Then
                IP = CInt(IP + Mid(xNUM, i, 1))
            Else
                IC = CInt(IC + Mid(xNUM, i, 1))
            End If
        Next

        IC = IC * 3
        Soma = (IP + IC) Mod 10
        Digito = 10 - Soma
        If Digito = 10 Then Digito = 0

    End Sub

    ''' <summary>
    ''' Runs over 7 padded digits from right to left, though the order does not change the sums; the
    ''' odd positions are tripled. For "1234567": 16 × 3 = 48 plus 12 gives 60, so 10 - 0 becomes 0.
    ''' </summary>
    Private Sub CalculaEAN8(ByRef Numero As String, ByRef Digito As Integer)

        Dim i, IC, IP, Soma As Integer
        Dim xNUM As String

        Soma = 0
        IC = 0
        IP = 0

        xNUM = Format$(CLng(Numero), "0000000")

        For i = 7 To 1 Step -1

            If i Mod 2 = 0 Then
                IP = CInt(IP + Mid(xNUM, i, 1))
            Else
                IC = CInt(IC + Mid(xNUM, i, 1))
            End If
        Next

        IC = IC * 3
        Soma = (IP + IC) Mod 10
        Digito = 10 - Soma
        If Digito = 10 Then Digito = 0

    End Sub

    ''' <summary>
    ''' Returns the digit inside a "00/" string instead of a number, and every call logs its input
    ''' first.
    ''' </summary>
    Private Function fnCalculaMOD11ChaveNFe(ByVal pNumero As String)


        Try

            sbGravaLog(Config.Usuario, "Inicio : " & pNumero, "", "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", False, 0)

            Dim Digito, i, T2, T3 As Integer
            Dim t_Digit As Long

            ' The length is checked on the trimmed value, and a wrong length gives a "99/" message
            ' instead of a throw.
            If Len(Trim$(pNumero)) <> 43 Then
                Return ("99/Erro MOD11(Numeros de caracteres diferente de 43)")
            End If


            T3 = Len(Trim$(pNumero))
            T2 = 2
            t_Digit = 0

            For i = T3 To 1 Step -1
                ' Weights run 2 to 9 starting from the rightmost character and wrap back to 2. Val
                ' makes a non-digit character count as 0.
                t_Digit = t_Digit + (Val(Mid$(pNumero, i, 1)) * T2)
                T2 = T2 + 1
                If T2 > 9 Then
                    T2 = 2
                End If
            Next
            ' A remainder of 0 or 1 gives 11 or 10, which becomes 0; a remainder of 5 gives 6.
            Digito = CInt(11 - (t_Digit Mod 11))
            If Digito >= 10 Then
                Digito = 0
            End If
            Return ("00/" & Digito)

        Catch ex As Exception
            sbGravaLog(Config.Usuario, "ERRO  : " & ex.Message & " - " & ex.Source.ToString & " - " & ex.StackTrace.ToString, "", "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", True, 0)
            Throw ex
        End Try


    End Function


End Class
