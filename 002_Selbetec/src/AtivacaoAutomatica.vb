''' <summary>
''' A form that runs a license activation round trip as soon as it loads and reports the outcome in
''' Cripto.Resposta. It picks one of a set of fixed passwords plus an 8-character random string,
''' turns them into substitution tables over 0–9/A–Z, encodes a line built from Cripto.ID, the
''' random string and a product prefix, and sends it with the CNPJ, date and version to a web
''' service. A reply that does not start with an error marker is decoded, split from its end into
''' ID, CNPJ, days and a two-digit field, and checked against Cripto before criador.criarArquivo is
''' called. All steps share the private fields, so geraSenha1 and geraSenha2 must run before
''' geraCodigo, and solicitaLiberacao before Liberacao.
''' </summary>
Public Class AtivacaoAutomatica

    Private senha1 As String
    Private senha2 As String
    ''' <summary>
    ''' Index of the fixed password chosen for senha1; geraCodigo also appends it to the request as
    ''' a letter (1 = "A").
    ''' </summary>
    Private NumSenha As Integer
    Private chave1 As String
    Private chave2 As String
    ''' <summary>
    ''' Trimmed lengths of senha1 and senha2 before repeated characters are removed; criaTabela
    ''' rotates the table by this many places.
    ''' </summary>
    Private lenSenha1 As Integer
    Private lensenha2 As Integer
    ''' <summary>
    ''' baseAlfa is the plain 0–9, A–Z order and auxAlfa the scrambled copy at the same indexes;
    ''' both are rebuilt by every criaTabela call.
    ''' </summary>
    Private baseAlfa() As String
    Private auxAlfa() As String
    Private linha As String
    ''' <summary>
    ''' Encoded request in groups of six characters separated by " - ".
    ''' </summary>
    Private linhaEnvio As String
    ''' <summary>
    ''' Holds the raw server reply, then is cut down and decoded in place by Liberacao and deCripto
    ''' before divideCampos reads it.
    ''' </summary>
    Private linhaRetorno As String
    Private retornoID As String
    Private retornoCNPJ As String
    Private retornoDias As Integer
    Private retornoPrevio As Integer
    ''' <summary>
    ''' Gate between the Liberacao steps; each step sets it to False on failure and the later steps
    ''' are skipped.
    ''' </summary>
    Private validaOk As Boolean
    ''' <summary>
    ''' 0 selects the primary service URL; any other value starts with the alternate one.
    ''' </summary>
    Private intWebservice As Integer

    Private Shared ReadOnly geradorSeguro As New System.Security.Cryptography.RNGCryptoServiceProvider

    Public Sub New()
        ' Esta chamada é necessária para o Windows Form Designer.
        Try
            InitializeComponent()
            intWebservice = 0
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The String argument is implicitly converted to Integer; a non-numeric value throws and is
    ''' rethrown to the caller.
    ''' </summary>
    Public Sub New(p_intWebService As String)
        Try
            InitializeComponent()
            intWebservice = p_intWebService
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub AtivacaoAutomatica_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Preset so that every path that does not reach a successful criarArquivo leaves this "11"
        ' result in place.
        Cripto.Resposta = "11 - Validação não efetuada"
        geraSenha1()
        geraSenha2()
        geraCodigo()
        linhaRetorno = solicitaLiberacao()
        ' Failed calls in solicitaLiberacao return text starting with "ERRO", so they take the
        ' "99" branch here too; both spellings of the "Atenção" prefix are tested because the
        ' comparison is case-sensitive.
        If Mid(linhaRetorno, 1, 4) <> "ERRO" And Mid(linhaRetorno, 1, 7) <> "Atenção" And Mid(linhaRetorno, 1, 7) <> "ATENÇÃO" Then

            Liberacao()

        Else
            Cripto.Resposta = "99 - " + linhaRetorno
        End If
        Close()
    End Sub

    Private Sub Liberacao()
        validaOk = True
        ' Removes the group separators and keeps at most 39 characters, the length divideCampos
        ' expects, e.g. "ABCDEF - GHIJKL" becomes "ABCDEFGHIJKL".
        linhaRetorno = Mid(Replace(linhaRetorno, " - ", ""), 1, 39)
        If linhaRetorno <> "" Then
            deCripto()
            If validaOk Then
                divideCampos()
                If validaOk Then
                    comparaDados()
                    If validaOk Then
                        ' Only a True result from criarArquivo turns the result into "00"; on
                        ' False the preset "11" stays.
                        If criador.criarArquivo(retornoDias, retornoPrevio) Then
                            Cripto.Resposta = "00 - Validação efetuada"
                            Close()
                        End If

                    End If

                End If
            End If
        End If
    End Sub


    Private Function solicitaLiberacao() As String

        Dim retorno As String
        Dim cnpj_limpo As String
        Dim webService As New WebServiceSegurancaTeste.serverServiceElroro
        Dim XMLenvio As String
        Dim fnHora As String
        ' The CNPJ is sent as digits only, with "/", "." and "-" removed.
        cnpj_limpo = Trim(Cripto.GCNPJ)
        cnpj_limpo = Replace(cnpj_limpo, "/", "")
        cnpj_limpo = Replace(cnpj_limpo, ".", "")
        cnpj_limpo = Replace(cnpj_limpo, "-", "")
        fnHora = Format(Now(), "dd/MM/yyyy")
        Try
            ' The XML is built by plain string concatenation, and the date is in dd/MM/yyyy form.
            XMLenvio = "<entrada><dados><reg><senha>" & Trim(linhaEnvio) & "</senha><cnpj>" & cnpj_limpo & "</cnpj><data>" & fnHora & "</data><Versao>" & fnVersao() & "</Versao></reg></dados></entrada>"

            Try
                If intWebservice = 0 Then
                    webService.Url = My.Settings.Selbetec_WebReference_server_ServiceElroro
                Else
                    webService.Url = My.Settings.Selbetec_WebReference_server_ServiceElroroAlternativo
                End If

                retorno = webService.ServiceElroro(XMLenvio, "ValidaSegurancaHTTP")
            Catch ex1 As Exception
                Try
                    webService.Url = My.Settings.Selbetec_WebReference_server_ServiceElroroAlternativo
                    retorno = webService.ServiceElroro(XMLenvio, "ValidaSegurancaHTTP")
                Catch ex2 As Exception
                    ' Both messages are kept; the "ERRO" prefix makes the Load handler treat this
                    ' as a failure.
                    retorno = "ERRO 1: " & ex1.Message & vbCrLf & "ERRO 2: " & ex2.Message & vbCrLf
                End Try
            End Try
        Catch ex0 As Exception
            retorno = "ERRO: " & ex0.Message
        End Try
        Return retorno
    End Function

    Private Function fnAleatorio(minimo As Integer, maximo As Integer) As Integer
        Dim bytes(3) As Byte
        geradorSeguro.GetBytes(bytes)
        ' Returns minimo up to maximo - 1, because the remainder is taken modulo (maximo -
        ' minimo); fnAleatorio(48, 57) gives 48..56. maximo must be greater than minimo, or the
        ' Mod divides by zero.
        Return minimo + CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maximo - minimo))
    End Function

    Private Sub geraSenha1()
        ' With the range rule of fnAleatorio this yields 1 to 25.
        NumSenha = fnAleatorio(1, 26)
        Select Case NumSenha
            Case Is = 1
                senha1 = "SENHA_PLACEHOLDER_01"
            Case Is = 2
                senha1 = "SENHA_PLACEHOLDER_02"
            Case Is = 3
                senha1 = "SENHA_PLACEHOLDER_03"
            Case Is = 4
                senha1 = "SENHA_PLACEHOLDER_04"
            Case Is = 5
                senha1 = "SENHA_PLACEHOLDER_05"
            Case Is = 6
                senha1 = "SENHA_PLACEHOLDER_06"
            Case Is = 7
                senha1 = "SENHA_PLACEHOLDER_07"
            Case Is = 8
                senha1 = "SENHA_PLACEHOLDER_08"
            Case Is = 9
                senha1 = "SENHA_PLACEHOLDER_09"
            Case Is = 10
                senha1 = "SENHA_PLACEHOLDER_10"
            Case Is = 11
                senha1 = "SENHA_PLACEHOLDER_11"
            Case Is = 12
                senha1 = "SENHA_PLACEHOLDER_12"
            Case Is = 13
                senha1 = "SENHA_PLACEHOLDER_13"
            Case Is = 14
                senha1 = "SENHA_PLACEHOLDER_14"
            Case Is = 15
                senha1 = "SENHA_PLACEHOLDER_15"
            Case Is = 16
                senha1 = "SENHA_PLACEHOLDER_16"
            Case Is = 17
                senha1 = "SENHA_PLACEHOLDER_17"
            Case Is = 18
                senha1 = "SENHA_PLACEHOLDER_18"
            Case Is = 19
                senha1 = "SENHA_PLACEHOLDER_19"
            Case Is = 20
                senha1 = "SENHA_PLACEHOLDER_20"
            Case Is = 21
                senha1 = "SENHA_PLACEHOLDER_21"
            Case Is = 22
                senha1 = "SENHA_PLACEHOLDER_22"
            Case Is = 23
                senha1 = "SENHA_PLACEHOLDER_23"
            Case Is = 24
                senha1 = "SENHA_PLACEHOLDER_24"
            Case Is = 25
                senha1 = "SENHA_PLACEHOLDER_25"
            Case Is = 26
                senha1 = "SENHA_PLACEHOLDER_26"
        End Select
    End Sub

    Private Sub geraSenha2()
        Dim int As Integer
        Dim intLetras As Integer
        Dim strSenha2 As String
        Dim int2 As Integer = 1
        strSenha2 = ""
        intLetras = 0
        Do
            ' int is 1..9; values 6..9 pick a digit from 48..56 ("0".."8"), and values 1..5 pick a
            ' letter from 65..89 ("A".."Y").
            int = fnAleatorio(1, 10)
            If int > 5 Then
                intLetras = fnAleatorio(48, 57)
            Else
                intLetras = fnAleatorio(65, 90)
            End If
            strSenha2 += Chr(intLetras)
            ' int2 starts at 1 and the loop stops after it passes 8, so exactly 8 characters are
            ' produced.
            int2 += 1
        Loop While int2 <= 8

        senha2 = strSenha2
    End Sub

    Private Sub geraCodigo()
        Dim rnd As New Random
        Dim str3Ran As String
        Dim linhaGeracao As String
        ' Only the characters 0–9 and A–Z are changed by criptografa; any other character in the
        ' ID or product prefix passes through unchanged.
        linha = Cripto.ID & senha2 & Mid(Cripto.GProduto, 1, 4)
        criptografa()
        ' rnd.Next(100, 999) gives 100..998, which is implicitly converted to a three-digit
        ' string.
        str3Ran = rnd.Next(100, 999)
        linhaGeracao = linha & Chr(NumSenha + 64) & str3Ran
        ' Splits into groups of six, with the remainder from position 31 onward; a 33-character
        ' line gives five groups of 6 and a last group of 3.
        linhaGeracao = Mid(linhaGeracao, 1, 6) & " - " & Mid(linhaGeracao, 7, 6) & " - " & Mid(linhaGeracao, 13, 6) & " - " & Mid(linhaGeracao, 19, 6) & " - " & Mid(linhaGeracao, 25, 6) & " - " & Mid(linhaGeracao, 31, Len(linhaGeracao))
        linhaEnvio = linhaGeracao
    End Sub
    ''' <summary>
    ''' Builds each key by dropping later repeats of every character and keeping the first ones,
    ''' e.g. "ABAC" becomes "ABC" while the stored length stays 4. The For bound is evaluated once,
    ''' at the start, on the untrimmed length.
    ''' </summary>
    Private Sub criaChave()
        Dim lin As String
        Dim str As String
        Dim int As Integer
        lin = Trim(senha1)
        lenSenha1 = Len(lin)
        For int = 1 To Len(lin) - 1
            str = Mid(lin, int, 1)
            lin = Mid(lin, 1, int) & Replace(Mid(lin, int + 1, Len(lin)), str, "")
        Next
        chave1 = lin
        lin = Trim(senha2)
        lensenha2 = Len(lin)
        For int = 1 To Len(lin) - 1
            str = Mid(lin, int, 1)
            lin = Mid(lin, 1, int) & Replace(Mid(lin, int + 1, Len(lin)), str, "")
        Next
        chave2 = lin
    End Sub

    Private Sub criaTabela(chave As String)
        defineTabelas()
        Dim str As String
        Dim int As Integer
        Dim int2 As Integer

        Dim ln As Integer
        ' A key matching neither stored key leaves ln at 0, so no rotation is done; if both keys
        ' are equal, the senha1 length is used.
        If chave = chave1 Then
            ln = lenSenha1
        ElseIf chave = chave2 Then
            ln = lensenha2
        End If

        ' Rotates auxAlfa left by ln places: ln = 2 turns "0123…Z" into "23…Z01".
        For int = 1 To ln
            str = auxAlfa(0)
            For int2 = 0 To (UBound(auxAlfa) - 1)
                auxAlfa(int2) = auxAlfa(int2 + 1)
            Next
            auxAlfa(UBound(auxAlfa)) = str
        Next

        ' Marks every table entry equal to a key character with "#".
        For int = 1 To Len(chave)
            str = Mid(chave, int, 1)
            For int2 = 0 To UBound(auxAlfa)
                If auxAlfa(int2) = str And auxAlfa(int2) <> "#" Then
                    auxAlfa(int2) = "#"
                End If
            Next
        Next

        ' Each pass carries every "#" toward the end, and Len(chave) passes compact the remaining
        ' characters to the front in their existing order.
        For int = 1 To Len(chave)
            For int2 = 0 To (UBound(auxAlfa) - 1)
                If auxAlfa(int2) = "#" Then
                    auxAlfa(int2) = auxAlfa(int2 + 1)
                    auxAlfa(int2 + 1) = "#"
                End If
            Next
        Next

        ' Writes the key into the last Len(chave) slots. With key "AB" and ln = 2 the table ends
        ' "…XYZ01AB", giving a permutation of the 36 symbols as long as every key character is in
        ' 0–9/A–Z.
        For int = 1 To Len(chave)
            auxAlfa(UBound(auxAlfa) - (Len(chave) - int)) = Mid(chave, int, 1)
        Next
    End Sub

    Private Sub defineTabelas()
        ReDim baseAlfa(35), auxAlfa(35)
        baseAlfa(0) = "0"
        baseAlfa(1) = "1"
        baseAlfa(2) = "2"
        baseAlfa(3) = "3"
        baseAlfa(4) = "4"
        baseAlfa(5) = "5"
        baseAlfa(6) = "6"
        baseAlfa(7) = "7"
        baseAlfa(8) = "8"
        baseAlfa(9) = "9"
        baseAlfa(10) = "A"
        baseAlfa(11) = "B"
        baseAlfa(12) = "C"
        baseAlfa(13) = "D"
        baseAlfa(14) = "E"
        baseAlfa(15) = "F"
        baseAlfa(16) = "G"
        baseAlfa(17) = "H"
        baseAlfa(18) = "I"
        baseAlfa(19) = "J"
        baseAlfa(20) = "K"
        baseAlfa(21) = "L"
        baseAlfa(22) = "M"
        baseAlfa(23) = "N"
        baseAlfa(24) = "O"
        baseAlfa(25) = "P"
        baseAlfa(26) = "Q"
        baseAlfa(27) = "R"
        baseAlfa(28) = "S"
        baseAlfa(29) = "T"
        baseAlfa(30) = "U"
        baseAlfa(31) = "V"
        baseAlfa(32) = "W"
        baseAlfa(33) = "X"
        baseAlfa(34) = "Y"
        baseAlfa(35) = "Z"
        auxAlfa(0) = "0"
        auxAlfa(1) = "1"
        auxAlfa(2) = "2"
        auxAlfa(3) = "3"
        auxAlfa(4) = "4"
        auxAlfa(5) = "5"
        auxAlfa(6) = "6"
        auxAlfa(7) = "7"
        auxAlfa(8) = "8"
        auxAlfa(9) = "9"
        auxAlfa(10) = "A"
        auxAlfa(11) = "B"
        auxAlfa(12) = "C"
        auxAlfa(13) = "D"
        auxAlfa(14) = "E"
        auxAlfa(15) = "F"
        auxAlfa(16) = "G"
        auxAlfa(17) = "H"
        auxAlfa(18) = "I"
        auxAlfa(19) = "J"
        auxAlfa(20) = "K"
        auxAlfa(21) = "L"
        auxAlfa(22) = "M"
        auxAlfa(23) = "N"
        auxAlfa(24) = "O"
        auxAlfa(25) = "P"
        auxAlfa(26) = "Q"
        auxAlfa(27) = "R"
        auxAlfa(28) = "S"
        auxAlfa(29) = "T"
        auxAlfa(30) = "U"
        auxAlfa(31) = "V"
        auxAlfa(32) = "W"
        auxAlfa(33) = "X"
        auxAlfa(34) = "Y"
        auxAlfa(35) = "Z"
    End Sub

    ''' <summary>
    ''' Maps each character of linha at baseAlfa index k to auxAlfa(k), using the table built from
    ''' senha1.
    ''' </summary>
    Private Sub criptografa()
        criaChave()
        criaTabela(chave1)
        Dim int2 As Integer
        Dim int As Integer
        For int = 1 To Len(linha)
            For int2 = 0 To UBound(baseAlfa)
                ' Exit For ensures that each position is replaced at most once.
                If Mid(linha, int, 1) = baseAlfa(int2) Then
                    Mid(linha, int, 1) = auxAlfa(int2)
                    Exit For
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Applies the reverse mapping (auxAlfa index k back to baseAlfa(k)) to the reply, but with the
    ''' table built from senha2, not senha1.
    ''' </summary>
    Private Sub deCripto()
        Try
            criaChave()
            criaTabela(chave2)

            Dim int2 As Integer
            Dim int As Integer
            For int = 1 To Len(linhaRetorno)
                For int2 = 0 To UBound(auxAlfa)
                    If Mid(linhaRetorno, int, 1) = auxAlfa(int2) Then
                        Mid(linhaRetorno, int, 1) = baseAlfa(int2)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            validaOk = False
            MsgBox("Codigo inválido", MsgBoxStyle.Critical, "Ativação")
        End Try

    End Sub
    ''' <summary>
    ''' Reads the fields from the end: for 39 characters, the ID is 1–20, the CNPJ 21–34, the days
    ''' 35–37 and the previous field 38–39. A reply shorter than 19 characters gives Mid a start
    ''' below 1, and non-numeric days or previous fields fail conversion; both throw and are
    ''' reported as invalid.
    ''' </summary>
    Private Sub divideCampos()
        Try
            Dim totCarac As Integer
            totCarac = Len(linhaRetorno)
            retornoPrevio = Mid(linhaRetorno, totCarac - 1, 2)
            retornoDias = Mid(linhaRetorno, totCarac - 4, 3)
            retornoCNPJ = Mid(linhaRetorno, totCarac - 18, 14)
            retornoCNPJ = Mid(retornoCNPJ, 1, 2) & "." & Mid(retornoCNPJ, 3, 3) & "." & Mid(retornoCNPJ, 6, 3) & "/" & Mid(retornoCNPJ, 9, 4) & "-" & Mid(retornoCNPJ, 13, 2)
            If Not ValidaCNPJ(retornoCNPJ) Then
                validaOk = False
                MsgBox("Código inválido", MsgBoxStyle.Critical, "Validador")
                Exit Sub
            Else
                retornoID = Mid(linhaRetorno, 1, totCarac - 19)
            End If
        Catch ex As Exception
            validaOk = False
            MsgBox("Código inválido", MsgBoxStyle.Critical, "Validador")
        End Try
    End Sub
    Private Sub comparaDados()
        validaOk = True
        ' Both checks always run, so each mismatch is logged separately before the single message
        ' box.
        If Cripto.ID.Trim.ToUpper <> retornoID.Trim.ToUpper Then
            sa_glo_Componentes.NegLog.sbGravaLog("Selbetec", "Dados Inválidos", "Dados inválidos: ID 1: " + Cripto.ID + " e ID 2: " + retornoID, "SelbeTec", "comparaDados", True, 0)
            validaOk = False
        End If
        ' CNPJs are compared as digits only, whatever formatting each side carries.
        If (Cripto.GCNPJ.Trim.Replace("/", "").Replace(".", "").Replace("-", "") <> retornoCNPJ.Trim.Replace("/", "").Replace(".", "").Replace("-", "")) Then
            sa_glo_Componentes.NegLog.sbGravaLog("Selbetec", "Dados Inválidos", "Dados inválidos: CNPJ 1: " + Cripto.GCNPJ + " e CNPJ 2: " + retornoCNPJ, "SelbeTec", "comparaDados", True, 0)
            validaOk = False
        End If
        If validaOk = False Then
            MsgBox("Dados Inválidos", MsgBoxStyle.Critical, "Ativador")
        End If
    End Sub

    Private Function ValidaCNPJ(ByVal CNPJ As String) As Boolean


        Try
            ' Expects the formatted 18-character form (00.000.000/0000-00); divideCampos builds
            ' that format before calling.
            If Len(CNPJ) <> 18 Then Return False


            Dim mult1, mult2 As String
            Dim soma As Integer
            Dim DV01 As Integer
            Dim DV02 As Integer
            mult1 = "543298765432"
            mult2 = "6543298765432"

            CNPJ = Replace(CNPJ, "/", "")
            CNPJ = Replace(CNPJ, ".", "")
            CNPJ = Replace(CNPJ, "-", "")

            ' Rejects an all-zero or non-numeric start.
            If Val(CNPJ) <= 0 Then
                Return False
            End If

            ' Converting a non-digit character to Integer throws, and the Catch turns that into
            ' False.
            DV01 = Mid(CNPJ, 13, 1)
            DV02 = Mid(CNPJ, 14, 1)

            CNPJ = Mid(CNPJ, 1, 12)

            soma = 0
            For i As Integer = 1 To 12
                soma = soma + (Val(Mid(CNPJ, i, 1)) * Val(Mid(mult1, i, 1)))
            Next
            ' Worked example: a weighted sum of 102 gives 102 Mod 11 = 3, so the check digit is 11
            ' - 3 = 8; a remainder of 0 or 1 gives the digit 0.
            soma = soma Mod 11
            If soma < 2 Then
                soma = 0
            Else
                soma = 11 - soma
            End If

            If soma <> Val(DV01) Then
                Return False
            End If

            ' The second digit is weighted over the 12 base digits plus the first check digit,
            ' using the 13 weights in mult2.
            CNPJ = CNPJ & DV01

            soma = 0
            For i As Integer = 1 To 13
                soma = soma + (Val(Mid(CNPJ, i, 1)) * Val(Mid(mult2, i, 1)))
            Next
            soma = soma Mod 11
            If soma < 2 Then
                soma = 0
            Else
                soma = 11 - soma
            End If

            If soma <> Val(DV02) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function
    Private Function fnVersao() As String
        Dim strVersao As String
        Try
            strVersao = ""
            Try
                Dim objetoDadosB As New BancoDados.Dados
                Dim strSelectB As String
                Dim dtsCamposB As DataSet
                ' Any failure, including an empty result that makes Rows(0) throw, falls through
                ' to the file-version fallback.
                strSelectB = "select VERSAO from TBADA where upper(rtrim(ltrim(sistema))) = 'BANCO_C'"
                dtsCamposB = objetoDadosB.fnExecutaComando(strSelectB)
                strVersao = dtsCamposB.Tables(0).Rows(0).Item("VERSAO").ToString.Trim
            Catch ex As Exception
                If System.IO.File.Exists("..\OCX\PjocxIntegra.ocx") Then
                    strVersao = FileVersionInfo.GetVersionInfo("..\OCX\PjocxIntegra.ocx").FileVersion.Replace(".", "")
                End If
            End Try
        Catch ex As Exception
            strVersao = ""
        End Try
        Return strVersao
    End Function
End Class
