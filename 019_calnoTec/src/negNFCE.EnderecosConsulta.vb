' Computes check digits for 14-digit (DUN-14) and 8-digit (EAN-8) barcode numbers, and maps a
' state code plus NFC-e environment to that state's consultation addresses. Both digit routines
' zero-pad the input, weight odd positions by 3 and even positions by 1, and return the distance
' from the weighted sum up to the next multiple of ten through the ByRef Digito. The two lookup
' functions pick between a production table and a second table used for any other environment
' value. Unlisted states fall back to the RS address. The methods share no state and can be called
' in any order.
Imports System.IO.File
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports NFE
Imports NFE.XMLs
Imports NFE.Comunicacao
Imports NFE.ICMS
Imports sa_log_AtendimentoCliente.modAtendimentoCliente
Imports System.Web
Imports Newtonsoft.Json
Imports Danfe

Partial Public Class negNFCE

    ''' --------------------------------------------------------------------------------
    '''	<summary>
    '''     Calcula o código de barras no padrão DUN-14 
    '''	</summary>
    ''' 	<param name="Numero">Numeração se entrada do código de barras, sem o digito.</param>
    ''' 	<param name="Digito">Retornará o Digito do código de barras para anexação ao mesmo.</param>
    ''' --------------------------------------------------------------------------------
    Private Sub CalculaDUN14(ByRef Numero As String, ByRef Digito As Integer)
        ' lIntPar sums the digits at even positions and lIntImp the digits at odd positions. Both
        ' start at zero for each call.
        Dim lIntPar As Integer
        Dim lIntImp As Integer
        Dim lIntTot As Integer
        Dim lIntRes As Integer

        Dim lStrNumero As String

        lIntPar = 0
        lIntImp = 0

        ' CLng throws on non-numeric text. The thirteen-zero format left-pads short numbers to 13
        ' characters, so "1" becomes "0000000000001". A value longer than 13 digits is not cut
        ' down, so the loop below reads only its first 13 characters. Numero itself is only read
        ' here, even though it is passed ByRef.
        lStrNumero = Format(CLng(Numero), String.Format("{0}", New String("0", 13)))

        For lInt As Integer = 1 To 13
            If lInt Mod 2 = 0 Then
                ' Mid returns a one-character string, which VB converts to a number implicitly in
                ' this addition.
                lIntPar = lIntPar + Mid(lStrNumero, lInt, 1)
            Else
                lIntImp = lIntImp + Mid(lStrNumero, lInt, 1)
            End If
        Next

        ' Odd positions 1, 3, …, 13 carry weight 3; even positions carry weight 1.
        lIntImp = lIntImp * 3

        lIntTot = lIntPar + lIntImp

        lIntRes = lIntTot Mod 10

        ' For "0000000000001" the only non-zero digit is at odd position 13, so the total is 1×3 =
        ' 3, the remainder is 3 and the digit is 10 − 3 = 7.
        Digito = 10 - lIntRes

        ' When the total is already a multiple of ten, 10 − 0 would give 10, so it is folded to 0
        ' to keep the result a single digit.
        If Digito = 10 Then
            Digito = 0
        End If
    End Sub
    ''' --------------------------------------------------------------------------------
    '''	<summary>
    '''     Calcula o código de barras no padrão EAN-8
    '''	</summary>
    '''	<remarks>
    '''     Não é calculado dígito verificador para código de produção interna, mas pode ser adicionado.
    '''     Método que faz o cálculo do dígito verificador de 1 a 7 numerais para formar o código de barras
    ''' </remarks>
    ''' 	<param name="Numero">Numeração se entrada do código de barras, sem o digito.</param>
    ''' 	<param name="Digito">Retornará o Digito do código de barras para anexação ao mesmo.</param>
    ''' --------------------------------------------------------------------------------
    Private Sub CalculaEAN8(ByRef Numero As String, ByRef Digito As Integer)
        Dim lIntPar As Integer
        Dim lIntImp As Integer
        Dim lIntTot As Integer
        Dim lIntRes As Integer

        Dim lStrNumero As String

        lIntPar = 0
        lIntImp = 0

        ' The input is padded to 7 characters, the data part of an 8-digit code. For example,
        ' "1234567" stays as it is.
        lStrNumero = Format(CLng(Numero), String.Format("{0}", New String("0", 7)))

        ' The loop runs backwards, but the order of visits does not change the sums; position
        ' parity alone decides the weight.
        For lInt As Integer = 7 To 1 Step -1
            If lInt Mod 2 = 0 Then
                lIntPar = lIntPar + Mid(lStrNumero, lInt, 1)
            Else
                lIntImp = lIntImp + Mid(lStrNumero, lInt, 1)
            End If
        Next

        lIntImp = lIntImp * 3

        lIntTot = lIntPar + lIntImp

        lIntRes = lIntTot Mod 10

        ' For "1234567" the odd positions hold 1+3+5+7 = 16, which times 3 is 48. The even
        ' positions hold 2+4+6 = 12, so the total is 60 and the remainder is 0. That gives 10,
        ' which the check below turns into 0.
        Digito = 10 - lIntRes

        If Digito = 10 Then
            Digito = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns the base address for the QRCode consultation link of the given state. Every entry
    ''' ends in "?", so query parameters can be appended directly to the result.
    ''' </summary>
    Private Function fnBuscaEnderecoConsultaQRCode(p_strUF As String, p_enmAmbiente As Configuracao.enm_AmbienteNFCE) As String
        Try
            Dim strEndereco As String = ""

            ' Only Producao selects the first table; any other enm_AmbienteNFCE value uses the
            ' homologation table.
            If p_enmAmbiente = Configuracao.enm_AmbienteNFCE.Producao Then
                ' The code is trimmed and upper-cased before matching, so " ce " matches "CE". A
                ' Nothing p_strUF fails here with a NullReferenceException.
                Select Case p_strUF.Trim.ToUpper
                    Case "AC"
                        strEndereco = "http://www.sefaznet.ac.gov.br/nfe?"
                    Case "AM"
                        strEndereco = "http://sistemas.sefaz.am.gov.br/nfceweb/consultarNFCe.jsp?"
                    Case "MA"
                        strEndereco = "http://www.nfce.sefaz.ma.gov.br/portal/consultarNFCe.jsp?"
                    Case "MT"
                        strEndereco = "http://www.sefaz.mt.gov.br/nfce/consultanfce?"
                    Case "PI"
                        strEndereco = "http://webas.sefaz.pi.gov.br/nfceweb/consultarNFCe.jsf?"
                    Case "RN"
                        strEndereco = "http://nfce.set.rn.gov.br/consultarNFCe.aspx?"
                    Case "RS"
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx?"
                    Case "PB"
                        strEndereco = "http://www.receita.pb.gov.br/nfce?"
                    Case "SE"
                        strEndereco = "http://www.nfe.se.gov.br/portal/consultarNFCe.jsp?"
                    Case "AL"
                        strEndereco = "http://nfce.sefaz.al.gov.br/QRCode/consultarNFCe.jsp?"
                    Case "PE"
                        strEndereco = "http://nfce.sefaz.pe.gov.br/nfce/consulta?"
                    Case "CE"
                        strEndereco = "http://nfce.sefaz.ce.gov.br/pages/ShowNFCe.html?"
                    ' Any state not listed, including an empty string, gets the RS address.
                    Case Else
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx?"

                End Select
            Else
                ' RN, RS and AL return the same address as in production; the other listed states
                ' have separate homologation hosts or paths.
                Select Case p_strUF.Trim.ToUpper
                    Case "AC"
                        strEndereco = "http://hml.sefaznet.ac.gov.br/nfce?"
                    Case "AM"
                        strEndereco = "http://homnfce.sefaz.am.gov.br/nfceweb/consultarNFCe.jsp?"
                    Case "MA"
                        strEndereco = "http://www.hom.nfce.sefaz.ma.gov.br/portal/consultarNFCe.jsp?"
                    Case "MT"
                        strEndereco = "http://homologacao.sefaz.mt.gov.br/nfce/consultanfce?"
                    Case "PI"
                        strEndereco = "http://webas.sefaz.pi.gov.br/nfceweb-homologacao/consultarNFCe.jsf?"
                    Case "RN"
                        strEndereco = "http://nfce.set.rn.gov.br/consultarNFCe.aspx?"
                    Case "RS"
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx?"
                    Case "PB"
                        strEndereco = "http://www.receita.pb.gov.br/nfcehom?"
                    Case "SE"
                        strEndereco = "http://www.hom.nfe.se.gov.br/portal/consultarNFCe.jsp?"
                    Case "AL"
                        strEndereco = "http://nfce.sefaz.al.gov.br/QRCode/consultarNFCe.jsp?"
                    Case "PE"
                        strEndereco = "http://nfcehomolog.sefaz.pe.gov.br/nfce/consulta?"
                    Case "CE"
                        strEndereco = "http://nfceh.sefaz.ce.gov.br/pages/ShowNFCe.html?"
                    Case Else
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx?"

                End Select
            End If

            Return strEndereco

        Catch ex As Exception
            ' Throw with no argument rethrows the exception with its original stack trace, so the
            ' Try block adds no handling.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns the web consultation page for the state, without the trailing "?". It uses the same
    ''' environment split and Trim/ToUpper matching as fnBuscaEnderecoConsultaQRCode, but its table
    ''' is shorter.
    ''' </summary>
    Private Function fnBuscaEnderecoConsultaWeb(p_strUF As String, p_enmAmbiente As Configuracao.enm_AmbienteNFCE) As String
        Try
            Dim strEndereco As String = ""

            If p_enmAmbiente = Configuracao.enm_AmbienteNFCE.Producao Then
                Select Case p_strUF.Trim.ToUpper
                    Case "AC"
                        strEndereco = "http://www.sefaznet.ac.gov.br/nfe/consulta.xhtml"
                    Case "AM"
                        strEndereco = "http://portalnfce.sefaz.am.gov.br/consumidor/consulte-sua-nota/"
                    Case "MA"
                        strEndereco = "http://www.nfce.sefaz.ma.gov.br/portal/consultarNFCe.jsp"
                    Case "MT"
                        strEndereco = "http://www.sefaz.mt.gov.br/nfce/consultanfce"
                    Case "PI"
                        strEndereco = "http://webas.sefaz.pi.gov.br/nfceweb/consultarNFCe.jsf"
                    Case "RN"
                        strEndereco = "http://nfce.set.rn.gov.br/consultarNFCe.aspx"
                    Case "RS"
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx"
                    Case "PB"
                        strEndereco = "http://www.receita.pb.gov.br/nfce"
                    Case "SE"
                        strEndereco = "http://www.nfe.se.gov.br/portal/portalNoticias.jsp"
                    Case "PE"
                        strEndereco = "http://nfce.sefaz.pe.gov.br/nfce-web/consultarNFCe"
                    ' AL and CE have no case in this table, so here they get the RS address, even
                    ' though the QRCode table lists them.
                    Case Else
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx"

                End Select
            Else
                Select Case p_strUF.Trim.ToUpper
                    Case "AC"
                        strEndereco = "http://hml.sefaznet.ac.gov.br/nfce"
                    Case "AM"
                        ' AM, RN, RS and SE return the same page in both environments.
                        strEndereco = "http://portalnfce.sefaz.am.gov.br/consumidor/consulte-sua-nota/"
                    Case "MA"
                        strEndereco = "http://www.hom.nfce.sefaz.ma.gov.br/portal/consultarNFCe.jsp"
                    Case "MT"
                        strEndereco = "http://homologacao.sefaz.mt.gov.br/nfce/consultanfce"
                    Case "PI"
                        strEndereco = "http://webas.sefaz.pi.gov.br/nfceweb-homologacao/consultarNFCe.jsf"
                    Case "RN"
                        strEndereco = "http://nfce.set.rn.gov.br/consultarNFCe.aspx"
                    Case "RS"
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx"
                    Case "PB"
                        strEndereco = "http://www.receita.pb.gov.br/nfcehom"
                    Case "SE"
                        strEndereco = "http://www.nfe.se.gov.br/portal/portalNoticias.jsp"
                    Case "PE"
                        strEndereco = "http://nfcehomolog.sefaz.pe.gov.br/nfce-web/consultarNFCe"
                    Case Else
                        strEndereco = "https://www.sefaz.rs.gov.br/NFCE/NFCE-COM.aspx"

                End Select
            End If

            Return strEndereco

        Catch ex As Exception
            Throw
        End Try

    End Function


End Class
