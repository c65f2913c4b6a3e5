' Runs a manual activation exchange on a form: it shows the company and a generated request code,
' then reads a typed response code and checks it against the same data. On load, two secrets are
' drawn (a random entry from a fixed word list and a random 8-character string). The machine ID,
' the second secret and a product prefix are substituted through a table keyed by the first
' secret, and the word's index letter is appended. The response is decoded with a table keyed by
' the second secret, split into ID, CNPJ, days and a trailing two-digit field, then compared with
' the shared Cripto values before criador writes its file.
Imports System
Imports System.Math
Imports System.Security.Cryptography
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_Componentes.NegLog
Imports sa_glo_FuncoesGlobais.Globais

Public Class AtivacaoManual

    ''' <summary>
    ''' Chosen once per form load and reused by both directions: senha1 keys the outgoing code and
    ''' senha2 keys the response, so neither may change between geraCodigo and Button1_Click.
    ''' </summary>
    Dim senha1, senha2 As String
    Dim NumSenha As Int32
    Dim chave1, chave2 As String
    ''' <summary>
    ''' Trimmed lengths taken before duplicate letters are removed; criaTabela uses them as rotation
    ''' counts.
    ''' </summary>
    Dim lenSenha1, lensenha2 As Integer
    Dim baseAlfa() As String
    Dim auxAlfa() As String
    Dim linha, linhaRetorno As String
    Dim retornoID, retornoCNPJ As String
    Dim retornoDias, retornoPrevio As Integer
    ''' <summary>
    ''' Cleared by deCripto, divideCampos or comparaDados to stop the validation chain in
    ''' Button1_Click.
    ''' </summary>
    Dim validaOk As Boolean
    Dim ContadorTent As Integer

    Private Sub AtivacaoManual_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Default result left in place if the form closes without a successful validation.
        Cripto.Resposta = "11 - Validação não efetuada"
        ContadorTent = 0

        ' Order matters: geraCodigo needs senha1 and senha2 already set, because criaChave reads
        ' both and the code text embeds senha2.
        sbCarregarEmpresa()
        geraSenha1()
        geraSenha2()
        geraCodigo()
    End Sub
    Private Sub sbCarregarEmpresa()
        Try
            ' Only a bare 14-digit value is punctuated; comparaDados strips the punctuation again,
            ' so either form compares equal.
            If Cripto.GCNPJ.Length = 14 Then
                Cripto.GCNPJ = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(Cripto.GCNPJ)
            End If
            Me.lblEmpresa.Text = Cripto.GEmpresa
            Me.lblCnpj.Text = Cripto.GCNPJ
        Catch ex As Exception
            sbMsgErro("Erro ao carregar empresa", ex.Message, "")
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The counter persists across clicks and is reset only on load.
        ContadorTent += 1
        If ContadorTent = 5 Then
            Cripto.Resposta = "99 - Atingido o numero maximo de tentativas"
            Me.Close()
        End If
        validaOk = True
        linhaRetorno = UCase(Trim(TxRetorno.Text))
        ' The displayed code uses " - " between groups, so pasted separators are dropped before
        ' truncating to 39 characters.
        linhaRetorno = Mid(Replace(linhaRetorno, " - ", ""), 1, 39)
        If linhaRetorno = "" Then
            Exit Sub
        End If
        deCripto()
        If validaOk = False Then
            Exit Sub
        End If
        divideCampos()
        If validaOk = False Then
            Exit Sub
        End If
        comparaDados()
        If validaOk = False Then
            Exit Sub
        End If
        ' retornoDias and retornoPrevio come from divideCampos; the form closes with success only
        ' if the file is created.
        If criador.criarArquivo(retornoDias, retornoPrevio) = True Then
            Cripto.Resposta = "00 - Validação efetuada"
            Me.Close()
        End If
    End Sub

    Private Sub TxRetorno_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxRetorno.LostFocus
        TxRetorno.Text = UCase(TxRetorno.Text)
    End Sub

    Private Function NumeroAleatorio(ByVal minimo As Integer, ByVal maximo As Integer) As Integer
        Dim bytes(3) As Byte
        Using gerador As New RNGCryptoServiceProvider
            gerador.GetBytes(bytes)
        End Using
        ' Four random bytes read as an unsigned 32-bit value, reduced modulo the span; the result
        ' lies from minimo up to maximo - 1, e.g. (1, 10) yields 1 to 9.
        Return minimo + CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maximo - minimo))
    End Function

    Private Sub geraSenha1()
        ' NumSenha selects the word and is also sent in the code as the letter Chr(NumSenha + 64),
        ' e.g. 3 becomes "C".
        NumSenha = NumeroAleatorio(1, 26)

        Select Case NumSenha
            Case 1
                senha1 = "ALFANUMERIC"
            Case 2
                senha1 = "DELTA1987"
            Case 3
                senha1 = "ARTIC298"
            Case 4
                senha1 = "COMPLEX314"
            Case 5
                senha1 = "17728638ALFA"
            Case 6
                senha1 = "RESTRITO15"
            Case 7
                senha1 = "GAMA983"
            Case 8
                senha1 = "SATARDUST"
            Case 9
                senha1 = "COMINGUNDONE"
            Case 10
                senha1 = "PEAGASUS2006"
            Case 11
                senha1 = "ATHENA1986"
            Case 12
                senha1 = "APOLO"
            Case 13
                senha1 = "DETALHE5"
            Case 14
                senha1 = "P0W3R3D"
            Case 15
                senha1 = "MARQUEE765"
            Case 16
                senha1 = "FREESLOT5"
            Case 17
                senha1 = "SCARFACE1985"
            Case 18
                senha1 = "HOLLYGRAIL"
            Case 19
                senha1 = "SANGREAL832"
            Case 20
                senha1 = "PINHOLEDARK3"
            Case 21
                senha1 = "2269485"
            Case 22
                senha1 = "FATCOM6772"
            Case 23
                senha1 = "THINNERLUKE"
            Case 24
                senha1 = "AKIDOSLEO15547"
            Case 25
                senha1 = "AIDOSLARA2"
            Case 26
                senha1 = "RESTINPIECES"
        End Select

    End Sub

    Private Sub geraSenha2()
        Dim num As Int32
        Dim linha As String
        linha = ""
        For j As Int32 = 1 To 8
            ' A draw of 6 to 9 (four of nine outcomes) picks a digit, otherwise a letter.
            If NumeroAleatorio(1, 10) > 5 Then
                ' ASCII 48 to 56, i.e. "0" to "8", since the upper bound is exclusive.
                num = NumeroAleatorio(48, 57)
            Else
                ' ASCII 65 to 89, i.e. "A" to "Y".
                num = NumeroAleatorio(65, 90)
            End If
            linha = linha & Chr(num)
        Next
        senha2 = linha
    End Sub

    Private Sub geraCodigo()
        Dim codigo As String
        Dim rnd As New Random
        ' Plain text of the request: machine ID, the second secret and the first four characters
        ' of the product, substituted in place by criptografa.
        linha = Cripto.ID & senha2 & Mid(Cripto.GProduto, 1, 4)
        criptografa()
        Dim lbl As String
        ' Random.Next excludes the upper bound, so this suffix is always three digits from 100 to
        ' 998.
        lbl = CStr(rnd.Next(100, 999))
        codigo = linha & Chr(NumSenha + 64) & lbl
        ' Splits the code into groups of six joined by " - "; the last group takes whatever
        ' remains.
        codigo = Mid(codigo, 1, 6) & " - " & Mid(codigo, 7, 6) & " - " & Mid(codigo, 13, 6) & " - " & Mid(codigo, 19, 6) & " - " & Mid(codigo, 25, 6) & " - " & Mid(codigo, 31, Len(codigo))

        LbCodigo.Text = codigo
    End Sub

    ''' <summary>
    ''' Builds chave1 and chave2 by keeping only the first occurrence of each character, in original
    ''' order. Example: "APOLO" gives i=3 removing later "O"s, leaving "APOL", while lenSenha1 stays
    ''' 5. The For bound is fixed at the start, so positions past the shortened string just yield
    ''' empty Mid results.
    ''' </summary>
    Private Sub criaChave()
        Dim aux As String
        Dim senha As String
        For j As Int32 = 1 To 2
            If j = 1 Then
                senha = Trim(senha1)
                lenSenha1 = Len(senha)
            Else
                senha = Trim(senha2)
                lensenha2 = Len(senha)
            End If
            For i As Integer = 1 To Len(senha) - 1
                aux = Mid(senha, i, 1)
                senha = Mid(senha, 1, i) & Replace(Mid(senha, i + 1, Len(senha)), aux, "")
            Next
            If j = 1 Then
                chave1 = senha
            Else
                chave2 = senha
            End If
        Next
    End Sub

    ''' <summary>
    ''' Produces the substitution alphabet in auxAlfa: the 36 symbols rotated left by the secret's
    ''' length, with the key's characters removed and appended at the end.
    ''' </summary>
    Private Sub criaTabela(ByVal chave As String)
        Dim aux As String
        Dim lenSenha As Integer
        defineTabelas()
        'Ajustando o tamanho da tabela caso a senha seja maior que a
        'tabela base
        If chave = chave1 Then
            lenSenha = lenSenha1
        ElseIf chave = chave2 Then
            lenSenha = lensenha2
        End If

        ' Rotation left by one per iteration; with lenSenha 5 the table starts "56789AB…" and ends
        ' "…Z01234".
        For j As Int32 = 1 To lenSenha
            aux = auxAlfa(0)
            For i As Int32 = 0 To UBound(auxAlfa) - 1
                auxAlfa(i) = auxAlfa(i + 1)
            Next
            auxAlfa(UBound(auxAlfa)) = aux
        Next

        'Preparando a tabela automaticamente
        For j As Int32 = 1 To Len(chave)
            aux = Mid(chave, j, 1)
            For i As Int32 = 0 To UBound(auxAlfa)
                If auxAlfa(i) = aux And auxAlfa(i) <> "#" Then
                    auxAlfa(i) = "#"
                End If
            Next
        Next

        ' Repeated passes shift the "#" markers toward the end while keeping the other symbols in
        ' order.
        For k As Int32 = 1 To Len(chave)
            For i As Int32 = 0 To UBound(auxAlfa) - 1
                If auxAlfa(i) = "#" Then
                    auxAlfa(i) = auxAlfa(i + 1)
                    auxAlfa(i + 1) = "#"
                End If
            Next
        Next

        ' Fills the last Len(chave) slots with the key, e.g. "APOL" occupies positions 32 to 35.
        For i As Int32 = 1 To Len(chave)
            auxAlfa(UBound(auxAlfa) - (Len(chave) - i)) = Mid(chave, i, 1)
        Next
    End Sub

    ''' <summary>
    ''' Resets both tables to the identity order 0-9 then A-Z; criaTabela depends on this reset
    ''' before each rotation.
    ''' </summary>
    Private Sub defineTabelas()
        ReDim baseAlfa(35)
        ReDim auxAlfa(35)

        'Preechendo a tabela base.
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
        'Preechendo a tabela auxiliar.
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
    ''' Maps each character at baseAlfa index i to auxAlfa index i; characters outside 0-9/A-Z stay
    ''' unchanged. Exit For prevents a substituted character from being mapped again.
    ''' </summary>
    Private Sub criptografa()
        criaChave()
        criaTabela(chave1)
        For j As Int32 = 1 To Len(linha)
            For i As Int32 = 0 To UBound(baseAlfa)
                If Mid(linha, j, 1) = baseAlfa(i) Then
                    Mid(linha, j, 1) = auxAlfa(i)
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Inverse of criptografa but keyed by chave2, so the response must have been built with a
    ''' table derived from this form's senha2.
    ''' </summary>
    Private Sub deCripto()
        Try
            criaChave()
            criaTabela(chave2)
            For j As Int32 = 1 To Len(linhaRetorno)
                For i As Int32 = 0 To UBound(auxAlfa)
                    If Mid(linhaRetorno, j, 1) = auxAlfa(i) Then
                        Mid(linhaRetorno, j, 1) = baseAlfa(i)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            validaOk = False
            MsgBox("Codigo inválido", vbCritical + vbOKOnly, "Ativação")
        End Try
    End Sub

    ''' <summary>
    ''' Reads fields from the end of the decoded text. With 39 characters: positions 38-39 go to
    ''' retornoPrevio, 35-37 to retornoDias, 21-34 to the CNPJ digits and 1-20 to the ID.
    ''' </summary>
    Private Sub divideCampos()
        Try
            Dim posFinal As Integer
            posFinal = Len(linhaRetorno)
            ' Assigning the substring to an Integer converts implicitly; non-numeric text throws
            ' and lands in the Catch as an invalid code.
            retornoPrevio = Mid(linhaRetorno, posFinal - 1, 2)
            retornoDias = Mid(linhaRetorno, posFinal - 4, 3)
            retornoCNPJ = Mid(linhaRetorno, posFinal - 18, 14)
            ' Punctuated to the 18-character form that ValidaCNPJ requires.
            retornoCNPJ = Mid(retornoCNPJ, 1, 2) & "." & Mid(retornoCNPJ, 3, 3) & "." & Mid(retornoCNPJ, 6, 3) & "/" & Mid(retornoCNPJ, 9, 4) & "-" & Mid(retornoCNPJ, 13, 2)
            If ValidaCNPJ(retornoCNPJ) = False Then
                validaOk = False
                MsgBox("Código inválido", vbCritical + vbOKOnly, "Validador")
                Exit Sub
            End If
            ' Text shorter than 19 characters makes an earlier Mid start below 1 and throw, which
            ' is also reported as invalid.
            retornoID = Mid(linhaRetorno, 1, posFinal - 19)
        Catch ex As Exception
            validaOk = False
            MsgBox("Código inválido", vbCritical + vbOKOnly, "Validador")
        End Try
    End Sub

    Private Sub comparaDados()
        ' Both checks run before the message, so a double mismatch logs two entries but shows one
        ' box.
        validaOk = True
        If Cripto.ID.Trim.ToUpper <> retornoID.Trim.ToUpper Then
            sbGravaLog("Selbetec", "Dados Inválidos", "Dados inválidos: ID 1: " & Cripto.ID & " e ID 2: " & retornoID, "SelbeTec", "comparaDados", True, 0L)
            validaOk = False
        End If
        If Cripto.GCNPJ.Trim.Replace("/", "").Replace(".", "").Replace("-", "") <> retornoCNPJ.Trim.Replace("/", "").Replace(".", "").Replace("-", "") Then
            sbGravaLog("Selbetec", "Dados Inválidos", "Dados inválidos: CNPJ 1: " & Cripto.GCNPJ & " e CNPJ 2: " & retornoCNPJ, "SelbeTec", "comparaDados", True, 0L)
            validaOk = False
        End If
        If validaOk = False Then
            MsgBox("Dados Inválidos", vbCritical + vbOKOnly, "Ativador")
        End If
    End Sub

    ''' <summary>
    ''' Checks the two CNPJ check digits by the mod 11 rule. Example for the first digit: weighted
    ''' sum 102 gives 102 Mod 11 = 3, so the digit must be 11 - 3 = 8; a remainder of 0 or 1
    ''' requires 0.
    ''' </summary>
    Private Function ValidaCNPJ(ByVal CNPJ As String) As Boolean
        Dim I As Integer, soma As Integer
        Dim Crt11, Crt12 As String
        Dim dig1, dig2 As Integer
        Try
            If Len(CNPJ) <> 18 Then
                ValidaCNPJ = False
                Exit Function
            End If

            Crt11 = "543298765432"
            Crt12 = "6543298765432"
            CNPJ = Replace(CNPJ, "/", "")
            CNPJ = Replace(CNPJ, ".", "")
            CNPJ = Replace(CNPJ, "-", "")

            ' Rejects an all-zero or non-numeric start before the digit arithmetic.
            If Val(CNPJ) <= 0 Then
                ValidaCNPJ = False
                Exit Function
            End If

            dig1 = CInt(Mid(CNPJ, 13, 1))   'Pega o primeiro digito antes da validação
            dig2 = CInt(Mid(CNPJ, 14, 1))   'Pega o segundo digito antes da validação
            CNPJ = Mid(CNPJ, 1, 12)  'CNPJ sem os digitos verificadores

            'Calcula o primeiro digito verificador
            soma = 0
            For I = 1 To 12
                soma = soma + Val(Mid(CNPJ, I, 1)) * Val(Mid(Crt11, I, 1))
            Next I
            soma = soma Mod 11

            If soma < 2 Then
                soma = 0
            Else
                soma = 11 - soma
            End If

            If soma <> Val(dig1) Then
                ValidaCNPJ = False
                Exit Function
            End If

            ' The second digit is computed over the 12 base digits plus the first check digit,
            ' using the 13 weights in Crt12.
            CNPJ = CNPJ & dig1  'CNPJ com o primeiro digito

            'Calcula o segundo digito verificador
            soma = 0

            For I = 1 To 13
                soma = soma + Val(Mid(CNPJ, I, 1)) * Val(Mid(Crt12, I, 1))
            Next I
            soma = soma Mod 11

            If soma < 2 Then
                soma = 0
            Else
                soma = 11 - soma
            End If

            If soma <> Val(dig2) Then
                ValidaCNPJ = False
                Exit Function
            End If

            ValidaCNPJ = True
        Catch ex As Exception
            ValidaCNPJ = False
        End Try
    End Function

    Private Sub BtnCopiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopiar.Click
        ' A temporary TextBox supplies the Copy call that places the trimmed code on the
        ' clipboard.
        Dim x As New TextBox
        x.Text = LbCodigo.Text.Trim
        x.SelectAll()
        x.Copy()
        MsgBox("Texto copiado para area de tranferência.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information, "Licenciador")
    End Sub

End Class
